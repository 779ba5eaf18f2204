/*
 * Shows a caption next to a folder path drawn as a hyperlink, and opens that path when the link is
 * clicked. Caption and FileSystemPath are dependency properties whose CLR setters also copy the
 * value into their labels. DirectoryInfo reads and writes through FileSystemPath. The path label's
 * template puts its content inside a Hyperlink, and that link's Click event bubbles up to the
 * handler on the label.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using Due.Sys;
using log4net;
using System.IO;
using System.Reflection;
using Due.Utils;

namespace Due.Windows.Wpf
{
    /// <summary>
    /// Interaction logic for Due_FileSystemPathExplorer.xaml
    /// </summary>
    public partial class Due_FileSystemPathExplorer : Sys.Due_UserWpfControl
    {
        private static ILog _log = LogManager.GetLogger(
            MethodBase.GetCurrentMethod().DeclaringType);

        public static readonly DependencyProperty FileSystemPathProperty =
                              DependencyProperty.Register("FileSystemPath", typeof(string), typeof(Due_FileSystemPathExplorer), new UIPropertyMetadata(string.Empty, OnFileSystemPathChanged));

        private static void OnFileSystemPathChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((Due_FileSystemPathExplorer)d).FileSystemPathLBL.Content = e.NewValue;
        }

        public string FileSystemPath
        {
            get { return (string)GetValue(FileSystemPathProperty); }
            // The property changed callback updates the label, so a value that arrives through a
            // binding, a style or a direct SetValue is shown as well.
            set { 
                SetValue(FileSystemPathProperty, value);
                this.FileSystemPathLBL.Content = value;
            }
        }

        public DirectoryInfo DirectoryInfo 
        {
            // Builds a new DirectoryInfo on every read. A null or empty path gives null rather
            // than an exception.
            get 
            {
                if (string.IsNullOrEmpty(this.FileSystemPath))
                    return null;

                return new DirectoryInfo(this.FileSystemPath);
            }
            set 
            {
                // Stores FullName, so a relative folder reads back as an absolute path. Null
                // clears the path.
                if (value != null)
                    this.FileSystemPath = value.FullName;
                else
                    this.FileSystemPath = null;
            } 
        }

        public static readonly DependencyProperty CaptionProperty =
                              DependencyProperty.Register("Caption", typeof(string), typeof(Due_FileSystemPathExplorer), new UIPropertyMetadata(string.Empty, OnCaptionChanged));

        private static void OnCaptionChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((Due_FileSystemPathExplorer)d).CaptionLBL.Content = e.NewValue;
        }

        public string Caption 
        {
            get { return (string)GetValue(CaptionProperty); }
            set 
            { 
                SetValue(CaptionProperty, value);
                this.CaptionLBL.Content = value;
            }
        }

        public Due_FileSystemPathExplorer()
        {
            InitializeComponent();
        }
        
        /// <summary>
        /// Any exception thrown while opening the path is only logged and never reaches the user.
        /// </summary>
        private void TextBlock_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Due_FileSystemUtils.ExplorePath(this.FileSystemPath);
            }
            catch (Exception ex)
            {
                _log.Error(ex);
            }            
        }
	}
}
