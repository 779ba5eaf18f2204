using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using EscPosManager;
using EscPosManager.Entities;
using Xunit;

public class JobMonitorTests
{
    [Theory]
    [InlineData(18, false, true, -1)]
    [InlineData(126, false, false, 126)]
    [InlineData(30, false, true, 30)]
    [InlineData(18, true, false, 0)]
    public void AJobSentToALocalQueueIsWatchedUntilItsVerdict(byte printerStatus, bool hangsUp, bool printed, short code)
    {
        using (FakeEscPosPrinter fake = new FakeEscPosPrinter())
        using (CupsQueue queue = new CupsQueue("EscPosTest" + fake.Port, fake.Port))
        {
            fake.StatusByte = printerStatus;
            fake.HangUpOnStatusQuery = hangsUp;
            string file = Path.GetTempFileName();
            File.WriteAllText(file, "SCONTRINO 1\n\x1dV\x01");
            int jobId = queue.Print(file);

            Manager manager = new Manager();
            JobPolicy policy = new JobPolicy();
            policy.Printer = new EthernetPrinter { Name = queue.Name, IP = "127.0.0.1", Port = fake.Port.ToString() };
            policy.JobID = jobId;
            policy.JobName = "scontrino-" + jobId;
            policy.Ttl = 30;
            manager.monitorJob(policy);

            DateTime end = DateTime.Now.AddSeconds(35);
            while (!manager.ListaEsitiJobs.ContainsKey(policy.JobName) && DateTime.Now < end)
            {
                Thread.Sleep(100);
            }

            JobStatus status = Assert.IsType<JobStatus>(manager.ListaEsitiJobs[policy.JobName]);
            Assert.Equal(printed, status.Printed);
            Assert.Equal(code, status.ErrorCode);
            Assert.Equal(jobId, status.IDJob);
            Assert.Equal(queue.Name, status.PrinterName);
            Assert.True(manager.removeJobFromList(policy.JobName));
            Assert.False(manager.removeJobFromList(policy.JobName));
        }
    }

    [Fact]
    public void TheSystemsPrintersAreListed()
    {
        using (FakeEscPosPrinter fake = new FakeEscPosPrinter())
        using (CupsQueue queue = new CupsQueue("EscPosList" + fake.Port, fake.Port))
        {
            ArrayList printers = SafeManager.getManager().getWindowsPrinters();

            SystemPrinter printer = printers.Cast<SystemPrinter>().Single(p => p.Name == queue.Name);
            Assert.True(printer.IsRawOnly);
            Assert.True(printer.IsLocal);
            Assert.False(printer.IsNetPrinter);
        }
    }
}
