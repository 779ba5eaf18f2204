using System;

using System.Runtime.InteropServices;
namespace DueCube
{
    [Guid("10500C87-DBBE-4D54-9059-4EACC118642A")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ICube
    {
        bool setConnectionString(string connectionString);

        //Sets the connection type, given as an integer
        bool SetConnectionType(int ConnectionType);

        //Like SetConnectionType, sets the GuiType
        bool SetGuiType(int GuiType);
        
        //Like SetConnectionType and SetGuiType, sets the currency format associated with the measures 
        bool SetCurrencyFormat(string CurrencyFormat); 

        //Sets the Query
        bool SetQuery(string Query); 

        //Sets the Data Table Name 
        bool SetDataTableName(string DataTableName); 

        //Add a Dimension, by specifing the column which provides the categories
        bool AddDimensionByColumnName(string ColumnName, string TypeName);

        //Like AddDimensionByColumnName, specifies the column from the inport which will provide the measure
        bool AddMeasureByColumnName(string ColumnName, string TypeName, string DefaultFormat, bool Visible);

        //Uses the specified connection string to Load Data
        bool LoadData();

        //Displays the configured user interface according to the specifed Configuration Variant Name
        bool Show(string ConfigurationVariantName);

        string log();
    }
}
