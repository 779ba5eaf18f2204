using System;

using Due.Globalization;
using Due.Utils;

namespace Due.Sys
{
    /// <summary>
    /// Classe base per i manager
    /// </summary>
    public interface Due_IBaseManager : Due_INotConfigurableManager, Due_IHasSettingsCollection, Due_IDiagnosable, Due_ILocalizedStringProvider, Due_ISettingsRetriever
    {
        Guid Guid { get; }
        string Key { get; }
    }
}
