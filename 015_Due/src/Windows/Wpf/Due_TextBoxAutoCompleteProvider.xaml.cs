/*
 * Attaches a suggestion popup to a separate TextBox named by TargetControl, and subscribes to that
 * box's focus and key events when the property is set. Each text-changing key runs Suggest, which
 * clears the box's Tag and, once MinTypedCharacters are typed, asks the caller's SearchMethod for
 * at most MaxResults items. It then opens the popup below the box with nothing preselected. Arrow
 * keys move the list selection while focus stays in the box; Enter, Tab or a pick in the list
 * writes the item's display text into the box. SetColorByTag colours the box from its Tag, and
 * selection changes go out as PropertyChanged notifications and a bubbling SelectionChanged routed
 * event.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Reflection;
using System.Collections;
using Due.Utils;
using System.Windows.Media;
using System.ComponentModel;
using log4net;

namespace Due.Windows.Wpf
{
    /// <summary>
    /// This control wraps around a textbox and provides an auto suggest/complete popup with a listbox
    /// </summary>
    public partial class Due_TextBoxAutoCompleteProvider : UserControl, INotifyPropertyChanged
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_TextBoxAutoCompleteProvider));

        /// <summary>
        /// SetTextAndHide sets this after committing an item, so the next GotFocus skips one
        /// Suggest call and does not reopen the popup straight away; GotFocus then clears it again.
        /// </summary>
        private bool itemsSelected;
        #region add RoutedEvents to bubble up to the parent usercontrol (TextBoxAutoCompleteProvider)
        // +++++++++++++ add RoutedEvents to bubble up to the parent usercontrol (TextBoxAutoCompleteProvider) +++++++++++++++
        public static readonly RoutedEvent SelectionChangedEvent =
        EventManager.RegisterRoutedEvent("SelectionChanged", RoutingStrategy.Bubble,
                    typeof(RoutedEventHandler), typeof(Due_TextBoxAutoCompleteProvider));
        /// <summary>
        /// Occurs when the value of the System.Windows.Controls.Primitives.Selector.SelectedIndex
        ///  property changes.
        /// </summary>
        public event RoutedEventHandler SelectionChanged
        {
            add { AddHandler(SelectionChangedEvent, value); }
            remove { RemoveHandler(SelectionChangedEvent, value); }
        }

        /// <summary>
        /// RaiseSelectionChangedEvent
        /// </summary>
        private void RaiseSelectionChangedEvent()
        {
            // Any exception thrown by a handler up the element tree is logged and swallowed, so a
            // failing parent handler does not break the list's selection handling.
            try
            {
                RoutedEventArgs args = new RoutedEventArgs(Due_TextBoxAutoCompleteProvider.SelectionChangedEvent);
                RaiseEvent(args);
            }
            catch (Exception ex)
            {
                _log.Error(ex);
            }
        }

        /// <summary>
        /// OnSelectionChanged
        /// </summary>
        protected void OnSelectionChanged()
        {
            RaiseSelectionChangedEvent();
        }
        #endregion add RoutedEvents to bubble up to the parent usercontrol (TextBoxAutoCompleteProvider)

        #region DependencyProperty MovesFocus
        //By default the Textbox TextBox1 in the sample has the same movesfocus property as this control TextBoxAutoCompleteProvider1. This implies that if TextBoxAutoCompleteProvider1.MovesFocus is True, it will move focus to any other control in the Window depending upon the tab index. This may or may not be a desired behaviour. Hence if you want to move focus to the next control in the designer after Textbox TextBox1, Set TextBox1.MovesFocus="False" and TextBoxAutoCompleteProvider1.MovesFocus="True". 
        public static readonly DependencyProperty MovesFocusProperty =
        DependencyProperty.Register("MovesFocus", typeof(bool), typeof(Due_TextBoxAutoCompleteProvider),
                new UIPropertyMetadata(true));
        /// <summary>
        /// Defaults to true; when true, committing an item with Enter, Tab or a list pick moves
        /// focus to the next element in tab order.
        /// </summary>
        public bool MovesFocus
        {
            get { return (bool)GetValue(MovesFocusProperty); }
            set { SetValue(MovesFocusProperty, value); }
        }
        #endregion DependencyProperty MovesFocus

        #region DependencyProperty TargetControl
        public static readonly DependencyProperty TargetControlProperty =
            DependencyProperty.Register("TargetControl", typeof(TextBox), typeof(Due_TextBoxAutoCompleteProvider),
                new UIPropertyMetadata(null, TargetControl_Changed), TargetControl_Validate);

        public TextBox TargetControl
        {
            get { return (TextBox)GetValue(TargetControlProperty); }
            set
            {
                // Only a set through this wrapper recolours the box at once; a binding calls
                // SetValue directly and skips this step, so colouring then waits for the first
                // focus or key event.
                SetValue(TargetControlProperty, value);
                if (value != null)
                {
                    SetColorByTag();
                }
            }
        }

        /// <summary>
        /// TargetControl_Validate
        /// </summary>
        private static bool TargetControl_Validate(object value)
        {
            // Accepts null, which detaches the provider, and any TextBox; any other object is
            // rejected, so the set fails.
            TextBox target = value as TextBox;
            if (target == null && value != null)
            {
                return false;
            }

            return true;
        }
        
       /// <summary>
        /// TargetControl_Changed
        /// </summary>
        private static void TargetControl_Changed(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (e.OldValue != e.NewValue)
            {
                Due_TextBoxAutoCompleteProvider txt = d as Due_TextBoxAutoCompleteProvider;
                TextBox prevTarget = e.OldValue as TextBox;
                TextBox target = e.NewValue as TextBox;

                // Handlers are removed from the old box before being added to the new one, so
                // events from only one box reach this provider. The -= works with freshly built
                // delegates because delegates with the same target and method compare equal.
                if (prevTarget != null)
                {
                    //Unsubscribe the events from the previous TargetControl
                    prevTarget.LostFocus -= new RoutedEventHandler(txt.TargetControl_LostFocus);
                    prevTarget.GotFocus -= new RoutedEventHandler(txt.TargetControl_GotFocus);
                    prevTarget.KeyUp -= new KeyEventHandler(txt.TargetControl_KeyUp);
                    prevTarget.PreviewKeyUp -= new KeyEventHandler(txt.TargetControl_PreviewKeyUp);
                    prevTarget.PreviewKeyDown -= new KeyEventHandler(txt.TargetControl_PreviewKeyDown);
                }
                if (target != null)
                {
                    // Anchors the popup to the new box, which gives Suggest's offset and width
                    // values their reference.
                    txt.pop.PlacementTarget = target;
                    //Subscribe to the events in the new TargetControl
                    target.LostFocus += new RoutedEventHandler(txt.TargetControl_LostFocus);
                    target.GotFocus += new RoutedEventHandler(txt.TargetControl_GotFocus);
                    target.KeyUp += new KeyEventHandler(txt.TargetControl_KeyUp);
                    target.PreviewKeyUp += new KeyEventHandler(txt.TargetControl_PreviewKeyUp);
                    target.PreviewKeyDown += new KeyEventHandler(txt.TargetControl_PreviewKeyDown);
                }
            }
        }

        /// <summary>
        /// Enter key will set the text in the target control and hide the popup.
        /// Note that the Key.Tab key is caught by the PreviewKeyDown event rather than the KeyUp event.
        /// This allows the event to be handled and hence the focus doesn't move away by the KeyDown 
        /// navigationdirection in OnKeyDown even when pressing the tab key, while the popup is open and the text is set.
        /// </summary>
        private void TargetControl_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Tab commits only when an item is highlighted, which needs an arrow key or list pick
            // after Suggest reset the selection to -1; otherwise Tab moves focus normally. Unlike
            // SetTextAndHide, this path sets the text and Tag but leaves itemsSelected as it
            // is.
            if (e.Key == Key.Tab && lstBox.SelectedItem != null)
            {
                pop.IsOpen = false;
                // With DisplayMemberPath set, reflection reads that path on the item, e.g. a path
                // of "Name" writes item.Name; with none, the item's own ToString() is used.
                TargetControl.Text = GetDisplayText(lstBox.SelectedItem);
                TargetControl.Tag = lstBox.SelectedItem;
                SetColorByTag();

                if (MovesFocus)
                {
                    TargetControl.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
                }

                // Marking Tab handled stops the default keyboard navigation, so focus moves only
                // through the MoveFocus above, and only when MovesFocus is true.
                e.Handled = true;
            }
        }

        /// <summary>
        /// Called while the user is typing
        /// </summary>
        private void TargetControl_PreviewKeyUp(object sender, KeyEventArgs e)
        {
            // Escape closes the popup and clears the list selection; its key name is longer than
            // one character, so it never also triggers Suggest below.
            if (e.Key == Key.Escape)//ESC
            {
                pop.IsOpen = false;
                lstBox.SelectedItem = null;
                e.Handled = true;
            }
            // Runs on key up, after the TextBox has applied the key, so Suggest sees the updated
            // text.
            if (IsTextChangingKey(e.Key))
            {
                Suggest();
            }
        }

        /// <summary>
        ///     This method returns true if the pressed key produces a character
        /// the second condition checks whether the string resulting from
        /// the conversion has a length of 1
        /// </summary>
        private bool IsTextChangingKey(Key key)
        {
            // Back and Delete change the text without producing a character, so they are accepted
            // explicitly. Other keys count when KeyConverter turns them into a one-character name,
            // e.g. Key.A becomes "A"; longer names such as "Left" or "Tab" are ignored.
            if ((key == Key.Back || key == Key.Delete))
            {
                return true;
            }
            else
            {
                KeyConverter converter = new KeyConverter();
                string keyString = (string)converter.ConvertTo(key, typeof(string));
                return keyString.Length == 1;
            }
        }

        /// <summary>
        /// Called while the user is typing a value into the Target control
        /// </summary>
        private void TargetControl_KeyUp(object sender, KeyEventArgs e)
        {
            // Up stops at index 0, and from -1 (nothing highlighted) it does nothing. Down from -1
            // highlights the first item; with 3 items at index 2 it stays put. Focus stays in the
            // box, so lstBox_SelectionChanged does not commit these moves.
            if (e.Key == Key.Up)
            {
                if (lstBox.SelectedIndex > 0)
                {
                    lstBox.SelectedIndex--;
                }
                else
                {
                    return;
                }
            }
            if (e.Key == Key.Down)
            {
                if (lstBox.SelectedIndex < lstBox.Items.Count - 1)
                {
                    lstBox.SelectedIndex++;
                }
                else
                {
                    return;
                }
            }
            // Return commits the highlighted item; with nothing highlighted, SetTextAndHide only
            // closes the popup.
            if (e.Key == Key.Return)
            {
                SetTextAndHide();
            }
        }

        /// <summary>
        /// Called when there's a selection in the ListBox (either by keyboard)
        /// </summary>
        private void SetTextAndHide()
        {
            pop.IsOpen = false;

            //sets the text when the item is selected 
            if (lstBox.SelectedItem != null)
            {
                TargetControl.Text = GetDisplayText(lstBox.SelectedItem);

                // Tag holds the committed item itself, and a non-null Tag is what SetColorByTag
                // reads as a valid pick; Suggest clears it again on the next text-changing key.
                TargetControl.Tag = lstBox.SelectedItem;
                SetColorByTag();

                itemsSelected = true;

                if (MovesFocus)
                {
                    TargetControl.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
                }
            }
        }

        /// <summary>
        /// Reads the item's text along DisplayMemberPath, following dotted parts; a missing
        /// property or null value gives an empty string.
        /// </summary>
        private string GetDisplayText(object item)
        {
            if (string.IsNullOrEmpty(DisplayMemberPath))
            {
                return item.ToString();
            }
            object value = item;
            foreach (string part in DisplayMemberPath.Split('.'))
            {
                if (value == null)
                {
                    break;
                }
                PropertyInfo prop = value.GetType().GetProperty(part);
                value = prop == null ? null : prop.GetValue(value, null);
            }
            return Convert.ToString(value);
        }

        /// <summary>
        /// A non-null Tag gives black on light green; no Tag with text, as
        /// Due_StringUtils.HasContent judges it, gives white on red; otherwise black on white. Each
        /// call builds new brushes, replacing any Foreground or Background set elsewhere on the
        /// box.
        /// </summary>
        private void SetColorByTag()
        {
            if (TargetControl.Tag != null)
            {
                TargetControl.Foreground = new SolidColorBrush(Color.FromRgb(0, 0, 0));
                TargetControl.Background = new SolidColorBrush(Color.FromRgb(220, 255, 220));
            }
            else
            {
                if (Due_StringUtils.HasContent(TargetControl.Text))
                {
                    TargetControl.Foreground = new SolidColorBrush(Color.FromRgb(255, 255, 255));
                    TargetControl.Background = new SolidColorBrush(Color.FromRgb(255, 0, 0));
                }
                else
                {
                    TargetControl.Foreground = new SolidColorBrush(Color.FromRgb(0, 0, 0));
                    TargetControl.Background = new SolidColorBrush(Color.FromRgb(255, 255, 255));
                }
            }
        }

        /// <summary>
        /// Called when the Text box is focussed
        /// </summary>
        private void TargetControl_GotFocus(object sender, RoutedEventArgs e)
        {
            // Recolours on entry because Tag or Text may have changed while the box was unfocused.
            SetColorByTag();

            if (itemsSelected)
            {
                //This prevents the suggest method being called the first time when 
                //focus moves from the Target control to the list box when up/down is pressed for 1st time.
                itemsSelected = false;
                return;
            }
            //This is essential so that the Suggest method is called when Back tab (Shift+Tab) moves focus 
            //onto the Target control from the control after it.
            if (TargetControl.Tag == null)
            {
                Suggest();
            }
        }

        /// <summary>
        /// Called when the Text box loses focus.
        /// </summary>
        private void TargetControl_LostFocus(object sender, RoutedEventArgs e)
        {
            // Focus leaving for the popup, such as a click into the list, keeps it open so the
            // pick can reach lstBox_SelectionChanged; any other destination closes it.
            SetColorByTag();

            //if focus doesn't yet in pop or lstBox set to false
            if (!pop.IsKeyboardFocusWithin)
            {
                pop.IsOpen = false;
            }
        }

        /// <summary>
        /// Suggest
        /// </summary>
        private void Suggest()
        {
            if (TargetControl == null) 
            {
                return;
            }

            // Every call drops the committed item, so editing the text after a pick turns the box
            // red until another item is committed.
            TargetControl.Tag = null;
            SetColorByTag();

            // With the default MinTypedCharacters of 3, "ab" closes and empties the list and "abc"
            // searches; a minimum of 0 searches even on empty text.
            if (TargetControl.Text.Length < MinTypedCharacters)
            {
                pop.IsOpen = false;
                lstBox.ItemsSource = null;//create empty IEnumerable
            }
            else
            {
                if (SearchMethod == null)
                {
                    // A missing SearchMethod surfaces as an exception only once enough characters
                    // are typed; shorter text never calls it.
                    throw new NullReferenceException("SeachMethod cannot be null.");
                }
                else
                {
                    // SearchMethod receives the full current text and MaxResults (default 10). The
                    // result is copied into a list, so it is enumerated once and can be counted.
                    IEnumerable coll = SearchMethod(TargetControl.Text, MaxResults);

                    List<object> items = coll == null
                        ? null
                        : coll.Cast<object>().ToList();

                    lstBox.ItemsSource = items;
                    // A null or empty result closes the popup and leaves the box uncommitted,
                    // which shows red when it holds text.
                    if (items == null || items.Count == 0)
                    {
                        pop.IsOpen = false;
                        lstBox.ItemsSource = null; //create empty IEnumerable
                        TargetControl.Tag = null;
                        SetColorByTag();
                    }
                    else
                    {
                        SetColorByTag();
                        if (lstBox.Items.Count > 0)
                        {
                            // Nothing is preselected, so Enter or Tab commits only after the user
                            // highlights an item.
                            lstBox.SelectedIndex = -1;
                        }

                        // The vertical offset is the box's current height. The width is raised to
                        // the box's width only when it compares smaller and is never reduced.
                        pop.VerticalOffset = TargetControl.ActualHeight;
                        if (pop.Width < TargetControl.ActualWidth)
                        {
                            pop.Width = TargetControl.ActualWidth; //as the width does not expand automatically when the target control becomes larger
                        }

                        pop.IsOpen = true;
                    }
                }
            }
        }
        #endregion DependencyProperty TargetControl


        #region DependencyProperty MinTypedCharacters
        /// <summary>
        /// IntegerUpDown property - used to specify
        /// the minimum number of characters 
        /// that must be typed in TargetControl before the AutoComplete popups up with suggestions
        /// </summary>
        public static readonly DependencyProperty MinTypedCharactersProperty =
            DependencyProperty.Register(
                "MinTypedCharacters",
                typeof(int),
                typeof(Due_TextBoxAutoCompleteProvider),
                new UIPropertyMetadata(3),
                Validate_MinTypedCharacters
                );
        
        public int MinTypedCharacters
        {
            get { return (int)GetValue(MinTypedCharactersProperty); }
            set { SetValue(MinTypedCharactersProperty, value); }
        }

        /// <summary>
        /// Validate_MinTypedCharacters
        /// </summary>
        private static bool Validate_MinTypedCharacters(object value)
        {
            // Accepts any non-negative int; 0 is valid and makes Suggest search on every text
            // change, even in an empty box.
            if (!(value is int))
                return false;

            int val = Convert.ToInt32(value);
            if (val < 0)
                return false;

            return true;
        }
        #endregion END OF DependencyProperties MinTypedCharacters

        #region DependencyProperty MaxResults
        /// <summary>
        /// Number - used to specify the Max search results that must be returned 
        /// </summary>
        public static readonly DependencyProperty MaxResultsProperty =
            DependencyProperty.Register(
                 "MaxResults",
                 typeof(int),
                 typeof(Due_TextBoxAutoCompleteProvider),
                 new UIPropertyMetadata(10),
                 Validate_MaxResults
                 );

        public int MaxResults
        {
            get { return (int)GetValue(MaxResultsProperty); }
            set { SetValue(MaxResultsProperty, value); }
        }

        /// <summary>
        /// Validate_MaxResults
        /// </summary>
        private static bool Validate_MaxResults(object value)
        {
            if (!(value is int))
            {
                return false;
            }

            int val = Convert.ToInt32(value);
            // MaxResults must be at least 1, so SearchMethod is never asked for zero results.
            if (val <= 0)
                return false;

            return true;
        }
        #endregion DependencyProperty MaxResults

        /// <summary>
        /// Gets the count of available suggestions
        /// </summary>
        public int AvailableSuggestions
        {
            // Counts the items currently in the list: zero after a short or empty search,
            // otherwise as many as SearchMethod returned.
            get { return lstBox.Items.Count; }
        }

        /// <summary>
        /// Gets or sets the search method used to populate the list control
        /// </summary>
        public Due_AutoCompleteEventHandler SearchMethod { get; set; }

        /// <summary>
        /// To set which property of the Custom or Business object is to be displayed in the listbox NOT the popup as in TextBoxAutoCompleteBox 
        /// </summary>
        public string DisplayMemberPath
        {
            // Stored on lstBox, so it drives both how the list shows items and the reflection
            // lookup that writes the committed text.
            get { return lstBox.DisplayMemberPath; }
            set { lstBox.DisplayMemberPath = value; }
        }

        /// <summary>
        /// Specifies which property of the object in the collection to use as the selected value.
        /// </summary>
        public string SelectedValuePath
        {
            // lstBox uses it to compute SelectedValue, e.g. a path of "Id" makes SelectedValue the
            // highlighted item's Id.
            get { return lstBox.SelectedValuePath; }
            set { lstBox.SelectedValuePath = value; }
        }

        #region CREATE 6 DEFAULT PROPERTIES OF THE CONTROL (SAME AS LISTBOX)
        /// <summary>
        /// Gets or sets a data template that describes or defines the presentation of items 
        /// in a System.Windows.Controls.ItemsControl.
        /// </summary>
        public DataTemplate ItemTemplate
        {
            get { return lstBox.ItemTemplate; }
            set { lstBox.ItemTemplate = value; }
        }

        /// <summary>
        /// Gets or sets the panel that defines the layout of container items in a System.Windows.Controls.ItemsControl.
        /// </summary>
        public ItemsPanelTemplate ItemsPanel
        {
            get { return lstBox.ItemsPanel; }
            set { lstBox.ItemsPanel = value; }
        }

        /// <summary>
        /// Gets or sets an object that provides logic to choose a 
        /// System.Windows.DataTemplate based on the characteristics of the data item.
        /// </summary>
        public DataTemplateSelector ItemTemplateSelector
        {
            get { return lstBox.ItemTemplateSelector; }
            set { lstBox.ItemTemplateSelector = value; }
        }

        /// <summary>
        /// Gets or sets the index of the first selected item (as an int value) in a list box
        /// </summary>
        public int SelectedIndex
        {
            get
            {
                return lstBox.SelectedIndex;
            }
            set
            {
                // A set through the wrapper raises PropertyChanged here, and
                // lstBox_SelectionChanged raises it again for SelectedItem and SelectedValue when
                // the index really changes.
                this.lstBox.SelectedIndex = value;
                NotifyPropertyChanged("SelectedIndex");
            }
        }

        /// <summary>
        /// Gets the first selected item (as an UnknownType object) in a list box
        /// </summary>
        public object SelectedItem
        {
            get
            {
                return this.lstBox.SelectedItem;
            }
            set
            {
                this.lstBox.SelectedItem = value;
                NotifyPropertyChanged("SelectedItem");
            }
        }

        /// <summary>
        /// Gets or sets the Value obtained from the System.Windows.Controls.Primitives.Selector.SelectedValuePath
        /// </summary>
        public object SelectedValue
        {
            get { return lstBox.SelectedValue; }
            set { lstBox.SelectedValue = value;
                NotifyPropertyChanged("SelectedValue");
            }
        }

        /// <summary>
        /// Gets or sets the styled animated effect that is used to open a System.Windows.Controls.Primitives.Popup
        /// </summary>
        public PopupAnimation PopupAnimation
        {
            get { return pop.PopupAnimation; }
            set { pop.PopupAnimation = value; }
        }
        #endregion CREATE 6 DEFAULT PROPERTIES OF THE CONTROL (SAME AS LISTBOX)

        public Due_TextBoxAutoCompleteProvider()
        {
            InitializeComponent();
            itemsSelected = false;
        }

        /// <summary>
        /// Backing delegate for PropertyChanged; the accessors below change it only through
        /// compare-exchange loops.
        /// </summary>
        private PropertyChangedEventHandler ds;
        /// <summary>
        /// PropertyChanged
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                // Lock-free add: the combined delegate is built from a snapshot and stored only if
                // ds still holds that snapshot. If another thread changed it meanwhile,
                // CompareExchange returns the newer value and the loop retries with it.
                PropertyChangedEventHandler dsOld;
                PropertyChangedEventHandler dsWas = this.ds;
                do
                {
                    dsOld = dsWas;
                    PropertyChangedEventHandler dsNew =
                        (PropertyChangedEventHandler)Delegate.Combine(dsOld, value);
                    dsWas = global::System.Threading.Interlocked.CompareExchange<PropertyChangedEventHandler>(ref ds, dsNew, dsOld);
                }
                while (dsWas != dsOld);
            }
            remove
            {
                // Same retry loop as add, using Delegate.Remove; removing a handler that was never
                // added leaves ds unchanged.
                PropertyChangedEventHandler dsOld;
                PropertyChangedEventHandler dsWas = this.ds;
                do
                {
                    dsOld = dsWas;
                    PropertyChangedEventHandler dsNew =
                        (PropertyChangedEventHandler)Delegate.Remove(dsOld, value);
                    dsWas = global::System.Threading.Interlocked.CompareExchange<PropertyChangedEventHandler>(ref ds, dsNew, dsOld);
                }
                while (dsWas != dsOld);
            }
        }

        /// <summary>
        /// NotifyPropertyChanged 
        /// </summary>
        private void NotifyPropertyChanged(string propertyName)
        {
            // A handler exception is logged and swallowed; a multicast call stops at the first
            // handler that throws, so later handlers miss that notification.
            try
            {
                if (this.ds != null)
                {
                    this.ds(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
                }
            }
            catch (Exception exc)
            {
                _log.Error(exc);
            }
        }

        /// <summary>
        /// Fires for every selection change, including Suggest's reset to -1 and arrow-key moves
        /// made from the box, so listeners see each one.
        /// </summary>
        private void lstBox_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            try
            {
                //Notify the parent of the new selected values
                NotifyPropertyChanged("SelectedItem");
                NotifyPropertyChanged("SelectedValue");
                RaiseSelectionChangedEvent(); //raise event to the parent


                // Only a change made while keyboard focus is inside the popup, such as clicking or
                // keying in the list, commits the item; arrow keys handled in TargetControl_KeyUp
                // leave focus in the box and only highlight.
                if (pop.IsKeyboardFocusWithin)
                {
                    SetTextAndHide();
                }
            }
            catch (Exception exc)
            {
                _log.Error(exc);
            }
        }
    }
}
