// Stands in for System.Printing.PrintSystemJobInfo and PrintJobStatus: a job's state as CUPS reports it.
namespace System.Printing
{
    public class PrintSystemJobInfo
    {
        internal PrintSystemJobInfo(PrintQueue queue, int jobId, PrintJobStatus status)
        {
            HostingPrintQueue = queue;
            JobIdentifier = jobId;
            JobStatus = status;
        }

        public PrintQueue HostingPrintQueue { get; private set; }

        public int JobIdentifier { get; private set; }

        public PrintJobStatus JobStatus { get; private set; }
    }

    [Flags]
    public enum PrintJobStatus
    {
        None = 0,
        Paused = 1,
        Error = 2,
        Deleting = 4,
        Spooling = 8,
        Printing = 16,
        Offline = 32,
        PaperOut = 64,
        Printed = 128,
        Deleted = 256,
        Blocked = 512,
        UserIntervention = 1024,
        Restarted = 2048,
        Completed = 4096,
        Retained = 8192,
    }
}
