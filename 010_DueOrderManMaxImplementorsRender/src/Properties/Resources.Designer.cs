namespace RalvaRio.Properties
{
    using System;

    /// <summary>
    /// Strongly-typed access to Resources.resx (embedded as RalvaRio.Properties.Resources.resources).
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        internal Resources()
        {
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("RalvaRio.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }

        internal static System.Drawing.Bitmap ModelImage_LEO
        {
            get
            {
                object obj = ResourceManager.GetObject("ModelImage_LEO", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap ModelImage_LEO2
        {
            get
            {
                object obj = ResourceManager.GetObject("ModelImage_LEO2", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap ModelImage_MAX
        {
            get
            {
                object obj = ResourceManager.GetObject("ModelImage_MAX", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap ModelImage_DON
        {
            get
            {
                object obj = ResourceManager.GetObject("ModelImage_DON", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
    }
}
