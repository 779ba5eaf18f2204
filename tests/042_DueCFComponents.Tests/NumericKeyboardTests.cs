using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Due.CF.Components;
using Due.Events;
using Xunit;

namespace DueCFComponents.Tests
{
    public class NumericKeyboardTests
    {
        private static Button Key(Control keyboard, string name)
        {
            return (Button)keyboard.Controls.Cast<Control>().Single(c => c.Name == name);
        }

        [Fact]
        public void DigitAndCancelKeysRaiseTheirEvents()
        {
            var keyboard = new Due_NumericKeyboard { Size = new System.Drawing.Size(240, 131) };
            var numbers = new List<int>();
            var keys = new List<Keys>();
            keyboard.NumberClicked += (s, e) => numbers.Add(((Due_IntValueEventArgs)e).Value);
            keyboard.KeyClicked += (s, e) => keys.Add(((Due_KeysValueEventArgs)e).Value);

            Key(keyboard, "NumericBTN7").PerformClick();
            Key(keyboard, "NumericBTN0").PerformClick();
            Key(keyboard, "KeyBTNCancel").PerformClick();

            Assert.Equal(new[] { 7, 0 }, numbers);
            Assert.Equal(Keys.Cancel, Assert.Single(keys));
        }

        [Fact]
        public void ResizeMovesTheKeysWithoutAddingMore()
        {
            var keyboard = new Due_NumericKeyboard { Size = new System.Drawing.Size(240, 131) };
            keyboard.Size = new System.Drawing.Size(273, 210);

            Assert.Equal(11, keyboard.Controls.Count);
            // 91-pixel columns and 52-pixel rows: 0 is double width on the last row, C beside it.
            Assert.Equal(new System.Drawing.Rectangle(0, 156, 182, 52), Key(keyboard, "NumericBTN0").Bounds);
            Assert.Equal(new System.Drawing.Rectangle(182, 156, 91, 52), Key(keyboard, "KeyBTNCancel").Bounds);
            Assert.Equal(new System.Drawing.Rectangle(91, 0, 91, 52), Key(keyboard, "NumericBTN8").Bounds);
        }
    }
}
