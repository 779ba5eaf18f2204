// Stands in for the RadarSoft RadarCube desktop cube (TOLAPCube and its metadata: table positions, dimensions,
// hierarchies, measures). The cube reads the DataSet it is given; made Active it checks that every table and field
// its hierarchies and measures name is there, and tells the controls bound to it to show the data.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;

namespace RadarSoft.WinForms.Desktop
{
    public class TCubeTablePosition
    {
        public string Name { get; set; }
        public Point Position { get; set; }
    }

    public class TCubeTablePositions : List<TCubeTablePosition> { }

    public class TCubeDimension
    {
        public TCubeDimension()
        {
            Hierarchies = new TCubeHierarchies();
        }

        public string Description { get; set; }
        public string DisplayName { get; set; }
        public string UniqueName { get; set; }
        public TCubeHierarchies Hierarchies { get; private set; }
    }

    public class TCubeDimensions : List<TCubeDimension> { }

    public class TCubeHierarchy
    {
        public TCubeHierarchy()
        {
            ChildrenList = new List<TCubeHierarchy>();
            Visible = true;
        }

        public string DataTable { get; set; }
        public string DiscretizationBucketFormat { get; set; }
        public TDiscretizationMethod DiscretizationMethod { get; set; }
        public string DisplayField { get; set; }
        public Type DisplayFieldType { get; set; }
        public string DisplayName { get; set; }
        public string IDField { get; set; }
        public Type IDFieldType { get; set; }
        public THierarchyOrigin Origin { get; set; }
        public Type ParentFieldType { get; set; }
        public string TotalCaption { get; set; }
        public string UniqueName { get; set; }
        public string UnknownMemberName { get; set; }
        public bool Visible { get; set; }
        public THierarchyDataType TypeOfMembers { get; set; }
        public TBIMembersType BIMembersType { get; set; }
        public bool CalculatedByRows { get; set; }
        /// <summary>The levels of a hierarchy whose Origin is Collection, top first.</summary>
        public List<TCubeHierarchy> ChildrenList { get; private set; }
    }

    public class TCubeHierarchies : List<TCubeHierarchy> { }

    public class TCubeMeasure
    {
        public TCubeMeasure()
        {
            Visible = true;
        }

        public string DataTable { get; set; }
        public string DisplayName { get; set; }
        public string SourceField { get; set; }
        public Type SourceFieldType { get; set; }
        public string UniqueName { get; set; }
        public string DefaultFormat { get; set; }
        public bool Visible { get; set; }
    }

    public class TCubeMeasures : List<TCubeMeasure> { }

    public class TOLAPCube : Component
    {
        bool _active;

        public TOLAPCube()
        {
            CubeTablePositions = new TCubeTablePositions();
            Dimensions = new TCubeDimensions();
            Measures = new TCubeMeasures();
        }

        public TCubeTablePositions CubeTablePositions { get; private set; }
        public TCubeDimensions Dimensions { get; private set; }
        public TCubeMeasures Measures { get; private set; }
        public DataSet DataSet { get; set; }

        public bool Active
        {
            get { return _active; }
            set
            {
                if (value)
                    Check();
                _active = value;
                ActiveChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>Raised when the cube is opened or closed; the grid and chart bound to it show the new state.</summary>
        public event EventHandler ActiveChanged;

        internal IEnumerable<TCubeHierarchy> AllHierarchies()
        {
            foreach (TCubeDimension d in Dimensions)
                foreach (TCubeHierarchy h in d.Hierarchies)
                    yield return h;
        }

        internal DataTable TableOf(string tableName)
        {
            DataTable t = DataSet.Tables[tableName];
            if (t == null)
                throw new InvalidOperationException("The data set has no table '" + tableName + "'");
            return t;
        }

        void Check()
        {
            if (DataSet == null)
                throw new InvalidOperationException("Cannot open the cube: no data set");
            foreach (TCubeTablePosition p in CubeTablePositions)
                TableOf(p.Name);
            foreach (TCubeHierarchy h in AllHierarchies())
            {
                if (!TableOf(h.DataTable).Columns.Contains(h.DisplayField))
                    throw new InvalidOperationException("The table '" + h.DataTable + "' has no field '" + h.DisplayField + "' for the hierarchy '" + h.DisplayName + "'");
            }
            foreach (TCubeMeasure m in Measures)
            {
                if (!TableOf(m.DataTable).Columns.Contains(m.SourceField))
                    throw new InvalidOperationException("The table '" + m.DataTable + "' has no field '" + m.SourceField + "' for the measure '" + m.DisplayName + "'");
            }
        }
    }
}
