using System;
using Due.Compression;
using Due.Net;
using Due.Sys;
using Xunit;

namespace Due.Tests
{
    public class ManagersPoolTests : IDisposable
    {
        public ManagersPoolTests() { Due_ManagersPool.Clear(); }
        public void Dispose() { Due_ManagersPool.Clear(); }

        [Due_ManagerPoolability(false)]
        private class NotPoolableManager : Due_BaseManager { }

        private class KeyedManager : Due_BaseManager
        {
            private readonly string _key;
            public KeyedManager(string key) { _key = key; }
            public override string Key { get { return _key; } }
        }

        [Fact]
        public void RegisteredManagerIsFoundByTypeAndByKey()
        {
            var compression = new Due_CompressionManager();
            Due_ManagersPool.AddManager(compression);

            Assert.Same(compression, Due_ManagersPool.GetManager<Due_CompressionManager>());
            Assert.Same(compression, Due_ManagersPool.GetManager(typeof(Due_CompressionManager).FullName));
            Assert.Same(compression, Due_ManagersPool.GetManagerByInterface<Due_ICompressionManager>());
            Assert.Null(Due_ManagersPool.GetManager<Due_UdpMessagesManager>());
        }

        [Fact]
        public void SecondManagerWithSameKeyFollowsTheInsertBehaviour()
        {
            var first = Due_ManagersPool.AddManager(new Due_CompressionManager());
            var second = new Due_CompressionManager();

            Assert.Throws<ArgumentException>(() => Due_ManagersPool.AddManager(second));
            Assert.Same(first, Due_ManagersPool.AddManager(second, Due_ManagersPoolBehaviourOnInsert.IgnoreAndDontAdd));
            Assert.Same(second, Due_ManagersPool.AddManager(second, Due_ManagersPoolBehaviourOnInsert.Overwrite));
            Assert.Same(second, Due_ManagersPool.GetManager<Due_CompressionManager>());
        }

        [Fact]
        public void IgnoredInsertGivesBackTheManagerHeldUnderTheSameKey()
        {
            Due_ManagersPool.AddManager(new KeyedManager("first"));
            var held = Due_ManagersPool.AddManager(new KeyedManager("second"));

            Assert.Same(held, Due_ManagersPool.AddManager(new KeyedManager("second"), Due_ManagersPoolBehaviourOnInsert.IgnoreAndDontAdd));
        }

        [Fact]
        public void ManagerMarkedNotPoolableIsRefused()
        {
            Assert.Throws<ArgumentException>(() => Due_ManagersPool.AddManager(new NotPoolableManager()));
            Assert.False(Due_ManagersPool.ContainsManager<NotPoolableManager>());
        }
    }
}
