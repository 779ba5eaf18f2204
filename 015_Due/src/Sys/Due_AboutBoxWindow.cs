/*
 * About box: the application's splash image and the description of its assembly.
 */
using System;
using System.Windows.Controls;
using Due.Utils;
using Due.Windows.Wpf;

namespace Due.Sys
{
    public class Due_AboutBoxWindow : Due_BaseWindow
    {
        public Due_AboutBoxWindow(Due_IAssemblyDescriptor descriptor, string splashScreenResource)
        {
            this.Title = "Informazioni";
            this.Width = 500;
            this.Height = 400;

            var panel = new StackPanel();
            if (splashScreenResource.HasContent())
            {
                panel.Children.Add(new Image { Source = Due_WpfImagesUtils.GetNewBitmap(new Uri(splashScreenResource)) });
            }
            panel.Children.Add(new TextBox { Text = descriptor != null ? descriptor.Description : string.Empty, IsReadOnly = true, TextWrapping = System.Windows.TextWrapping.Wrap });
            this.Content = panel;
        }
    }
}
