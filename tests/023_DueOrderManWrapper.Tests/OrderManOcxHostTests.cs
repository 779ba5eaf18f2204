using System.Linq;
using Due_OrderManWrapper;
using Xunit;

namespace DueOrderManWrapper.Tests
{
    public class OrderManOcxHostTests
    {
        // The host creates the base station control, restores its saved state from the resources and hands the
        // same control to every caller, which then drives the handhelds through it.
        [Fact]
        public void HostRestoresTheControlAndHandsOnTheSameInstance()
        {
            using (var host = new OrderManOcxHost())
            {
                var ctrl = host.Ctrl;

                Assert.NotNull(ctrl);
                Assert.Same(ctrl, host.Ctrl);
                Assert.NotNull(ctrl.OcxState);
                Assert.Contains(ctrl, host.Controls.Cast<object>());

                Assert.Equal(0, ctrl.initialize(1, 9600));
                Assert.Equal(0, ctrl.opendevice(7, 0));
                ctrl.clrscr();
                ctrl.printoem("Tavolo 4\r");
                Assert.Equal(0, ctrl.closedevice(7));
                Assert.Equal("Tavolo 4", ctrl.Handheld(7).ScreenText);
            }
        }
    }
}
