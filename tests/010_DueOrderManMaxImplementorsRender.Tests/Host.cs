using System;
using System.Linq;
using System.Text.RegularExpressions;
using AxEldaTor;
using EldaTor;

namespace Due.OrderMan.Max.Tests
{
    // The program's entry. Without arguments it does nothing (the tests' fixture runs it as the domain's entry); with
    // --console it starts the host's part of 040's App.OnStartup (MaxService) and acts as one waiter's handheld: each
    // line of stdin is an event injected through the base-station stand-in, then the handheld's screen is printed.
    // "on" is the handheld's own power-on: the program's licence check decides.
    public static class Host
    {
        private const string Help = "on [serial] | touch <key> | pick <index> [list] | keys <text, \\NN = char NN> | list <name> | ok | off | screen | quit";

        public static void Main(string[] args)
        {
            if (!args.Contains("--console")) return;
            using (var service = new MaxService())
            {
                AxOman station = service.Station;
                int serial = MaxService.Serial;
                Console.WriteLine(Help);
                string line;
                while ((line = Console.ReadLine()) != null)
                {
                    string[] w = line.Trim().Split(new[] { ' ' }, 2, StringSplitOptions.RemoveEmptyEntries);
                    if (w.Length == 0) continue;
                    string arg = w.Length > 1 ? w[1] : string.Empty;
                    try
                    {
                        switch (w[0])
                        {
                            case "on":
                                if (arg.Length > 0) serial = int.Parse(arg);
                                station.SimulateMaxPowerOn(serial);
                                break;
                            case "touch": station.SimulateTouch(serial, short.Parse(arg)); break;
                            case "pick":
                                string[] p = arg.Split(' ');
                                station.SimulateListItemSelected(serial, int.Parse(p[0]), 1, LIST_CLOSING_REASONS.LIST_CLOSED_BY_END, p.Length > 1 ? p[1] : null);
                                break;
                            case "keys": station.SimulateKeyString(serial, 0, string.Empty, Regex.Replace(arg, @"\\(\d+)", m => ((char)int.Parse(m.Groups[1].Value)).ToString())); break;
                            case "ok": station.SimulateMsgBoxClosed(serial, MSG_BOX_CLOSING_REASONS.MSG_BOX_CLOSING_REASON_BUTTON_OK); break;
                            case "off": station.SimulatePowerOff(serial); break;
                            case "list": Console.WriteLine(string.Join(" | ", station.Handheld(serial).List(arg).Texts.Select((t, i) => i + ":" + t.Split('\u0004')[0]))); break;
                            case "screen": break;
                            case "quit": return;
                            default: Console.WriteLine(Help); continue;
                        }
                    }
                    catch (Exception ex)
                    {
                        Console.WriteLine("! " + ex.Message);
                    }
                    Print(station.Handheld(serial));
                }
            }
        }

        // The handheld's recorded screen: its text, the message shown, the list on screen and the keys to touch.
        private static void Print(SimulatedHandheld h)
        {
            Console.WriteLine("---- handheld " + h.SerialNumber + (h.PoweredOn ? "" : " (off)"));
            Console.WriteLine(h.ScreenText);
            if (h.MessageWindow != null) Console.WriteLine("[window] " + h.MessageWindow);
            if (h.MessageBox != null) Console.WriteLine("[msgbox] " + h.MessageBox.Header + ": " + h.MessageBox.Text);
            if (h.Input != null) Console.WriteLine("[input] " + h.Input.Length + " chars");
            foreach (ScreenList list in new[] { h.ShownList, h.Input != null ? h.Input.List : null }.Where(l => l != null).Distinct())
                Console.WriteLine("[list " + list.Name + "] " + string.Join(" | ", list.Texts.Select((t, i) => i + ":" + t.Split('\u0004')[0])));
            Console.WriteLine("[keys] " + string.Join(" ", h.TouchAreas.Select(a => a.Key + (string.IsNullOrEmpty(a.Caption) ? "" : "=" + a.Caption) + (string.IsNullOrEmpty(a.ListFile) ? "" : "(" + a.ListFile + ")")).Distinct()));
        }
    }
}
