/*
 * Shows a list of items as checkboxes and keeps a caller-owned SelectedItems list in step with
 * what is checked. Checking or unchecking a box runs MyCheckBox_Checked. It reads the data item
 * from the box's Tag and derives an identifier: the item itself when DisplayPropertyPath is ".",
 * otherwise the value of that public property. It then adds or removes the matching entry in
 * SelectedItems. When SelectedItems raises CollectionChanged, every checkbox in the host's visual
 * tree refreshes its IsChecked multibinding, so the boxes follow changes made elsewhere.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Media;
using System.Collections.Specialized;
using log4net;
using Due.Sys;
using System.Reflection;


namespace Due.Windows.Wpf
{
    /// <summary>
    /// Interaction logic for Due_CheckBoxList.xaml
    /// </summary>
    public partial class Due_CheckBoxList : UserControl
    {
		private static ILog _log = LogManager.GetLogger(
		  MethodBase.GetCurrentMethod().DeclaringType);

        /// <summary>
        /// Resolved once, from the type of the first item handled, and then reused both for later
        /// items and for the entries inside SelectedItems. All of them must therefore share that
        /// property. The property is looked up again when DisplayPropertyPath changes.
        /// </summary>
        private PropertyInfo DisplayPropertyPathPropertyInfo;
        
        /// <summary>
        /// The change callback does nothing. The host ItemsControl receives the items through its
        /// ElementName binding to this property.
        /// </summary>
        public static readonly DependencyProperty ItemsSourceProperty =
            DependencyProperty.Register("ItemsSource", typeof(object), typeof(Due_CheckBoxList),
                                        new UIPropertyMetadata(null,
                                         new PropertyChangedCallback
                                         (
                                             (sender, args) =>
                                             {
                                             }
                                             )));

        public static readonly DependencyProperty SelectedItemsProperty =
                              DependencyProperty.Register("SelectedItems", typeof(System.Collections.IList),
                                                          typeof(Due_CheckBoxList),
                                                          new UIPropertyMetadata(null, new PropertyChangedCallback(Due_CheckBoxList.SelectedChanged)));

        /// <summary>
        /// </summary>
        /// <param name="obj"></param>
        /// <param name="args"></param>
        private static void SelectedChanged(DependencyObject obj, DependencyPropertyChangedEventArgs args)
        {
            // Only a new value that implements INotifyCollectionChanged gets a handler. A plain
            // IList is still updated when boxes are clicked, but the boxes will not refresh when
            // that list changes elsewhere. Replacing the collection detaches the handler from the
            // old one.
            Due_CheckBoxList cb = (Due_CheckBoxList)obj;
            INotifyCollectionChanged oldCollection = args.OldValue as INotifyCollectionChanged;
            if (oldCollection != null)
            {
                oldCollection.CollectionChanged -= cb.OnSelectedItemsCollectionChanged;
            }
            INotifyCollectionChanged newCollection = args.NewValue as INotifyCollectionChanged;
            if (newCollection != null)
            {
                newCollection.CollectionChanged -= cb.OnSelectedItemsCollectionChanged;
                newCollection.CollectionChanged += cb.OnSelectedItemsCollectionChanged;
            }
        }

        private void OnSelectedItemsCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            //non viene scatenato nessun cambiamento per cui CheckBox non viene notificato dei cambiamenti
            //Quindi bisogna notificarlo a mano
            RebindAllCheckbox(host);
        }

        /// <summary>
        /// </summary>
        /// <param name="de"></param>
        private static void RebindAllCheckbox(DependencyObject de)
        {
            // Walks the whole visual tree under the host depth-first. It also recurses into each
            // CheckBox, so boxes nested inside templates are reached too.
            for (int i = 0; i < VisualTreeHelper.GetChildrenCount(de); i++)
            {
                DependencyObject childDe = VisualTreeHelper.GetChild(de, i);
                if(childDe is CheckBox)
                {
					CheckBox checkbox = (CheckBox)childDe;
                    // Only an IsChecked value produced by a MultiBinding is refreshed.
                    // UpdateTarget re-reads its sources against the current SelectedItems. Boxes
                    // with a plain binding, or with no binding, are skipped.
                    MultiBindingExpression multibindingexpression =
                                BindingOperations.
                                        GetMultiBindingExpression(checkbox,
                                                                  ToggleButton.IsCheckedProperty);
                    if (multibindingexpression != null)
                    {
                        multibindingexpression.UpdateTarget();
                        
                    }
                }

                RebindAllCheckbox(childDe);
            }
        }

        public Due_CheckBoxList()
        {
            InitializeComponent();
            Loaded += (s, e) =>
            {
                INotifyCollectionChanged collection = SelectedItems as INotifyCollectionChanged;
                if (collection != null)
                {
                    collection.CollectionChanged -= OnSelectedItemsCollectionChanged;
                    collection.CollectionChanged += OnSelectedItemsCollectionChanged;
                    RebindAllCheckbox(host);
                }
            };
            Unloaded += (s, e) =>
            {
                INotifyCollectionChanged collection = SelectedItems as INotifyCollectionChanged;
                if (collection != null)
                {
                    collection.CollectionChanged -= OnSelectedItemsCollectionChanged;
                }
            };
        }
        
        public object ItemsSource
        {
            get { return GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }


        public IList SelectedItems
        {
            get { return (System.Collections.IList)GetValue(SelectedItemsProperty); }
            set { SetValue(SelectedItemsProperty, value); }
        }

        /// <summary>
        /// Handles both checking and unchecking, choosing the branch from IsChecked. It does
        /// nothing while SelectedItems is null. The sender must be a Due_CheckBox whose Tag holds
        /// the data item, or the cast fails into the catch below.
        /// </summary>
        private void MyCheckBox_Checked(object sender, RoutedEventArgs e)
        {
		  try
	      {
                if (SelectedItems == null) return; 

                Due_CheckBox chk = (Due_CheckBox)sender;

                object item = chk.Tag;

                // When the path is ".", this lookup finds no property. That is harmless, because
                // the "." branch never uses the cached value.
                if(DisplayPropertyPathPropertyInfo==null || DisplayPropertyPathPropertyInfo.Name != DisplayPropertyPath)
                    DisplayPropertyPathPropertyInfo =
                        item.GetType().GetProperty(DisplayPropertyPath,BindingFlags.Public | BindingFlags.Instance );

                object itemIdentifier;
                // Example: with path "Id", an item whose Id is 7 gets identifier 7. Any entry in
                // SelectedItems whose Id equals 7 then counts as the same item, even when it is a
                // different object.
                if (this.DisplayPropertyPath == ".")
                    itemIdentifier = item;
                else
                {
                    if (DisplayPropertyPathPropertyInfo == null)
                    {
                        _log.ErrorFormat("Cannot find DisplayPropertyPathPropertyInfo with DisplayPropertyPath='{0}'", this.DisplayPropertyPath);
                        return;
                    }
                    //Recupero item per itemidentifier
                    object itObj = DisplayPropertyPathPropertyInfo.
                                       GetValue(item, null);
                    itemIdentifier = itObj;
                }

                // The item is added only when no entry with an equal identifier exists, so
                // checking twice never adds a duplicate. The object added is the Tag item itself.
                if (chk.IsChecked == true)
                {
                    //controllo se l'oggetto è già presente
                    object obj =
                        this.SelectedItems.Cast<object>().
                            Where(k =>
                                  object.Equals(itemIdentifier, this.DisplayPropertyPath == "."
                                                            ? k
                                                            : DisplayPropertyPathPropertyInfo.
                                                                  GetValue(k, null))).FirstOrDefault();
                    //Se non lo trovo lo aggiungo
                    if (obj == null)
                    {
                        SelectedItems.Add(item);
                    }
                }
                else
                {
                    // Removes the first matching entry found in SelectedItems, not the Tag object.
                    // A copy with an equal identifier is therefore what gets removed.
                    object obj =
                        this.SelectedItems.Cast<object>().
                            Where(k =>
                                  object.Equals(itemIdentifier, this.DisplayPropertyPath == "."
                                                            ? k
                                                            : DisplayPropertyPathPropertyInfo.
                                                                  GetValue(k, null))).FirstOrDefault();
                    //Se lo trovo lo rimuovo
                    if (obj != null)
                    {
                        SelectedItems.Remove(obj);
                    }
                }   

           }
           catch(Exception ex)
           {
              // Any failure is passed to Due_ErrorWindow.ShowError instead of propagating out of
              // the event handler. An example is a fixed-size SelectedItems throwing on Add.
              Due_ErrorWindow frm= new Due_ErrorWindow();
              frm.ShowError("Errore","Unable to select a checkbox","An unexpected error occurred in MyCheckBox_Checked",ex);
           }
        }
  
        /// <summary>
        /// DisplayPropertyPath must be "." or the name of a public instance property of the items.
        /// If no such property is found, the handler logs the path and returns without touching
        /// SelectedItems.
        /// </summary>
        public static readonly DependencyProperty DisplayPropertyPathProperty =
            DependencyProperty.Register("DisplayPropertyPath", typeof(string), typeof(Due_CheckBoxList),
                                        new UIPropertyMetadata("", new PropertyChangedCallback(
                                                                       (sender, args) =>
                                                                       {
                                                                       })));

        public string DisplayPropertyPath
        {
            get { return (string)GetValue(DisplayPropertyPathProperty); }
            set
            {
                SetValue(DisplayPropertyPathProperty, value);
            }
        }
    }
}
