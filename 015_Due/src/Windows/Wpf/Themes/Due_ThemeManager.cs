/*
 * The application's themes: each theme is a ResourceDictionary (a file path or a pack uri).
 * Setting CurrentTheme replaces the previous theme in the application's merged dictionaries.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;

namespace Due.Windows.Wpf.Themes
{
    public static class Due_ThemeManager
    {
        private static readonly List<string> _supportedThemes = new List<string>();
        private static string _currentTheme;
        private static ResourceDictionary _currentDictionary;

        public static event EventHandler ThemeChanged;

        public static List<string> SupportedThemes
        {
            get { return _supportedThemes; }
        }

        public static string CurrentTheme
        {
            get { return _currentTheme; }
            set
            {
                if (string.Equals(_currentTheme, value))
                {
                    return;
                }

                var resources = Application.Current.Resources.MergedDictionaries;
                if (_currentDictionary != null)
                {
                    resources.Remove(_currentDictionary);
                    _currentDictionary = null;
                }

                if (!string.IsNullOrEmpty(value))
                {
                    _currentDictionary = new ResourceDictionary { Source = new Uri(value, UriKind.RelativeOrAbsolute) };
                    resources.Add(_currentDictionary);
                }

                _currentTheme = value;
                var handler = ThemeChanged;
                if (handler != null)
                {
                    handler(null, EventArgs.Empty);
                }
            }
        }

        public static string GetThemeFriendlyName(string theme)
        {
            return Path.GetFileNameWithoutExtension(theme);
        }

        public static string GetThemeFriendlyDescription(string theme)
        {
            return theme;
        }
    }
}
