namespace Due.Utils
{
    /// <summary>
    /// 
    /// Nota: la configurazione home in csharp non è utilizzabile in questo ambito.
    /// Infatti la stringa tipo applicazione nel file wondows o wince DbConnectionStrings non è in alcun modo gestita,
    /// e può assumere qualsiasi valore.
    /// </summary>
    public enum kkTipoSoftware
    {
        kk_Due
      , kk_GammaSprint
      , kk_GammaEnterprise
      , kk_EasyPOS
      , kk_Edison
    };
}
