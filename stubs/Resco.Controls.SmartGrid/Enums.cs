// Stands in for the enumerations of the Resco SmartGrid control (Resco.Controls.SmartGrid): only the values the
// project names.
namespace Resco.Controls.SmartGrid
{
    /// <summary>How a cell's text is placed</summary>
    public enum Alignment
    {
        AlignLeft = 0,
        MiddleLeft = 1,
        MiddleCenter = 2,
        Far = 3,
        Fill = 4,
        Near = AlignLeft,
    }

    /// <summary>Which cells raise CustomizeCell when drawn: those of columns with CustomizeCells set
    /// (Manual, Mode4), or every visible cell (VisibleCells)</summary>
    public enum CustomizeCellMode
    {
        Manual = 0,
        VisibleCells = 1,
        Mode4 = 4,
    }

    /// <summary>The direction a finger drag scrolls the grid</summary>
    public enum TouchScrollDirection
    {
        Vertical = 0,
    }

    /// <summary>When a column's cells are edited in place</summary>
    public enum EditMode
    {
        None = 0,
        AlwaysOn = 1,
    }

    /// <summary>The editor of a column's cells</summary>
    public enum CellEditType
    {
        Default = 0,
    }
}
