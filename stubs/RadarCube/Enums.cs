// Stands in for the enumerations of the RadarSoft RadarCube WinForms controls that the project names.
namespace RadarSoft.WinForms
{
    /// <summary>Where a hierarchy or a measure sits in a grid or chart. None takes it out.</summary>
    public enum TLayoutArea { None, Rows, Columns, Pages }

    /// <summary>What a saved state holds: here always the whole layout of the control.</summary>
    public enum TStreamContent { All }

    /// <summary>Calendar level a hierarchy takes from a date field (None: the field's own values).</summary>
    public enum TBIMembersType { None, Year, Quarter, Month, Week, Day, Hour, Minute }

    /// <summary>TableField: members from a field of the table. Collection: levels made of the ChildrenList.</summary>
    public enum THierarchyOrigin { TableField, Collection }

    public enum THierarchyDataType { Categorical, Numeric }

    public enum TDiscretizationMethod { Categorical }
}

namespace RadarSoft.CommonChart
{
    /// <summary>How a measure is drawn in the chart.</summary>
    public enum TChartView { Bar, Line, Area, Point, Pie }
}
