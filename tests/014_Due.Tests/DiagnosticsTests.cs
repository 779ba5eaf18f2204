using System;
using System.IO;
using Due.Compression;
using Due.Sys;
using Due.Sys.Diagnosys;
using Xunit;

namespace Due.Tests
{
    public class DiagnosticsTests : IDisposable
    {
        private readonly string _root = Path.Combine(Path.GetTempPath(), "due_diag_" + Guid.NewGuid().ToString("N"));
        private readonly DirectoryInfo _report;

        public DiagnosticsTests()
        {
            // <root>\Diagnosys\<ticks> is where the report goes; <root>\Log is the log folder the generator zips
            _report = Directory.CreateDirectory(Path.Combine(_root, "Diagnosys", DateTime.Now.Ticks.ToString()));
            Due_ManagersPool.Clear();
            Due_ManagersPool.AddManager(new Due_CompressionManager());
        }

        public void Dispose()
        {
            Due_ManagersPool.Clear();
            Directory.Delete(_root, true);
        }

        [Fact]
        public void GeneratorsWriteTheirFilesIntoTheReportFolder()
        {
            var descriptor = new Due_ExecutingAssemblyDescriptor(typeof(DiagnosticsTests).Assembly);
            Directory.CreateDirectory(Path.Combine(_root, "Log"));
            File.WriteAllText(Path.Combine(_root, "Log", "app.log"), "log line");

            FileInfo xml = new Due_AssemblyDescriptorDiagnosticFileGenerator().Execute(descriptor, _report);
            FileInfo info = new Due_AssemblyEnvironmentInfoFileGenerator().Execute(descriptor, _report);
            FileInfo logs = new Due_CompressedLogFolderDiagnosticFileGenerator().Execute(descriptor, _report);

            Assert.Contains("014_Due.Tests", File.ReadAllText(xml.FullName));
            Assert.Contains("-Environment.MachineName = " + Environment.MachineName, File.ReadAllText(info.FullName));
            Assert.True(logs.Exists && logs.Length > 0);
        }

        [Fact]
        public void MissingFolderGivesNoFileAndMissingDescriptorIsRefused()
        {
            var descriptor = new Due_ExecutingAssemblyDescriptor(typeof(DiagnosticsTests).Assembly);

            Assert.Null(new Due_CompressedConfigurationBackupsFolderDiagnosticFileGenerator().Execute(descriptor, _report));
            Assert.Throws<InvalidOperationException>(() => new Due_AssemblyDescriptorDiagnosticFileGenerator().Execute(null, _report));
        }

        [Fact]
        public void DiagnosysListCountsItsResults()
        {
            var list = new Due_DiagnosysDescriptorsList
            {
                new Due_DiagnosysDescriptor(this, "A", "ok", Due_DiagnosysResult.Succeeded),
                new Due_DiagnosysDescriptor(this, "B", "ko", delegate(object s, Due_DiagnosysResultArgs e) { throw new InvalidOperationException("boom"); }),
            };

            Assert.Equal(1, list.SucceededCount);
            Assert.Equal(1, list.FailedCount);
            Assert.Equal("B:ko", list.FailedShortDescription);
        }

        [Fact]
        public void FailedSummaryJoinsOnlyTheFailedItems()
        {
            var list = new Due_DiagnosysDescriptorsList
            {
                new Due_DiagnosysDescriptor(this, "A", "ko", Due_DiagnosysResult.Failed),
                new Due_DiagnosysDescriptor(this, "B", "ok", Due_DiagnosysResult.Succeeded),
                new Due_DiagnosysDescriptor(this, "C", "ko", Due_DiagnosysResult.Failed),
                new Due_DiagnosysDescriptor(this, "D", "ok", Due_DiagnosysResult.Succeeded),
            };

            Assert.Equal("A:ko\r\nC:ko", list.FailedShortDescription);
        }
    }
}
