/*
 * Runs the simulated Addimat key reader (see SimulatedReader) on a port until "quit".
 * Usage: mono AddimatReader.exe [port, default COM3]; then commands on standard input:
 *   put CODE [RECORD]   put a key on the lock (RECORD is what ENQ9 answers)
 *   take                take the key away
 *   unplug / plug       pull the reader's USB plug out / put it back
 *   quit
 */
using System;

namespace AddimatReader
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            using (SimulatedReader reader = new SimulatedReader(args.Length > 0 ? args[0] : "COM3"))
            {
                reader.PlugIn();
                Console.WriteLine("Addimat reader on " + reader.PortPath);
                string line;
                while ((line = Console.ReadLine()) != null)
                {
                    string[] words = line.Trim().Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                    if (words.Length == 0)
                        continue;
                    switch (words[0])
                    {
                        case "put": reader.PutKey(words.Length > 1 ? words[1] : "", words.Length > 2 ? words[2] : null); break;
                        case "take": reader.TakeKey(); break;
                        case "unplug": reader.Unplug(); break;
                        case "plug": reader.PlugIn(); break;
                        case "quit": return 0;
                        default: Console.WriteLine("commands: put CODE [RECORD], take, unplug, plug, quit"); continue;
                    }
                    Console.WriteLine("ok " + words[0]);
                }
            }
            return 0;
        }
    }
}
