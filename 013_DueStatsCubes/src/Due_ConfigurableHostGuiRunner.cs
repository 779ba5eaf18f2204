/*
 * Builds an OLAP cube from the result of one SQL Server or OleDb query and shows it in a grid or
 * chart window, saving and restoring the window layout per named configuration variant. Callers
 * first set the connection, query, table name and GUI type, declare dimension and measure columns,
 * then call LoadData and Show. LoadData reads the query into a single-table DataSet, fills in
 * missing column types and adds date sub-hierarchies before activating the cube. Layout files sit
 * next to the assembly, named from a hash of the cube's shape plus the variant name. They are
 * loaded on Show, saved when the window closes, and listed, added, deleted or switched through the
 * variant-handler methods.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Due.Data;
using RadarSoft.CommonChart;
using RadarSoft.WinForms;
using RadarSoft.WinForms.Desktop;
using RadarSoft.WinForms.GridChart;
using FenreTix.Classes.Utils;
using System.IO;
using Due.Utils;

namespace Due.Stats.Cubes
{
    /// <summary>
    /// Holds the configuration state that every later step reads; the window and cube are created
    /// lazily on first access and reused for the whole lifetime of the runner.
    /// </summary>
    public class Due_ConfigurableHostGuiRunner : Due_IConfigurableHostGuiRunner, Due_IConfigurationVariantHandler
    {
        /// <summary>
        /// Variant key used for any null or blank variant name; it is always added to the list of
        /// available variants even when no file exists for it.
        /// </summary>
        public const string DEFAULT_CONFIGURATION_NAME_HASH = "DEFAULT";

        #region Constructor
        public Due_ConfigurableHostGuiRunner()
        {
        }
        #endregion

        #region Members

        /// <summary>
        /// Created by GuiWindow on first access and kept afterwards; a non-modal window is hidden
        /// rather than closed, so this instance stays usable.
        /// </summary>
        Due_ConfigurableCubeHostWindow _lazyGui;
        /// <summary>
        /// Name given to the loaded table, the default dimension and table position, and the
        /// DataTable of every measure and hierarchy added later.
        /// </summary>
        string _dataTableName = "Dimensioni";
        string _connectionString;
        string _query;
        Due_ConnectionType _connectionType;
        Due_GuiType _guiType;
        /// <summary>
        /// Together with _enableSaveSettings and _resetSavedSettings, decides whether Show deletes
        /// and reloads layout files and whether closing the window writes them.
        /// </summary>
        bool _enableLoadSettings = true;
        bool _enableSaveSettings = true;
        bool _resetSavedSettings = false;

        #endregion

        #region Gui
        public Due_ConfigurableCubeHostWindow GuiWindow
        {
            get
            {
                // Event handlers are attached only here, so each is subscribed exactly once for
                // the single window instance.
                if (_lazyGui == null)
                {
                    _lazyGui = new Due_ConfigurableCubeHostWindow(this);
                    _lazyGui.FormClosed += new FormClosedEventHandler(Gui_FormClosed);
                    _lazyGui.FormClosing += new FormClosingEventHandler(Gui_FormClosing);
                }
                return _lazyGui;
            }
        }

        public bool GuiOpensAsModal { get; set; }
        #endregion

        #region Cube
        /// <summary>
        /// Seeds an empty cube with one table position and one dimension, both named after
        /// _dataTableName at the time of first access; a later SetDataTableName does not rename
        /// them, so the table name must be set before anything touches Cube, Measures, Hierarchies
        /// or Dimension.
        /// </summary>
        public TOLAPCube Cube
        {
            get
            {
                TOLAPCube cube = GuiWindow.ConfigurableCubeHost.Cube;
                if (cube.CubeTablePositions.Count == 0)
                {
                    TCubeTablePosition tPos0 = new TCubeTablePosition();
                    tPos0.Name = this._dataTableName;
                    tPos0.Position = new System.Drawing.Point(0, 0);
                    cube.CubeTablePositions.Add(tPos0);
                }

                if (cube.Dimensions.Count == 0)
                {
                    TCubeDimension cd = new TCubeDimension();
                    cd.Description = this._dataTableName;
                    cd.DisplayName = this._dataTableName;
                    cd.UniqueName = this._dataTableName;

                    cube.Dimensions.Add(cd);
                }
                return cube;
            }
        }

        public TCubeDimension Dimension
        {
            get
            {
                // Index 0 exists because the Cube getter adds a dimension whenever the list is
                // empty.
                return Cube.Dimensions[0];
            }
        }
        public TCubeHierarchies Hierarchies
        {
            get
            {
                return Dimension.Hierarchies;
            }
        }

        public TCubeMeasures Measures
        {
            get
            {
                return Cube.Measures;
            }
        }
        #endregion

        #region Enable Load/Save Settings
        public void EnableLoadSettings(bool enableLoadSettings)
        {
            this._enableLoadSettings = enableLoadSettings;
        }

        public void ResetSavedSettings(bool resetSavedSettings)
        {
            this._resetSavedSettings = resetSavedSettings;
        }

        public void EnableSaveSettings(bool enableSaveSettings)
        {
            this._enableSaveSettings = enableSaveSettings;
        }
        #endregion

        #region Connection and Query data
        public void SetConnectionString(string connectionString)
        {
            if (!MITEBEX_Utils.HasReadableContent(connectionString))
                throw new MITEBEX_ArgumentException(239593465346456, "Cannot set a null or empty value for the connection string");
            this._connectionString = connectionString;
        }

        public void SetConnectionTypeAsInt(int connectionType)
        {
            // Enum.Parse of a numeric string returns that value even when no enum member has it,
            // so an undefined number passes here and is stored; GetDataSet later rejects it as an
            // unsupported connection type.
            object tmp = Enum.Parse(typeof(Due_ConnectionType), connectionType.ToString());
            if (tmp == null)
                throw new MITEBEX_ArgumentException(23239332932225, "Invalid GUI type");
            Due_ConnectionType ctype = (Due_ConnectionType)connectionType;
            this.SetConnectionType(ctype);
        }

        public void SetConnectionType(Due_ConnectionType connectionType)
        {
            this._connectionType = connectionType;
        }

        public void SetDataTableName(string name)
        {
            if (!MITEBEX_Utils.HasReadableContent(name))
                throw new MITEBEX_ArgumentException(343463462359900, "Cannot set a null or empty value for the data table name");
            this._dataTableName = name;
        }

        public void SetQuery(string query)
        {
            if (!MITEBEX_Utils.HasReadableContent(query))
                throw new MITEBEX_ArgumentException(323452365823424, "Cannot set a null or empty value for the query");
            this._query = query;
        }

        public void SetGuiTypeAsInt(int guiType)
        {
            // Parsing a digit string accepts any integer, so undefined values get through here;
            // SetGuiType then throws for anything other than Grid or Chart.
            object tmp = Enum.Parse(typeof(Due_GuiType), guiType.ToString());
            if (tmp == null)
                throw new MITEBEX_ArgumentException(23239332935235, "Invalid GUI type");
            Due_GuiType gtype = (Due_GuiType) tmp;
            this.SetGuiType(gtype);
        }

        /// <summary>
        /// Switches the host control immediately, which also creates the window if needed; Gui,
        /// SetCurrencyFormatString and the load and save methods all act on whichever control this
        /// choice selects.
        /// </summary>
        public void SetGuiType(Due_GuiType guiType)
        {
            this._guiType = guiType;
            if (this._guiType == Due_GuiType.Grid)
            {
                this.GuiWindow.ConfigurableCubeHost.UseGrid();
            }
            else if (this._guiType == Due_GuiType.Chart)
            {
                this.GuiWindow.ConfigurableCubeHost.UseChart();
            }
            else
            {
                throw new MITEBEX_InvalidOperationException(239934653465, "Unsupported gui type " + this._guiType);
            }
        }

        /// <summary>
        /// Applies only to the control selected by the current GUI type, so it must follow
        /// SetGuiType; switching type afterwards leaves the format on the other control.
        /// </summary>
        public void SetCurrencyFormatString(string currencyFormatString)
        {
            this.Gui.CurrencyFormatString = currencyFormatString;
        }

        /// <summary>
        /// Resolves the active control from _guiType on every call; any value other than Grid or
        /// Chart makes every member that uses Gui throw.
        /// </summary>
        public TOLAPControlGeneral Gui
        {
            get
            {
                if (this._guiType == Due_GuiType.Grid)
                {
                    return this.GuiWindow.ConfigurableCubeHost.Grid;
                }
                else if (this._guiType == Due_GuiType.Chart)
                {
                    return this.GuiWindow.ConfigurableCubeHost.Chart;
                }
                else
                {
                    throw new MITEBEX_InvalidOperationException(230934965469043, "Unsupported gui type " + this._guiType);
                }
            }
        }

        /// <summary>
        /// Only declares the measure; its field type may stay unset here and is then filled from
        /// the query column by SetColumnsType during LoadData.
        /// </summary>
        public void AddMeasureByColumnName(string measureColumnName, string typeName, string defaultFormat, bool visible)
        {
            if (!MITEBEX_Utils.HasReadableContent(measureColumnName))
                throw new MITEBEX_ArgumentException(323433365856735, "Cannot set a null or empty name for the measure column");

            TCubeMeasure measure = new TCubeMeasure();
            measure.DataTable = _dataTableName;
            // The column name doubles as UniqueName and SourceField, so it must match the query's
            // column name (compared case-insensitively in SetColumnsType).
            measure.DisplayName = Due_StringUtils.FromCamelCasingToPhrase(measureColumnName);
            measure.SourceField = measureColumnName;
            if (MITEBEX_Utils.HasReadableContent(typeName))
            {
                // The one-argument Type.GetType returns null for a name it cannot resolve, leaving
                // the type to be taken from the data column later.
                measure.SourceFieldType = Type.GetType(typeName);
            }
            measure.UniqueName = measureColumnName;
            if (MITEBEX_Utils.HasReadableContent(defaultFormat))
            {
                measure.DefaultFormat = defaultFormat;
            }
            else
            {
                // Used when no format is given, so every measure ends up with a non-empty
                // DefaultFormat.
                measure.DefaultFormat = "Standard";
            }
            measure.Visible = visible;
            this.Measures.Add(measure);
        }

        /// <summary>
        /// The same column serves as display and ID field, so members are grouped by their literal
        /// values; a blank typeName leaves both field types null until LoadData fills them from the
        /// data.
        /// </summary>
        public void AddDimensionByColumnName(string dimensionColumnName, string typeName)
        {
            if (!MITEBEX_Utils.HasReadableContent(dimensionColumnName))
                throw new MITEBEX_ArgumentException(234234553443112, "Cannot set a null or empty name for the dimension column");

            TCubeHierarchy hierarchy = new TCubeHierarchy();
            hierarchy.DataTable = _dataTableName;
            hierarchy.DiscretizationBucketFormat = "%{First} - %{Last}";
            // Categorical discretization keeps each distinct value as its own member; the bucket
            // format is also copied to any date sub-hierarchies that SetColumnsType adds.
            hierarchy.DiscretizationMethod = TDiscretizationMethod.Categorical;
            hierarchy.DisplayField = dimensionColumnName;
            if (MITEBEX_Utils.HasReadableContent(typeName))
            {
                hierarchy.DisplayFieldType = Type.GetType(typeName);
            }
            hierarchy.DisplayName = Due_StringUtils.FromCamelCasingToPhrase(dimensionColumnName);
            hierarchy.IDField = dimensionColumnName;
            if (MITEBEX_Utils.HasReadableContent(typeName))
            {
                hierarchy.IDFieldType = Type.GetType(typeName);
            }
            hierarchy.Origin = THierarchyOrigin.TableField;
            hierarchy.ParentFieldType = null;
            hierarchy.TotalCaption = "Totale";
            hierarchy.UniqueName = dimensionColumnName;
            hierarchy.UnknownMemberName = "Sconosciuto";
            hierarchy.Visible = true;

            // Added to the dimension's hierarchy list, so its DisplayField also enters
            // GetConfigurationHash and changes the layout file names.
            this.Hierarchies.Add(hierarchy);
        }

        public void AddDimensionColumnToColumns(string columnName)
        {
            // Looks the name up in the control's own dimensions rather than the cube definition
            // and throws when nothing matches; PivotingLast appends it after any hierarchies
            // already placed in that area.
            THierarchy th = this.Gui.Dimensions.FindHierarchy(columnName);
            if (th == null)
                throw new MITEBEX_ArgumentException(349450702321329, "Cannot add the column '"+columnName+"' to columns, because it was not found into the cube");
            this.Gui.PivotingLast(th, TLayoutArea.Columns);
        }

        public void AddDimensionColumnToRows(string columnName)
        {
            // Same lookup as for columns; the only difference is the target layout area.
            THierarchy th = this.Gui.Dimensions.FindHierarchy(columnName);
            if (th == null)
                throw new MITEBEX_ArgumentException(349450702222344, "Cannot add the column '" + columnName + "' to rows, because it was not found into the cube");
            this.Gui.PivotingLast(th, TLayoutArea.Rows);
        }

        /// <summary>
        /// Order matters: the types are fixed up before the table is renamed and attached, and
        /// Active is set last so the cube is built with the final hierarchy and measure settings.
        /// </summary>
        public void LoadData()
        {
            DataSet ds = GetDataSet();
            SetColumnsType(ds);
            // Renaming the single table to _dataTableName makes it match the DataTable set on
            // every measure and hierarchy, whatever name the reader conversion produced.
            ds.Tables[0].TableName = _dataTableName;
            this.Cube.DataSet = ds;
            this.Cube.Active = true;
        }
        #endregion

        #region Show
        /// <summary>
        /// Checks only that the stored settings are non-blank and does not fetch data; LoadData is
        /// a separate call. The variant name picks which layout files are used, and blank means the
        /// DEFAULT files.
        /// </summary>
        public void Show(string configurationVariantName)
        {
            if (!MITEBEX_Utils.HasReadableContent(_query))
                throw new MITEBEX_InvalidOperationException(349854694576354, "Cannot show without a valid query");
            if (!MITEBEX_Utils.HasReadableContent(_dataTableName))
                throw new MITEBEX_InvalidOperationException(34929239434442, "Cannot show without a valid data table name");
            if (!MITEBEX_Utils.HasReadableContent(_connectionString))
                throw new MITEBEX_InvalidOperationException(1212099345334, "Cannot show without a valid connection string");

            // Reset runs before load, so with both enabled the files are deleted and the loads
            // then find nothing, leaving the default layout.
            if (this._resetSavedSettings)
            {
                ResetSavedDockState(configurationVariantName);
                ResetSavedGridState(configurationVariantName);
            }
            if (_enableLoadSettings)
            {
                LoadDockState(configurationVariantName);
                LoadGridState(configurationVariantName);
            }

            this.GuiWindow.CurrentConfigurationVariantName = configurationVariantName;
            // The window receives the variant keys found on disk, which always include DEFAULT.
            this.GuiWindow.LoadConfigurationVariantNames(GetConfigurationVariantsNames());

            if (this.GuiOpensAsModal)
            {
                // ShowDialog blocks until the window is closed; Show returns at once and the
                // window is hidden instead of disposed when the user closes it.
                GuiWindow.ShowDialog();
            }
            else
            {
                GuiWindow.Show();
            }
        }

        private void LoadGridState(string configurationVariantName)
        {
            String path = GetGridStateConfigurationFilePath(configurationVariantName);
            // A missing file is skipped silently, which is the normal case for a variant that has
            // never been saved.
            if (File.Exists(path))
            {
                Gui.Load(path);
            }
        }

        private void LoadDockState(string configurationVariantName)
        {
            String path = GetDockStateConfigurationFilePath(configurationVariantName);
            if (File.Exists(path))
            {
                Gui.LoadDockFrom(path);
            }
        }

        private void ResetSavedGridState(string configurationVariantName)
        {
            String path = GetGridStateConfigurationFilePath(configurationVariantName);
            // File.Delete does not throw when the file does not exist, so resetting a variant with
            // no saved layout is harmless.
            File.Delete(path);
        }

        private void ResetSavedDockState(string configurationVariantName)
        {
            String path = GetDockStateConfigurationFilePath(configurationVariantName);
            File.Delete(path);
        }

        private void Gui_FormClosing(object sender, FormClosingEventArgs e)
        {
            // For a non-modal window a user close is turned into a hide, so the lazily created
            // window survives for the next Show; the closed handler is then called by hand because
            // FormClosed will not fire after cancelling.
            if (!this.GuiOpensAsModal && !e.Cancel && e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
                ((Form)sender).Hide();
                Gui_FormClosed(sender, new FormClosedEventArgs(e.CloseReason));
            }
        }

        /// <summary>
        /// Saves under the variant currently selected in the window, which may differ from the one
        /// passed to Show if the user switched variants.
        /// </summary>
        private void Gui_FormClosed(object sender, FormClosedEventArgs e)
        {
            if (_enableSaveSettings)
            {
                string configurationVariantName = ((Due_ConfigurableCubeHostWindow)sender).CurrentConfigurationVariantName;
                SaveDockState(configurationVariantName);
                SaveGridState(configurationVariantName);
            }
        }

        private void SaveGridState(string configurationVariantName)
        {
            String path = GetGridStateConfigurationFilePath(configurationVariantName);

            // FileMode.Create truncates an existing file, so each save replaces the previous grid
            // state completely.
            using (FileStream fs = new FileStream(path, FileMode.Create))
            {
                Gui.SaveUncompressed(fs, TStreamContent.All);
            }
        }

        private void SaveDockState(string configurationVariantName)
        {
            String path = GetDockStateConfigurationFilePath(configurationVariantName);

            Gui.SaveAsXml(path);
        }

        /// <summary>
        /// Builds "&lt;assembly folder&gt;\&lt;configuration hash&gt;_&lt;variant
        /// key&gt;.DueStatsDockState"; for example, hash 12345 and a blank variant name give
        /// 12345_DEFAULT.DueStatsDockState.
        /// </summary>
        private string GetDockStateConfigurationFilePath(string configurationVariantName)
        {
            int configurationHash = GetConfigurationHash();
            string configurationVariantHash = GetConfigurationVariantHashByName(configurationVariantName);

            String directory = new FileInfo(this.GetType().Assembly.Location).Directory.FullName;
            // The backslash separator is hard-coded, and the file lives beside the assembly rather
            // than in a per-user folder.
            return String.Format("{0}\\{1}_{2}.DueStatsDockState", directory, configurationHash, configurationVariantHash);
        }

        /// <summary>
        /// Same naming scheme as the dock state file but with the .DueStatsGridState extension, so
        /// both files of a variant share one prefix.
        /// </summary>
        private string GetGridStateConfigurationFilePath(string configurationVariantName)
        {
            int configurationHash = GetConfigurationHash();
            string configurationVariantHash = GetConfigurationVariantHashByName(configurationVariantName);

            String directory = new FileInfo(this.GetType().Assembly.Location).Directory.FullName;
            return String.Format("{0}\\{1}_{2}.DueStatsGridState", directory, configurationHash, configurationVariantHash);
        }
        #endregion

        #region SetColumnType
        /// <summary>
        /// Expects exactly one table and walks its columns, first looking for a hierarchy whose
        /// DisplayField matches the column name case-insensitively and otherwise for a measure
        /// whose SourceField matches; columns matching neither are ignored.
        /// </summary>
        private void SetColumnsType(DataSet ds)
        {
            if (ds == null)
                throw new MITEBEX_ArgumentNullException(34943975346222, "ds", "Cannot set columns type using a null dataset");
            if (ds.Tables == null)
                throw new MITEBEX_ArgumentException(34333397534234, "Cannot use a dataset with a null tables list", "ds");
            if (ds.Tables.Count != 1)
                throw new MITEBEX_ArgumentException(1123412446745, "Cannot use a dataset with " + ds.Tables.Count + " tables", "ds");
                        
            foreach (DataColumn dc in ds.Tables[0].Columns)
            {
                TCubeHierarchies h = this.Hierarchies;
                // The first match wins; date sub-hierarchies share their parent's DisplayField but
                // are added after it, so the parent is always found first.
                TCubeHierarchy hc = h.Where(hhh => hhh.DisplayField.Equals(dc.ColumnName, StringComparison.InvariantCultureIgnoreCase))
                                      .FirstOrDefault();
                if (hc != null)
                {
                    // A missing or string type is replaced by the column's real type, while any
                    // other declared type is kept even if it differs from the data.
                    if (hc.DisplayFieldType == null || hc.DisplayFieldType == typeof(string))
                    {
                        if (hc.DisplayFieldType != dc.DataType)
                        {
                            hc.DisplayFieldType = dc.DataType;
                        }
                    }
                    if (hc.IDFieldType == null || hc.IDFieldType == typeof(string))
                    {
                        if (hc.IDFieldType != dc.DataType)
                        {
                            hc.IDFieldType = dc.DataType;
                        }
                    }
                    // A DateTime column spawns seven derived hierarchies from Year down to Minute;
                    // all are added to the cube, but Quarter and Minute are not attached as
                    // children of the date hierarchy.
                    if (dc.DataType == typeof(System.DateTime))
                    {
                        hc.DiscretizationMethod = TDiscretizationMethod.Categorical;
                        hc.TypeOfMembers = THierarchyDataType.Categorical;
                        AddDateTimeHierarchy(hc, TBIMembersType.Year, hc.DisplayName + " - Anno", true);
                        AddDateTimeHierarchy(hc, TBIMembersType.Quarter, hc.DisplayName + " - Trimestre", false);
                        AddDateTimeHierarchy(hc, TBIMembersType.Month, hc.DisplayName + " - Mese", true);
                        AddDateTimeHierarchy(hc, TBIMembersType.Week, hc.DisplayName + " - Settimana dell'anno", true);
                        AddDateTimeHierarchy(hc, TBIMembersType.Day, hc.DisplayName + " - Giorno", true);
                        AddDateTimeHierarchy(hc, TBIMembersType.Hour, hc.DisplayName + " - hh", true);
                        AddDateTimeHierarchy(hc, TBIMembersType.Minute, hc.DisplayName + " - mm", false);
                    }
                    // Only these five numeric types are marked Numeric; other numeric types such
                    // as short or byte keep their earlier member type.
                    if (dc.DataType == typeof(int) || dc.DataType == typeof(long) || dc.DataType == typeof(float)
                        || dc.DataType == typeof(double) || dc.DataType == typeof(decimal))
                    {
                        hc.TypeOfMembers = THierarchyDataType.Numeric;
                    }
                }
                else
                {
                    TCubeMeasures m = this.Measures;
                    TCubeMeasure mc = m.Where(mmm => mmm.SourceField.Equals(dc.ColumnName, StringComparison.InvariantCultureIgnoreCase))
                                       .FirstOrDefault();
                    if (mc != null)
                    {
                        // Unlike hierarchies, a measure keeps any declared type, including string,
                        // and only a missing type is filled from the column.
                        if (mc.SourceFieldType == null)
                        {
                            mc.SourceFieldType = dc.DataType;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The child reads the same table field as the parent but groups it by the requested date
        /// part; it gets a fresh GUID as UniqueName, so repeated calls never collide on names.
        /// </summary>
        private void AddDateTimeHierarchy(TCubeHierarchy parent, TBIMembersType memberType, string displayName, bool addToParent)
        {
            TCubeHierarchy child = new TCubeHierarchy();
            child.BIMembersType = memberType;
            child.CalculatedByRows = true;
            child.DataTable = parent.DataTable;
            child.DiscretizationBucketFormat = parent.DiscretizationBucketFormat;
            child.DiscretizationMethod = TDiscretizationMethod.Categorical;
            child.DisplayField = parent.DisplayField;
            // The display type is fixed to string and the ID type left null, since members are the
            // formatted date part rather than the raw DateTime.
            child.DisplayFieldType = typeof(string);
            child.DisplayName = displayName;
            child.IDField = parent.IDField;
            child.IDFieldType = null;
            child.Origin = THierarchyOrigin.TableField;
            child.ParentFieldType = null;
            child.TotalCaption = "Totale";
            child.TypeOfMembers = THierarchyDataType.Categorical;
            child.UniqueName = Guid.NewGuid().ToString();
            child.UnknownMemberName = "Sconosciuto";

            // Switching the parent's origin marks it as a collection of the derived hierarchies
            // instead of a plain table field.
            parent.Origin = THierarchyOrigin.Collection;
            if (addToParent)
                parent.ChildrenList.Add(child);
            // Every child goes into the hierarchy list even when addToParent is false, so those
            // children remain usable on their own.
            Hierarchies.Add(child);
        }
        #endregion

        /// <summary>
        /// Concatenates table name, GUI type, connection type, the distinct hierarchy display
        /// fields and the distinct measure display names in insertion order. For example
        /// "Dimensioni", Grid, SqlServer, dimension "Data" and measure "Importo" give
        /// "DimensioniGridSqlServerDataImporto". Distinct keeps the hash unchanged when date
        /// sub-hierarchies are added, since they repeat their parent's field.
        /// </summary>
        public int GetConfigurationHash()
        {
            StringBuilder sb = new StringBuilder();
            sb.Append(this._dataTableName);
            sb.Append(this._guiType);
            sb.Append(this._connectionType);
            List<string> displayFields = Hierarchies.Select(h => h.DisplayField).Distinct().ToList();
            foreach (string df in displayFields)
            {
                sb.Append(df);
            }
            List<string> measureNames = Measures.Select(m => m.DisplayName).Distinct().ToList();
            foreach (string mn in measureNames)
            {
                sb.Append(mn);
            }
            // Math.Abs keeps the hash non-negative so it contains no minus sign in file names.
            return Math.Abs(sb.ToString().GetHashCode());
        }

        #region GetDataSet
        /// <summary>
        /// Runs the stored query once through the provider chosen by the connection type and
        /// converts the reader into a DataSet; connection, command and reader are disposed before
        /// returning.
        /// </summary>
        private DataSet GetDataSet()
        {
            DataSet ds;
            switch (this._connectionType)
            {
                case Due_ConnectionType.SqlServer:
                    using (System.Data.SqlClient.SqlConnection sc = new System.Data.SqlClient.SqlConnection(this._connectionString))
                    {
                        sc.Open();
                        using (System.Data.SqlClient.SqlCommand com = new System.Data.SqlClient.SqlCommand(this._query, sc))
                        {
                            using (System.Data.SqlClient.SqlDataReader dr = com.ExecuteReader())
                            {
                                ds = Due_DataSetUtils.ToDataSet(dr);
                            }
                        }
                    }
                    break;

                case Due_ConnectionType.OleDb:
                    using (System.Data.OleDb.OleDbConnection oc = new System.Data.OleDb.OleDbConnection(this._connectionString))
                    {
                        oc.Open();
                        using (System.Data.OleDb.OleDbCommand com = new System.Data.OleDb.OleDbCommand(this._query, oc))
                        {
                            using (System.Data.OleDb.OleDbDataReader dr = com.ExecuteReader())
                            {
                                ds = Due_DataSetUtils.ToDataSet(dr);
                            }
                        }
                    }
                    break;

                default:
                    // Also reached by undefined values accepted by SetConnectionTypeAsInt.
                    throw new MITEBEX_InvalidOperationException(2903463463, "Unsupported connection type " + this._connectionType);
            }
            return ds;
        }
        #endregion

        public void SetGuiModeAsModal(bool guiModeOpensAsModal)
        {
            this.GuiOpensAsModal = guiModeOpensAsModal;
        }


        public void SetGuiTitle(string title)
        {
            this.GuiWindow.Text = title;
        }


        public void SetMeasureChartTypeAsString(string measureColumnName, string chartType)
        {
            // Enum.Parse is case-sensitive here and throws on a name that is not a TChartView
            // member.
            TChartView chartViewType = (TChartView) Enum.Parse(typeof(TChartView), chartType);
            SetMeasureChartType(measureColumnName, chartViewType);
        }

        /// <summary>
        /// Works only in chart mode and when the measure is already known to the chart control, so
        /// it must follow SetGuiType(Chart) and the cube's data load.
        /// </summary>
        public void SetMeasureChartType(string measureColumnName, TChartView chartView)
        {
            if (this._guiType != Due_GuiType.Chart)
                throw new MITEBEX_InvalidOperationException(2934595460225, "Cannot set the chart type for measure '"+measureColumnName+"', since the GUI type is not a chart");
            TOLAPChart olap = this.Gui as TOLAPChart;
            if (olap == null)
                throw new MITEBEX_InvalidOperationException(23349346346535, "Internal error. The GUI is not set to chart mode, but the GUI type is " + _guiType);
            TMeasure measure = olap.Measures.Find(measureColumnName);
            if (measure == null)
                throw new MITEBEX_ArgumentException(34349436023523, "Cannot find measure by columns name"+measureColumnName);
            TChartSettingLayer layer = olap.GetChartSettingLayer(measure);
            if (layer == null)
                throw new MITEBEX_InvalidOperationException(2234909345543, "Internal error. Cannot get the chart settings layer for measure "+measureColumnName);
            // Change chartview
            layer.ChartView = chartView;
            // Refresh pivot
            GuiWindow.ConfigurableCubeHost.Chart.Pivoting(measure, TLayoutArea.Columns);
            // Moving the measure to Columns and then to Pages forces the chart to re-lay out with
            // the new view; the measure is left in the Pages area.
            GuiWindow.ConfigurableCubeHost.Chart.Pivoting(measure, TLayoutArea.Pages);
        }

        /// <summary>
        /// Lists variants by scanning the assembly folder for dock-state files that start with the
        /// current configuration hash, so grid-state files alone are not listed, and DEFAULT is
        /// appended when absent.
        /// </summary>
        public string[] GetConfigurationVariantsNames()
        {
            int configurationHash = GetConfigurationHash();
            String searchPattern = String.Format("{0}_*.DueStatsDockState", configurationHash);
            FileInfo[] files = new FileInfo(this.GetType().Assembly.Location).Directory.GetFiles(searchPattern);
            // Each file name is reduced to its variant part and passed through the same sanitizing
            // used for new names, so the entries are keys, not display names.
            List<string> result = files.Select(f =>
                GetConfigurationVariantHashByName(GetConfigurationVariationNameHashFromFilename(f.Name))).ToList();
            if (!result.Contains(DEFAULT_CONFIGURATION_NAME_HASH))
            {
                result.Add(DEFAULT_CONFIGURATION_NAME_HASH);
            }
            return result.ToArray();
        }

        /// <summary>
        /// Strips the extension and everything up to the first underscore;
        /// "12345_My_View.DueStatsDockState" becomes "12345_My_View", the underscore is at index 5,
        /// and the result is "My_View", keeping later underscores.
        /// </summary>
        private static string GetConfigurationVariationNameHashFromFilename(string fileName)
        {
            fileName = fileName.Replace(".DueStatsDockState", string.Empty);
            int indexOfFirstUnderscore = fileName.IndexOf("_");
            fileName = fileName.Substring(indexOfFirstUnderscore + 1, fileName.Length - indexOfFirstUnderscore - 1);
            return fileName;
        }

        /// <summary>
        /// Blank names map to DEFAULT; other names are sanitized with underscores as replacement so
        /// the result can be used in a file name.
        /// </summary>
        public string GetConfigurationVariantHashByName(string configurationVariantName)
        {
            if (String.IsNullOrWhiteSpace(configurationVariantName))
            {
                return DEFAULT_CONFIGURATION_NAME_HASH;
            }
            return Due_FileSystemUtils.SanitizeFileName(configurationVariantName, "_");
        }

        /// <summary>
        /// Reverses only the underscore replacement, turning "My_View" into "My View"; an
        /// underscore that was in the original name also becomes a space.
        /// </summary>
        public string GetConfigurationVariantNameByHash(string configurationVariantNameHash)
        {
            if (String.IsNullOrWhiteSpace(configurationVariantNameHash))
            {
                return DEFAULT_CONFIGURATION_NAME_HASH;
            }
            return configurationVariantNameHash.Replace('_', ' ');
        }


        /// <summary>
        /// Stores the current layout under the new name and returns its key, or null for a blank
        /// name; a name whose key equals DEFAULT is rejected so the default files cannot be
        /// overwritten this way.
        /// </summary>
        public string AddConfigurationVariant(string configurationVariantName)
        {
            if (!MITEBEX_Utils.HasReadableContent(configurationVariantName))
                return null;
            string configurationVariantHash = GetConfigurationVariantHashByName(configurationVariantName);
            if (configurationVariantHash == DEFAULT_CONFIGURATION_NAME_HASH)
                throw new ArgumentException("Non è possibile aggiungere una nuova configurazione con nome uguale a DEFAULT", "configurationVariantName");
            SaveConfigurationVariant(configurationVariantName);
            return configurationVariantHash;
        }

        /// <summary>
        /// Deletes both layout files of the named variant; DEFAULT is protected and a blank name
        /// returns false without touching any file.
        /// </summary>
        public bool DeleteConfigurationVariant(string configurationVariantName)
        {
            if (!MITEBEX_Utils.HasReadableContent(configurationVariantName))
                return false;
            string configurationVariantHash = GetConfigurationVariantHashByName(configurationVariantName);
            if (configurationVariantHash == DEFAULT_CONFIGURATION_NAME_HASH)
                throw new ArgumentException("Non è possibile eliminare la configurazione di default !", "configurationVariantName");
            ResetSavedDockState(configurationVariantName);
            ResetSavedGridState(configurationVariantName);
            return true;
        }

        /// <summary>
        /// Loads the target variant's saved layout over the current one without saving the current
        /// layout first; a variant with no files leaves the current layout in place.
        /// </summary>
        public void SwitchToConfigurationVariant(string configurationVariantName)
        {
            LoadDockState(configurationVariantName);
            LoadGridState(configurationVariantName);
        }

        /// <summary>
        /// Writes both files under the variant's key, which makes the variant appear in
        /// GetConfigurationVariantsNames from then on.
        /// </summary>
        public void SaveConfigurationVariant(string configurationVariantName)
        {
            SaveDockState(configurationVariantName);
            SaveGridState(configurationVariantName);
        }
    }
}
