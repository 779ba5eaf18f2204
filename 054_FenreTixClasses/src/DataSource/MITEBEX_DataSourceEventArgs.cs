using FenreTix.Classes.Codes;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DataSource
{
    public class MITEBEX_DataSourceLoadedEventArgs : MITEBEX_ImpersonatedCodeEventArgs
    {
        public MITEBEX_DataSourceLoadedEventArgs(object data, MITEBEX_ICode objectCode, MITEBEX_IIdentityProfile identity)
            : base(data, objectCode, identity) { }
    }

    public class MITEBEX_DataSourceSavingEventArgs : MITEBEX_ImpersonatedCodeEventArgs
    {
        public MITEBEX_DataSourceSavingEventArgs(object data, MITEBEX_ICode objectCode, MITEBEX_IIdentityProfile identity)
            : base(data, objectCode, identity) { }
    }

    public class MITEBEX_DataSourceSavedEventArgs : MITEBEX_ImpersonatedCodeEventArgs
    {
        public MITEBEX_DataSourceSavedEventArgs(object data, MITEBEX_ICode objectCode, MITEBEX_IIdentityProfile identity)
            : base(data, objectCode, identity) { }
    }

    public class MITEBEX_DataSourceExistenceCheckedEventArgs : MITEBEX_ImpersonatedCodeEventArgs
    {
        public MITEBEX_DataSourceExistenceCheckedEventArgs(MITEBEX_ICode objectCode, MITEBEX_IIdentityProfile identity, bool exists)
            : base(exists, objectCode, identity) { }
    }
}
