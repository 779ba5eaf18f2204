using System.Drawing;
using System.Linq;
using Due.CF.Components;
using Due.Utils;
using Xunit;

namespace DueCFComponents.Tests
{
    public class BarsTests
    {
        [Fact]
        public void ProgressBarCaptionFollowsValueAndText()
        {
            var bar = new Due_ProgressBar { Minimum = 0, Maximum = 200 };
            bar.Value = 51;
            Assert.Equal("26%", bar.RenderedText); // 25.5 rounded up

            bar.Text = "Sync";
            Assert.Equal("Sync [26%]", bar.RenderedText);

            bar.ShowPercentage = false;
            Assert.Equal("Sync", bar.RenderedText);
        }

        [Fact]
        public void ProgressBarWithMinimumEqualToMaximumShowsNoPercentage()
        {
            var bar = new Due_ProgressBar { Minimum = 5, Maximum = 5, Value = 5, Text = "Sync" };
            Assert.Equal("Sync", bar.RenderedText);
        }

        [Fact]
        public void ProgressBarLengthIsMeasuredFromMinimumLikeItsCaption()
        {
            // 75 in 50..100 is half way: the caption says 50% and the bar fills half of the 100 inner pixels
            var bar = new Due_ProgressBar { Minimum = 50, Maximum = 100, Value = 75, Width = 104, Height = 40 };
            Assert.Equal("50%", bar.RenderedText);
            using (var bmp = new Bitmap(104, 40))
            {
                bar.DrawToBitmap(bmp, new Rectangle(0, 0, 104, 40));
                Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(2 + 49, 35).ToArgb());
                Assert.NotEqual(Color.Blue.ToArgb(), bmp.GetPixel(2 + 50, 35).ToArgb());
            }
        }

        [Theory]
        [InlineData(85, "LightGreen")]
        [InlineData(70, "LightGreen")]
        [InlineData(50, "Yellow")]
        [InlineData(30, "Red")]
        public void HigherIsBetterColours(int value, string colour)
        {
            var bar = new Due_ProgressBar { Maximum = 100, Value = value };
            Due_BarUtils.SetBarColorHigherIsBetter(bar, 30, 70);
            Assert.Equal(Color.FromName(colour), bar.ForeColor);
        }

        [Theory]
        [InlineData(96, "Red")]
        [InlineData(90, "Yellow")]
        [InlineData(80, "LightGreen")]
        public void LowerIsBetterColours(int value, string colour)
        {
            var bar = new Due_ProgressBar { Maximum = 100, Value = value };
            Due_BarUtils.SetBarColorLowerIsBetter(bar, 80, 95);
            Assert.Equal(Color.FromName(colour), bar.ForeColor);
        }

        [Fact]
        public void ZeroBetweenTheLimitsFillsTheBar()
        {
            var bar = new Due_ProgressBar { Maximum = 100, Value = 0 };
            Due_BarUtils.SetBarColorHigherIsBetter(bar, -10, 70);
            Assert.Equal(100, bar.Value);
        }

        [Fact]
        public void MemoryBarShowsTheMachinesMemory()
        {
            // the machine's memory moves while the bar reads it: what the bar shows lies between a read before and after
            int total, used, usedPerc, free, freePerc, total2, used2, usedPerc2;
            Due_MemoryUtils.GetMemoryInfoMB(out total, out used, out usedPerc, out free, out freePerc);
            var memoryBar = new Due_MemoryBar();
            memoryBar.SetupGui();
            var pb = memoryBar.Controls.OfType<Due_ProgressBar>().Single();
            Due_MemoryUtils.GetMemoryInfoMB(out total2, out used2, out usedPerc2, out free, out freePerc);

            Assert.True(total > 0);
            Assert.Equal(total, total2);
            Assert.InRange(pb.Value, System.Math.Min(usedPerc, usedPerc2), System.Math.Max(usedPerc, usedPerc2));
            string[] shown = pb.RenderedText.Split('/', ' ');
            Assert.InRange(int.Parse(shown[0]), System.Math.Min(used, used2), System.Math.Max(used, used2));
            Assert.Equal(total + " MB", shown[1] + " " + shown[2]);
            Assert.InRange(usedPerc, 1, 99);
        }
    

        [Fact]
        public void BatteryBarShowsTheChargeOrNDWithoutABattery()
        {
            var batteryBar = new Due_BatteryBar();
            batteryBar.SetupGui();
            var pb = batteryBar.Controls.OfType<Due_ProgressBar>().Single();

            string capacity = System.IO.Directory.Exists("/sys/class/power_supply")
                ? System.IO.Directory.GetDirectories("/sys/class/power_supply")
                    .Where(d => System.IO.File.Exists(d + "/capacity") && System.IO.File.ReadAllText(d + "/type").Trim() == "Battery")
                    .Select(d => System.IO.File.ReadAllText(d + "/capacity").Trim()).FirstOrDefault()
                : null;
            if (capacity == null)
            {
                Assert.Equal("N.D.", pb.RenderedText);
                Assert.Equal(0, pb.Value);
                Assert.Equal(Color.Red, pb.ForeColor);
            }
            else
            {
                Assert.Equal(capacity + "%", pb.RenderedText);
            }
        }
    }
}
