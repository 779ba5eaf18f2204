/*
 * Holds the storage check results for several dishes and reports whether any of them needs
 * attention. An entry counts as a problem when its StorageLevel is Excedeed or Low. HasProblems
 * and GetProblems each apply this same test on their own, so a change to one must be copied to the
 * other or they will disagree. ToString lists the entries one per line, using each entry's own
 * text.
 */
using Due;
using System;
using System.Collections.Generic;

using System.Linq;
using System.Text;
namespace Due.OrderMan.Core.Entities
{
    public class Due_OrderManStatiAggiuntaPietanzeList : List<Due_OrderManStatoAggiuntaPietanza>
    {
        public override string ToString()
        {
            if (this.Count == 0)
                return string.Empty;

            StringBuilder sb = new StringBuilder();
            foreach (Due_OrderManStatoAggiuntaPietanza statoAggiuntaPietanza in this)
            {
                // AppendLine adds a line terminator after every entry, including the last one.
                sb.AppendLine(statoAggiuntaPietanza.ToString());
            }
            return sb.ToString();
        }

        public bool HasProblems
        {
            get
            {
                // se almeno uno ha un problema allora fallisci
                return (this.Count(p => p.StorageLevel == Data.Due_StorageAlertLevel.Excedeed || p.StorageLevel == Data.Due_StorageAlertLevel.Low) > 0);
            }
        }

        public Due_OrderManStatiAggiuntaPietanzeList GetProblems()
        {
            // The result is a new list, but it holds the same entry objects as this one.
            Due_OrderManStatiAggiuntaPietanzeList problemList = new Due_OrderManStatiAggiuntaPietanzeList();
            
            foreach (Due_OrderManStatoAggiuntaPietanza statoAggiuntaPietanza in this)
            {
                if (statoAggiuntaPietanza.StorageLevel == Data.Due_StorageAlertLevel.Excedeed || statoAggiuntaPietanza.StorageLevel == Data.Due_StorageAlertLevel.Low)
                {
                    problemList.Add(statoAggiuntaPietanza);
                }
            }
            return problemList;
        }
    }
}
