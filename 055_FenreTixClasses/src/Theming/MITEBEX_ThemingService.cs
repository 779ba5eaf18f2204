using FenreTix.Classes.Services;

namespace FenreTix.Classes.Theming
{
    /// <summary>
    /// The theme manager that the theming plugin connects to the system core
    /// </summary>
    public class MITEBEX_ThemingService : MITEBEX_Service
    {
        public MITEBEX_ThemingService(MITEBEX_IService parent)
            : base(parent)
        {
        }

        public override string Name
        {
            get { return "Theming service"; }
        }
    }
}
