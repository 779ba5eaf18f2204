// Stands in for System.Printing.PrintServer: the local print server, here this machine's CUPS scheduler.
namespace System.Printing
{
    public class PrintServer
    {
        /// <summary>
        /// The queue of that name; throws PrintQueueException when CUPS has no such destination.
        /// </summary>
        public PrintQueue GetPrintQueue(string printQueueName)
        {
            string output;
            if (Lpstat.Run(out output, "-p", printQueueName) != 0 || output.Trim().Length == 0)
            {
                throw new PrintQueueException("Print queue '" + printQueueName + "' not found: " + output.Trim());
            }
            return new PrintQueue(this, printQueueName);
        }
    }

    public class PrintQueueException : Exception
    {
        public PrintQueueException(string message) : base(message) { }
    }

    public class PrintJobException : Exception
    {
        public PrintJobException(string message) : base(message) { }
    }
}
