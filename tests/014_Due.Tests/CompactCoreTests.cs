using System;
using Due.Sys;
using Xunit;

namespace Due.Tests
{
    // Classes that only 041_Due (the compact core) holds and that join this library by path.
    public class CompactCoreTests : IDisposable
    {
        public CompactCoreTests() { Due_ManagersPool.Clear(); }
        public void Dispose() { Due_ManagersPool.Clear(); }

        private class KeyedManager : Due_BaseManager
        {
            private readonly string _key;
            public KeyedManager(string key) { _key = key; }
            public override string Key { get { return _key; } }
        }

        [Fact]
        public void IgnoredInsertGivesBackTheManagerHeldUnderTheSameKey()
        {
            Due_ManagersPool.AddManager(new KeyedManager("first"));
            var held = Due_ManagersPool.AddManager(new KeyedManager("second"));

            Assert.Same(held, Due_ManagersPool.AddManager(new KeyedManager("second"), Due_ManagersPoolBehaviourOnInsert.IgnoreAndDontAdd));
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
