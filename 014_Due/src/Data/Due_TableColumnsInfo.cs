namespace Due.Data
{
    /// <summary>
    /// A column of a database table, as read by <see cref="Due_DbUtils.GetColumnsInfo"/>
    /// </summary>
    public class Due_TableColumnsInfo
    {
        public string TableCatalog { get; set; }

        public string TableSchema { get; set; }

        public string TableName { get; set; }

        public string ColumnName { get; set; }

        public string ColumnDataType { get; set; }

        public bool IsPrimaryKey { get; set; }

        public bool IsIdentity { get; set; }
    }
}
