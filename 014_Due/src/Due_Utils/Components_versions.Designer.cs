using System.Linq;

namespace Due_Utils
{
    #region Contesto
    /// <summary>
    /// Oggetto di contesto per l'accesso ai dati e l'esecuzione di query sul modello di dati ComponentsVersionsModel.Store.
    /// </summary>
    public class ComponentsVersionsEntities : global::System.Data.Objects.ObjectContext
    {
        private static log4net.ILog _log = log4net.LogManager.GetLogger(typeof(ComponentsVersionsEntities));

        #region Costruttori

        /// <summary>
        /// Inizializza un nuovo oggetto ComponentsVersionsEntities usando la stringa di connessione della configurazione dell'applicazione.
        /// </summary>
        public ComponentsVersionsEntities() : base("name=ComponentsVersionsEntities", "ComponentsVersionsEntities")
        {
            this.ContextOptions.LazyLoadingEnabled = true;
        }

        /// <summary>
        /// Inizializza un nuovo oggetto ComponentsVersionsEntities.
        /// </summary>
        public ComponentsVersionsEntities(string connectionString) : base(connectionString, "ComponentsVersionsEntities")
        {
            this.ContextOptions.LazyLoadingEnabled = true;
        }

        /// <summary>
        /// Inizializza un nuovo oggetto ComponentsVersionsEntities.
        /// </summary>
        public ComponentsVersionsEntities(global::System.Data.EntityClient.EntityConnection connection) : base(connection, "ComponentsVersionsEntities")
        {
            this.ContextOptions.LazyLoadingEnabled = true;
        }

        #endregion

        #region 'ObjectSet'

        /// <summary>
        /// Restituisce il valore del set di entità "ComponentsVersions" per l'istanza di ComponentsVersionsEntities corrente.
        /// </summary>
        public global::System.Data.Objects.ObjectSet<ComponentsVersion> ComponentsVersions
        {
            get
            {
                // Restituisce un ObjectSet tipizzato che può essere utilizzato per l'esecuzione di query e a cui è possibile applicare azioni di associazione.
                return _ComponentsVersions  ?? (_ComponentsVersions = CreateObjectSet<ComponentsVersion>("ComponentsVersions"));
            }
        }
        private global::System.Data.Objects.ObjectSet<ComponentsVersion> _ComponentsVersions;
        #endregion

        #region Metodi AddTo

        /// <summary>
        /// Aggiunge un nuovo oggetto al set di entità ComponentsVersions.
        /// </summary>
        public void AddToComponentsVersions(ComponentsVersion componentsVersion)
        {
            base.AddObject("ComponentsVersions", componentsVersion);
        }

        #endregion

        /// <summary>
        /// Verifica se la tabella indicata esiste nello schema specificato.
        /// </summary>
        public bool CheckTableExists(string schemaName, string tableName)
        {
            if (_log.IsDebugEnabled)
            {
                _log.DebugFormat("Checking if {0}.{1} exists...", schemaName, tableName);
            }

            bool exists = ExecuteStoreQuery<int?>(
                "\r\n                         SELECT 1 FROM sys.tables AS T\r\n                         INNER JOIN sys.schemas AS S ON T.schema_id = S.schema_id\r\n                         WHERE S.Name = {0} AND T.Name = {1}",
                schemaName,
                tableName).SingleOrDefault().HasValue;

            if (exists)
            {
                if (_log.IsDebugEnabled)
                {
                    _log.DebugFormat("Table {0}.{1} FOUND", schemaName, tableName);
                }
            }
            else if (_log.IsWarnEnabled)
            {
                _log.WarnFormat("Table {0}.{1} NOT FOUND", schemaName, tableName);
            }

            return exists;
        }
    }
    #endregion

    #region Classi di entità
    /// <summary>
    /// Classe di entità 'ComponentsVersion'.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="ComponentsVersionsModel", Name="ComponentsVersion")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class ComponentsVersion : global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Metodi factory
        /// <summary>
        /// Creare un nuovo oggetto 'ComponentsVersion'.
        /// </summary>
        /// <param name="componentName">Valore iniziale della proprietà ComponentName.</param>
        /// <param name="version">Valore iniziale della proprietà Version.</param>
        public static ComponentsVersion CreateComponentsVersion(global::System.String componentName, global::System.String version)
        {
            return new ComponentsVersion() { ComponentName = componentName, Version = version };
        }
        #endregion
        #region Proprietà primitive
        /// <summary>
        /// Nome del componente.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String ComponentName
        {
            get
            {
                return _ComponentName;
            }
            set
            {
                if (_ComponentName != value)
                {
                    ReportPropertyChanging("ComponentName");
                    _ComponentName = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false);
                    ReportPropertyChanged("ComponentName");
                }
            }
        }
        private global::System.String _ComponentName;

        /// <summary>
        /// Versione del componente.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String Version
        {
            get
            {
                return _Version;
            }
            set
            {
                ReportPropertyChanging("Version");
                _Version = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false);
                ReportPropertyChanged("Version");
            }
        }
        private global::System.String _Version;
        #endregion
    }
    #endregion
}
