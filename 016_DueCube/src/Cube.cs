/*
 * Wraps one Due_ConfigurableHostGuiRunner, created in the constructor, behind the COM interface
 * ICube, passing each configuration, load and display call straight through to it. Every method
 * except log catches any exception, appends the method name and exception message to a shared
 * error text, and returns false; success returns true. Cube itself enforces no call order, so any
 * ordering such as loading before showing rests with the runner. Callers read the collected
 * failures through log.
 */
using System;
using System.Runtime.InteropServices;
using Due.Stats.Cubes;



namespace DueCube
{
    /// <summary>
    /// The fixed Guid gives the class a stable COM identity, and ClassInterfaceType.None means COM
    /// clients reach it only through ICube's members.
    /// </summary>
    [Guid("DD8D0C19-CFD4-46E5-A3EA-DD9C49BFE539")]
    [ClassInterface(ClassInterfaceType.None)]
    public class Cube : ICube
    {
        /// <summary>
        /// If construction throws, this stays null, so each later call raises a
        /// NullReferenceException that its own catch turns into false plus a log entry.
        /// </summary>
        Due_ConfigurableHostGuiRunner guiRunner;
        /// <summary>
        /// Starts as null and only grows; C# concatenation treats null as empty, so the first
        /// failure yields, for example, "\nSetQuery\n" followed by the message.
        /// </summary>
        string errorLog;

        public Cube()
        {
            try
            {
                guiRunner = new Due_ConfigurableHostGuiRunner();
            }
            catch (Exception exc)
            {
                // A char plus a string concatenates as text, so each entry is a newline, the
                // method name, a newline, then the message.
                errorLog += '\n' + "Constructor" + '\n' + exc.Message;
            }
        }

        public bool setConnectionString(string connectionString)
        {
            try
            {
                guiRunner.SetConnectionString(connectionString);
                return true;
            }
            catch (Exception exc)
            {
                errorLog += '\n' + "setConnectionString" + '\n' + exc.Message;
                return false;
            }
        }

        public bool SetConnectionType(int ConnectionType)
        {

            try
            {
                
                guiRunner.SetConnectionTypeAsInt(ConnectionType);
                return true;
            }
            catch (Exception exc)
            {
                errorLog += '\n' + "SetConnectionType" + '\n' + exc.Message;
                return false;
            }

        }

        public bool SetGuiType(int GuiType)
        {
            try
            {
                guiRunner.SetGuiTypeAsInt(GuiType);
                return true;
            }
            catch (Exception exc)
            {
                errorLog += '\n' + "SetGuiType" + '\n' + exc.Message;
                return false;
            }

        }

        public bool SetCurrencyFormat(string CurrencyFormat)
        {
            try
            {
                guiRunner.SetCurrencyFormatString(CurrencyFormat);
                return true;
            }
            catch (Exception exc)
            {
                errorLog += '\n' + "SetCurrencyFormat" + '\n' + exc.Message;
                return false;
            }

        }

        //Sets the Query
        public bool SetQuery(string Query)
        {
            try
            {
                guiRunner.SetQuery(Query);
                return true;
            }
            catch (Exception exc)
            {
                errorLog += '\n' + "SetQuery" + '\n' + exc.Message;
                return false;
            }

        }

        public bool SetDataTableName(string DataTableName)
        {
            try
            {
                guiRunner.SetDataTableName(DataTableName);
                return true;
            }
            catch (Exception exc)
            {
                errorLog += '\n' + "SetDataTableName" + '\n' + exc.Message;
                return false;
            }

        }

        public bool AddDimensionByColumnName(string ColumnName, string TypeName)
        {
            try
            {

                guiRunner.AddDimensionByColumnName(ColumnName, TypeName);
                return true;
            }
            catch (Exception exc)
            {
                errorLog += '\n' + "AddDimensionByColumnName" + '\n' + exc.Message;
                return false;
            }

        }

        public bool AddMeasureByColumnName(string ColumnName, string TypeName, string DefaultFormat, bool Visible)
        {
            try
            {
                
                guiRunner.AddMeasureByColumnName(ColumnName, TypeName, DefaultFormat, Visible);
                return true;
            }
            catch (Exception exc)
            {
                errorLog += '\n' + "AddMeasureByColumnName" + '\n' + exc.Message;
                return false;
            }

        }

        public bool LoadData()
        {

            try
            {
                guiRunner.LoadData();
                return true;
            }
            catch (Exception exc)
            {
                errorLog += '\n' + "LoadData" + '\n' + exc.Message;
                return false;
            }

        }

        public bool Show(string ConfigurationVariantName)
        {
            
            try
            {
                guiRunner.Show(ConfigurationVariantName);
                return true;
            }
            catch (Exception exc)
            {
                errorLog += '\n' + "Show" + '\n' + exc.Message;
                return false;
            }

        }

        /// <summary>
        /// Returns null when no call has failed yet, and otherwise every entry appended since
        /// construction.
        /// </summary>
        public string log()
        {
            return errorLog;
        }
    }
}
