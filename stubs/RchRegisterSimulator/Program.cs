// Runs the simulated RCH register on its own: RchRegisterSimulator.exe [port] listens on 127.0.0.1 (default
// 9100) and also opens a pseudo-terminal for the serial line; it prints what it keeps until Enter is pressed.
namespace RchRegisterSimulator
{
    using System;

    public static class Program
    {
        public static void Main(string[] args)
        {
            RchRegister register = new RchRegister();
            int port = register.StartLan(args.Length > 0 ? int.Parse(args[0]) : 9100);
            Console.WriteLine("Registratore RCH simulato su 127.0.0.1:" + port);
            try
            {
                Console.WriteLine("Linea seriale: " + register.StartSerial() + " (RCH_COMn=<questo percorso>)");
            }
            catch (Exception ex)
            {
                Console.WriteLine("Linea seriale non disponibile: " + ex.Message);
            }
            Console.WriteLine("Invio per terminare.");
            Console.ReadLine();
            register.Stop();
            foreach (string line in register.Journal)
            {
                Console.WriteLine("> " + line);
            }
            Console.WriteLine("Scontrini: " + register.Receipts.Count + ", PLU: " + register.PluTable.Count + ", chiusure: " + register.Closures.Count);
        }
    }
}
