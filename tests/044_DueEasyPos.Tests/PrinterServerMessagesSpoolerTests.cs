using System;
using System.Data.SqlClient;
using System.Threading;
using System.Threading.Tasks;
using Due.EasyPos.PrinterServer;
using Xunit;

namespace Due.EasyPos.Tests
{
    [Collection("EasyPOS")]
    public class PrinterServerMessagesSpoolerTests
    {
        public PrinterServerMessagesSpoolerTests() { EasyPosDatabase.RegisterConnectionManager(); }

        static long Send(Due_PrinterServerMessagesSpooler spooler, string text)
        {
            return spooler.SendMessageToServerNoWaitMessageProcessing(12, 3, Due_PrinterServerMessages.PRINT_DOCUMENT_COMMAND, text,
                "1", "", "PDA1", "", "192.168.1.50", "", "1;2", true, 7);
        }

        [Fact]
        public void MessageIsQueuedAndSeenSpooledOnceTheServerHasSpooledIt()
        {
            var spooler = new Due_PrinterServerMessagesSpooler();
            string text = "queued " + Guid.NewGuid();

            long id = Send(spooler, text);

            Assert.True(id > 0);
            Assert.Equal(text, EasyPosDatabase.Scalar("SELECT testoMessaggio FROM PIZ_Messaggi WHERE id = @id", new SqlParameter("@id", id)));
            Assert.Equal("CREADOC", EasyPosDatabase.Scalar("SELECT tipoMessaggio FROM PIZ_Messaggi WHERE id = @id", new SqlParameter("@id", id)));
            Assert.False(spooler.IsMessageSpooledByServer(id));

            // the printer server takes the message
            EasyPosDatabase.Execute("UPDATE PIZ_Messaggi SET elaborato = 1 WHERE id = @id", new SqlParameter("@id", id));
            Assert.True(spooler.IsMessageSpooledByServer(id));
        }

        [Fact]
        public void WaitModeReturnsOnceThePrinterServerSpoolsTheMessage()
        {
            var spooler = new Due_PrinterServerMessagesSpooler();
            string text = "wait " + Guid.NewGuid();

            // the printer server: spools the message as soon as it shows in the queue
            var server = Task.Run(() =>
            {
                for (int i = 0; i < 100; i++)
                {
                    object id = EasyPosDatabase.Scalar("SELECT id FROM PIZ_Messaggi WHERE testoMessaggio = @t", new SqlParameter("@t", text));
                    if (id != null)
                    {
                        EasyPosDatabase.Execute("UPDATE PIZ_Messaggi SET elaborato = 1 WHERE id = @id", new SqlParameter("@id", id));
                        return;
                    }
                    Thread.Sleep(100);
                }
            });

            long sent = spooler.SendMessageToServerWaitMessageProcessing(12, 3, Due_PrinterServerMessages.PRINT, text, "", "", "PDA1", "", "",
                "", "", false, 7, TimeSpan.Zero, TimeSpan.FromSeconds(20), true);
            server.Wait();

            Assert.True(spooler.IsMessageSpooledByServer(sent));
            Assert.Equal(text, EasyPosDatabase.Scalar("SELECT testoMessaggio FROM PIZ_Messaggi WHERE id = @id", new SqlParameter("@id", sent)));
        }

        [Fact]
        public void WaitModeTimesOutWhenNoServerSpoolsTheMessage()
        {
            var spooler = new Due_PrinterServerMessagesSpooler();

            Assert.Throws<TimeoutException>(() => spooler.SendMessageToServerWaitMessageProcessing(1, 1, Due_PrinterServerMessages.PRINT, "nobody", "", "",
                "PDA1", "", "", "", "", false, 7, TimeSpan.Zero, TimeSpan.FromMilliseconds(500), true));

            // without throwOnTimeout the message id comes back all the same
            long id = spooler.SendMessageToServerWaitMessageProcessing(1, 1, Due_PrinterServerMessages.PRINT, "nobody", "", "",
                "PDA1", "", "", "", "", false, 7, TimeSpan.Zero, TimeSpan.FromMilliseconds(500), false);
            Assert.False(spooler.IsMessageSpooledByServer(id));
        }

        [Fact]
        public void EmptySenderIpIsReplacedByTheLocalAddress()
        {
            var spooler = new Due_PrinterServerMessagesSpooler();
            long id = spooler.SendMessageToServerNoWaitMessageProcessing(1, 1, Due_PrinterServerMessages.PRINT, "ip", "", "", "PDA1", "", "", "", "", false, 7);

            Assert.Equal(spooler.DefaultSenderIP, EasyPosDatabase.Scalar("SELECT ipMittente FROM PIZ_Messaggi WHERE id = @id", new SqlParameter("@id", id)));
            Assert.False(string.IsNullOrEmpty(spooler.DefaultSenderIP));
        }
    }
}
