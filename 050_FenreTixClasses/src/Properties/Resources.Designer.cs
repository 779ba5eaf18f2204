namespace TalteLor.Properties
{
    using System.Globalization;
    using System.Resources;

    /// <summary>
    /// Strongly typed access to the strings of Resources.resx.
    /// </summary>
    internal class Resources
    {
        private static ResourceManager resourceMan;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new ResourceManager("TalteLor.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static CultureInfo Culture { get; set; }

        internal static string MITEBEX_IdentityProfile_AnonymousUser
        {
            get { return ResourceManager.GetString("MITEBEX_IdentityProfile_AnonymousUser", Culture); }
        }

        internal static string MITEBEX_ActionDescriptor_UnknownAuthor
        {
            get { return ResourceManager.GetString("MITEBEX_ActionDescriptor_UnknownAuthor", Culture); }
        }
    }
}
