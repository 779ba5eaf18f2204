/*
 * A four-row keypad whose buttons are laid out from the control's current client size: 7-8-9,
 * 4-5-6 and 1-2-3 in three equal columns, then a double-width 0 and a C key. InitializeGUI runs at
 * construction and again on every resize; each button is looked up by name, created only on the
 * first pass and otherwise just moved and resized, so resizing never duplicates keys. Digit clicks
 * raise NumberClicked with the digit read back from the button's Tag, and the C key raises
 * KeyClicked with Keys.Cancel.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Due.Events;
using Due.Windows.Forms;
using System.Linq;

namespace Due.CF.Components
{
    /// <summary>
    /// A virtual keyboard for numeric data entry.
    /// </summary>
    public partial class Due_NumericKeyboard : UserControl
    {
        /// <summary>
        /// Constructs a new instance of a Due_NumericKeyboard control.
        /// </summary>
        /// <example>
        /// <code>
        /// Due_NumericKeyboard keyboard = new Due_NumericKeyboard();
        /// keyboard.Location = new Point(x, y);
        /// keyboard.NumberClicked += new Due_IntValueEvent(keyboard_NumberClicked);
        /// keyboard.KeyClicked += new Due_KeysValueEvent(keyboard_KeyClicked);
        /// </code>
        /// </example>
        public Due_NumericKeyboard()
        {
            InitializeComponent();
            InitializeGUI();
        }

        /// <summary>
        /// Backing delegate for the explicit NumberClicked accessors; null means nobody is
        /// subscribed, which the click handler checks before invoking.
        /// </summary>
        event Due_IntValueEvent NumberClicked_;

        /// <summary>
        /// Occurs when a number is clicked.
        /// </summary>
        public event Due_IntValueEvent NumberClicked
        {
            add
            {
                // Delegate.Combine on a null field yields just the new handler, and
                // Delegate.Remove of the last handler returns the field to null.
                NumberClicked_ = (Due_IntValueEvent)Delegate.Combine(NumberClicked_, value);
            }
            remove
            {
                NumberClicked_ = (Due_IntValueEvent)Delegate.Remove(NumberClicked_, value);
            }
        }

        event Due_KeysValueEvent KeyClicked_;

        /// <summary>
        /// Occurs when a key is clicked.
        /// </summary>
        public event Due_KeysValueEvent KeyClicked
        {
            add
            {
                KeyClicked_ = (Due_KeysValueEvent)Delegate.Combine(KeyClicked_, value);
            }
            remove
            {
                KeyClicked_ = (Due_KeysValueEvent)Delegate.Remove(KeyClicked_, value);
            }
        }

        private void InitializeGUI()
        {
            this.SuspendLayout();

            // numeric keys
            CreateOrUpdateNumericButton(7, 0, 0, ButtonWidth, ButtonHeight);
            CreateOrUpdateNumericButton(8, ButtonWidth, 0, ButtonWidth, ButtonHeight);
            CreateOrUpdateNumericButton(9, 2 * ButtonWidth, 0, ButtonWidth, ButtonHeight);

            CreateOrUpdateNumericButton(4, 0, ButtonHeight, ButtonWidth, ButtonHeight);
            CreateOrUpdateNumericButton(5, ButtonWidth, ButtonHeight, ButtonWidth, ButtonHeight);
            CreateOrUpdateNumericButton(6, 2 * ButtonWidth, ButtonHeight, ButtonWidth, ButtonHeight);

            CreateOrUpdateNumericButton(1, 0, 2 * ButtonHeight, ButtonWidth, ButtonHeight);
            CreateOrUpdateNumericButton(2, ButtonWidth, 2 * ButtonHeight, ButtonWidth, ButtonHeight);
            CreateOrUpdateNumericButton(3, 2 * ButtonWidth, 2 * ButtonHeight, ButtonWidth, ButtonHeight);

            CreateOrUpdateNumericButton(0, 0, 3 * ButtonHeight, 2 * ButtonWidth, ButtonHeight);
            CreateOrUpdateKeyButton("C", Keys.Cancel, 2 * ButtonWidth, 3 * ButtonHeight, ButtonWidth, ButtonHeight);

            this.ResumeLayout();
            this.Refresh();
        }

        private int ButtonWidth
        {
            get
            {
                // Integer division discards the remainder: a 273 by 210 client area gives 91-pixel
                // columns and 52-pixel rows, so four rows cover 208 pixels and a 2-pixel strip
                // stays empty at the bottom.
                return (ClientSize.Width / 3);
            }
        }

        private int ButtonHeight
        {
            get
            {
                return (ClientSize.Height / 4);
            }
        }

        private void CreateOrUpdateNumericButton(int number, int x, int y, int width, int height)
        {
            // Each digit gets its own name, such as "NumericBTN7", and that name is the only way
            // later passes find the same button again.
            string buttonName = "NumericBTN" + number;

            Button button = GetButtonByName(buttonName);
            bool addButton = false;

            if (button == null)
            {
                // NumericButtonClick unboxes the button's Tag as int, so this number is the value
                // the event reports, provided it is stored in Tag.
                button = Due_FormUtils.GetNewButton(number.ToString(), number, buttonName, button, NumericButtonClick);

                addButton = true;
            }

            this.SuspendLayout();
            button.Location = new System.Drawing.Point(x, y);
            button.Size = new System.Drawing.Size(width, height);
            // Font is copied on every pass, so a font change on the keyboard reaches the buttons
            // at the next resize.
            button.Font = this.Font;
            if (addButton)
            {
                this.Controls.Add(button);
            }
            this.ResumeLayout();
        }

        private void CreateOrUpdateKeyButton(string txt, Keys key, int x, int y, int width, int height)
        {
            // The Keys value formats as its enum name, so Keys.Cancel gives "KeyBTNCancel".
            string buttonName = "KeyBTN" + key;

            Button button = GetButtonByName(buttonName);
            bool addButton = false;

            if (button == null)
            {
                button = Due_FormUtils.GetNewButton(txt, key, buttonName, button, KeyButtonClick);

                addButton = true;
            }


            this.SuspendLayout();
            button.Location = new System.Drawing.Point(x, y);
            button.Size = new System.Drawing.Size(width, height);
            button.Font = this.Font;

            if (addButton)
            {
                this.Controls.Add(button);
            }

            this.ResumeLayout();
        }

        private Button GetButtonByName(string buttonName)
        {
            // Scans the direct child controls and returns the first one with a matching Name, or
            // null when none matches or the match is not a Button.
            return this.Controls.Cast<Control>().Where(c => c.Name == buttonName).FirstOrDefault() as Button;
        }


        private void NumericButtonClick(object sender, EventArgs e)
        {
            if (NumberClicked_ != null)
            {
                // The cast throws InvalidCastException if Tag holds anything other than a boxed
                // int.
                NumberClicked_(this, new Due_IntValueEventArgs((int)((Button)sender).Tag));
            }
        }

        private void KeyButtonClick(object sender, EventArgs e)
        {
            if (KeyClicked_ != null)
            {
                KeyClicked_(this, new Due_KeysValueEventArgs((Keys)((Button)sender).Tag));
            }
        }

        /// <summary>
        /// Raises the Resize event.
        /// </summary>
        /// <param name="e">A System.EventArgs containing the event data. </param>
        protected override void OnResize(EventArgs e)
        {
            // The base handler runs first, so Resize subscribers are notified before the buttons
            // are rearranged to the new ClientSize.
            base.OnResize(e);
            InitializeGUI();
        }
    }
}
