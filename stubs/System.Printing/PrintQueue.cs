// Stands in for System.Printing.PrintQueue: one CUPS destination and its jobs, read with lpstat.
using System.Collections.Generic;

namespace System.Printing
{
    public class PrintQueue
    {
        private readonly string name;

        internal PrintQueue(PrintServer server, string name)
        {
            HostingPrintServer = server;
            this.name = name;
        }

        public PrintServer HostingPrintServer { get; private set; }

        public string Name
        {
            get { return name; }
        }

        /// <summary>
        /// The job with that id in this queue, pending or finished; throws PrintJobException when
        /// CUPS knows no such job.
        /// </summary>
        public PrintSystemJobInfo GetJob(int jobId)
        {
            string jobName = name + "-" + jobId;
            string output;

            // Jobs not yet finished: pending, held or processing.
            Lpstat.Run(out output, "-W", "not-completed", "-l", "-o", name);
            string reasons;
            if (FindJob(output, jobName, out reasons))
            {
                return new PrintSystemJobInfo(this, jobId, ActiveStatus(jobName, reasons));
            }

            // Finished jobs: completed, canceled or aborted.
            Lpstat.Run(out output, "-W", "completed", "-l", "-o", name);
            if (FindJob(output, jobName, out reasons))
            {
                PrintJobStatus status = PrintJobStatus.Completed;
                if (reasons.Contains("canceled"))
                {
                    status = PrintJobStatus.Deleted;
                }
                else if (reasons.Contains("aborted") || reasons.Contains("error"))
                {
                    status = PrintJobStatus.Error;
                }
                return new PrintSystemJobInfo(this, jobId, status);
            }

            throw new PrintJobException("Job " + jobId + " not found in print queue '" + name + "'.");
        }

        private PrintJobStatus ActiveStatus(string jobName, string reasons)
        {
            if (reasons.Contains("hold"))
            {
                return PrintJobStatus.Paused;
            }
            if (reasons.Contains("job-incoming"))
            {
                return PrintJobStatus.Spooling;
            }

            // The printer's line tells which job it is printing and what stops it.
            string printer;
            Lpstat.Run(out printer, "-l", "-p", name);
            if (printer.Contains("now printing " + jobName + "."))
            {
                if (printer.Contains("offline"))
                {
                    return PrintJobStatus.Offline;
                }
                if (printer.Contains("media-empty"))
                {
                    return PrintJobStatus.PaperOut;
                }
                return PrintJobStatus.Printing;
            }
            return PrintJobStatus.None;
        }

        /// <summary>
        /// Looks for the job's line in lpstat -l -o output and gathers its indented detail lines.
        /// </summary>
        private static bool FindJob(string output, string jobName, out string reasons)
        {
            reasons = "";
            bool found = false;
            foreach (string line in output.Split('\n'))
            {
                if (line.Length == 0)
                {
                    continue;
                }
                if (!char.IsWhiteSpace(line[0]))
                {
                    if (found)
                    {
                        break;
                    }
                    string[] fields = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                    found = fields.Length > 0 && fields[0] == jobName;
                }
                else if (found)
                {
                    reasons += line.Trim() + "\n";
                }
            }
            return found;
        }
    }
}
