/*
 * LINQ to SQL mapping of the two tables of the DUE database that the stock handler reads and fills:
 * dbo.tabGiacenze (stock per warehouse and barcode) and dbo.tabMagazzini (warehouses).
 */
using System;
using System.Data.Linq;
using System.Data.Linq.Mapping;

namespace DataServiceWrapper
{
    [Database(Name = "DUE")]
    public partial class Due_dbDataContext : DataContext
    {
        private static MappingSource mappingSource = new AttributeMappingSource();

        public Due_dbDataContext(string connection)
            : base(connection, mappingSource)
        {
        }

        public Table<tabGiacenze> tabGiacenzes
        {
            get { return this.GetTable<tabGiacenze>(); }
        }

        public Table<tabMagazzini> tabMagazzinis
        {
            get { return this.GetTable<tabMagazzini>(); }
        }
    }

    [Table(Name = "dbo.tabGiacenze")]
    public partial class tabGiacenze
    {
        [Column(DbType = "Int NOT NULL IDENTITY", IsPrimaryKey = true, IsDbGenerated = true, AutoSync = AutoSync.OnInsert)]
        public int IdGiacenza { get; set; }

        [Column(DbType = "Int")]
        public Nullable<int> IdMagazzino { get; set; }

        [Column(DbType = "NVarChar(30)")]
        public string Barcode { get; set; }

        [Column(DbType = "Int")]
        public Nullable<int> IdArticolo { get; set; }

        [Column(DbType = "Float")]
        public Nullable<double> Giacenza { get; set; }

        [Column(DbType = "Float")]
        public Nullable<double> Ordinato { get; set; }

        [Column(DbType = "Float")]
        public Nullable<double> Arrivato { get; set; }

        [Column(DbType = "Float")]
        public Nullable<double> Impegnato { get; set; }

        [Column(DbType = "Float")]
        public Nullable<double> Disponibile { get; set; }

        [Column(DbType = "Float")]
        public Nullable<double> ScortaMinima { get; set; }

        [Column(DbType = "DateTime")]
        public Nullable<DateTime> dataAgg { get; set; }

        [Column(DbType = "NVarChar(255)")]
        public string UtenteUltimoAccesso { get; set; }
    }

    [Table(Name = "dbo.tabMagazzini")]
    public partial class tabMagazzini
    {
        [Column(DbType = "Int NOT NULL", IsPrimaryKey = true)]
        public int IdMagazzino { get; set; }

        [Column(DbType = "NVarChar(50)")]
        public string Magazzino { get; set; }
    }
}

namespace DataServiceWrapper.Util
{
}

namespace DataServiceWrapper.Utils
{
}
