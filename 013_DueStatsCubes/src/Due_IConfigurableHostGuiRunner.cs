/*
 * Declares the contract for configuring and opening a grid or chart view over query data. A caller
 * chooses the view and connection kinds, the columns used as dimensions and measures, their
 * layout, chart types and formats, and whether settings are loaded, reset or saved. It then loads
 * the data and shows the view under a named configuration variant.
 */
using System;
using System.Windows.Forms;

namespace Due.Stats.Cubes
{
    /// <summary>
    /// The members take the implicit values 0 and 1 in declaration order.
    /// </summary>
    public enum Due_GuiType
    {
        Grid,
        Chart
    }
    
    public enum Due_ConnectionType
    {
        SqlServer,
        OleDb
    }

    /// <summary>
    /// Extends the variant handler, so one object both configures the view and manages its named
    /// variants.
    /// </summary>
    public interface Due_IConfigurableHostGuiRunner : Due_IConfigurationVariantHandler
    {
        void SetGuiTypeAsInt(int guiType);
        void AddDimensionByColumnName(String dimensionColumnName, String typeName);
        void AddMeasureByColumnName(String measureColumnName, String typeName, String defaultFormat, Boolean visible);        
        void SetConnectionTypeAsInt(Int32 connectionType);
        void SetConnectionString(String connectionString);

        void AddDimensionColumnToColumns(String columnName);
        void AddDimensionColumnToRows(String columnName);

        void EnableLoadSettings(bool enableLoadSettings);
        void ResetSavedSettings(bool resetSavedSettings);
        void EnableSaveSettings(bool enableSaveSettings);

        void SetMeasureChartTypeAsString(String measureColumnName, String chartType);
        void SetDataTableName(String name);
        void SetCurrencyFormatString(String currencyFormatString);

        void SetGuiModeAsModal(Boolean guiModeOpensAsModal);

        void SetQuery(String query);

        void LoadData();

        void Show(String configurationVariantName);

        void SetGuiTitle(String title);
    }
}
