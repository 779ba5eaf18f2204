using Xunit;

namespace Due.OrderMan.Max.Tests
{
    [Collection("MaxService")]
    public class ScreensTests
    {
        private readonly MaxService _s;

        public ScreensTests(MaxService s)
        {
            _s = s;
        }

        // A handheld whose serial number has no licence row (PIZ_tabLicenzePDA) is refused at power on: the screens
        // never start and the handheld shows the error.
        [Fact]
        public void PowerOnOfAnUnlicensedHandheldIsRefused()
        {
            _s.Station.SimulateMaxPowerOn(MaxService.Serial);

            var hh = _s.Handheld;
            Assert.NotNull(hh.MessageBox);
            Assert.Equal("ERRORE", hh.MessageBox.Header);
            Assert.Contains("licenza non valida per il numero seriale " + MaxService.Serial, hh.MessageBox.Text);
            Assert.Null(hh.ShownList);
            Assert.Null(_s.Manager.Devices.GetDevice(MaxService.Serial));
        }
    }
}
