namespace FenbeLix.Properties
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
                    resourceMan = new ResourceManager("FenbeLix.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static CultureInfo Culture { get; set; }

        internal static string MITEBEX_BaseUserControl_AuthorizationException_Title
        {
            get { return ResourceManager.GetString("MITEBEX_BaseUserControl_AuthorizationException_Title", Culture); }
        }

        internal static string MITEBEX_BaseUserControl_AuthorizationExceptionUIMessage
        {
            get { return ResourceManager.GetString("MITEBEX_BaseUserControl_AuthorizationExceptionUIMessage", Culture); }
        }

        internal static string MITEBEX_BaseUserControl_AuthorizationExceptionUIMessageAnonymous
        {
            get { return ResourceManager.GetString("MITEBEX_BaseUserControl_AuthorizationExceptionUIMessageAnonymous", Culture); }
        }

        internal static string MITEBEX_BaseUserControl_UnexpectedError_Title
        {
            get { return ResourceManager.GetString("MITEBEX_BaseUserControl_UnexpectedError_Title", Culture); }
        }

        internal static string MITEBEX_BaseUserControl_UnexpectedErrorUIMessage
        {
            get { return ResourceManager.GetString("MITEBEX_BaseUserControl_UnexpectedErrorUIMessage", Culture); }
        }

        internal static string MITEBEX_BaseUserControl_UnexpectedErrorUIMessageAnonymous
        {
            get { return ResourceManager.GetString("MITEBEX_BaseUserControl_UnexpectedErrorUIMessageAnonymous", Culture); }
        }

        internal static string AuthorizationMappings_AuthorizationActionValues
        {
            get { return ResourceManager.GetString("AuthorizationMappings_AuthorizationActionValues", Culture); }
        }

        internal static string MITEBEX_LoginAndRoles_Roles
        {
            get { return ResourceManager.GetString("MITEBEX_LoginAndRoles_Roles", Culture); }
        }
    }
}
