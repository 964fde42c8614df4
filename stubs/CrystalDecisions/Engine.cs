// Stand-in of the Crystal Reports renderer: a report and its parts. A report file here is plain text, one part a
// line: "table NAME" (a database table, in order), "sort FIELD" (a group sort field), "text NAME" (a text object),
// "section NAME". The report's rows are its first table's data, chosen by the record selection formula and ordered
// by the sort fields.
namespace CrystalDecisions.CrystalReports.Engine
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.IO;
    using System.Linq;
    using System.Text.RegularExpressions;
    using CrystalDecisions.Shared;

    public class ReportDocument : Component
    {
        public event EventHandler InitReport;

        public Database Database { get; private set; } = new Database();

        public DataDefinition DataDefinition { get; private set; } = new DataDefinition();

        public ReportDefinition ReportDefinition { get; private set; } = new ReportDefinition();

        public SummaryInfo SummaryInfo { get; private set; } = new SummaryInfo();

        public string RecordSelectionFormula { get; set; } = "";

        /// <summary>Reads the report file's parts (the stand-in reads the file itself, whatever the method).</summary>
        public void Load(string filename, OpenReportMethod openMethod)
        {
            Close();
            foreach (string line in File.ReadAllLines(filename))
            {
                string[] part = line.Trim().Split(new[] { ' ' }, 2);
                switch (part[0])
                {
                    case "table":
                        Database.Tables.List.Add(new Table(part[1]));
                        break;
                    case "sort":
                        DataDefinition.SortFields.List.Add(new SortField(new FieldDefinition(part[1])));
                        break;
                    case "text":
                        ReportDefinition.ReportObjects.List.Add(new TextObject(part[1]));
                        break;
                    case "section":
                        ReportDefinition.Sections.List.Add(new Section(part[1]));
                        break;
                }
            }
            InitReport?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Gives the report's first table its data.</summary>
        public void SetDataSource(DataTable dataTable)
        {
            Database.Tables[0].SetDataSource(dataTable);
        }

        /// <summary>Lets go of the loaded report.</summary>
        public void Close()
        {
            Database = new Database();
            DataDefinition = new DataDefinition();
            ReportDefinition = new ReportDefinition();
            SummaryInfo = new SummaryInfo();
            RecordSelectionFormula = "";
        }

        /// <summary>The first table's rows that the selection formula picks, in the sort fields' order.</summary>
        internal DataView SelectedRows()
        {
            DataView rows = new DataView(Database.Tables[0].DataSource);
            rows.RowFilter = RowFilter(RecordSelectionFormula);
            rows.Sort = string.Join(", ", DataDefinition.SortFields.List.Select(sort =>
                "[" + sort.Field.Name + "]" + (sort.SortDirection == SortDirection.DescendingOrder ? " DESC" : "")));
            return rows;
        }

        // A formula as the report builder writes them, in a DataView's filter: {Table.Field} is the column [Field],
        // and "x In #d1# To #d2#" the closed range; comparisons, AND, OR, 'text', True and brackets read the same.
        private static string RowFilter(string formula)
        {
            string filter = Regex.Replace(formula, @"\{(?:[^}.]*\.)?([^}]*)\}", "[$1]");
            return Regex.Replace(filter, @"(\[[^\]]*\])\s+In\s+#\s*([^#]*?)\s*#\s+To\s+#\s*([^#]*?)\s*#",
                "($1 >= #$2# AND $1 <= #$3#)", RegexOptions.IgnoreCase);
        }
    }

    /// <summary>A report compiled into its program; the program names its embedded report file.</summary>
    public class ReportClass : ReportDocument
    {
        public virtual string ResourceName { get; set; }

        public virtual bool NewGenerator { get; set; }

        public virtual string FullResourceName { get; set; }
    }

    public class Database
    {
        public Tables Tables { get; } = new Tables();
    }

    public class Tables : IEnumerable
    {
        internal readonly List<Table> List = new List<Table>();

        public int Count => List.Count;

        public Table this[int index] => List[index];

        /// <summary>The table of that name; one the report lacks throws.</summary>
        public Table this[string tableName] => List.First(t => string.Equals(t.Name, tableName, StringComparison.OrdinalIgnoreCase));

        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class Table
    {
        internal Table(string name)
        {
            Name = name;
        }

        public string Name { get; }

        internal DataTable DataSource { get; private set; }

        /// <summary>The columns of the table's data.</summary>
        public Fields Fields => new Fields(DataSource.Columns.Cast<DataColumn>().Select(c => new FieldDefinition(c.ColumnName)));

        public void SetDataSource(DataTable dataTable)
        {
            DataSource = dataTable;
        }
    }

    public class Fields : IEnumerable
    {
        private readonly List<FieldDefinition> list;

        internal Fields(IEnumerable<FieldDefinition> fields)
        {
            list = fields.ToList();
        }

        /// <summary>The field of that name; one the table lacks throws.</summary>
        public FieldDefinition this[string fieldName] => list.First(f => string.Equals(f.Name, fieldName, StringComparison.OrdinalIgnoreCase));

        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class FieldDefinition
    {
        internal FieldDefinition(string name)
        {
            Name = name;
        }

        public string Name { get; }
    }

    public class DataDefinition
    {
        public SortFields SortFields { get; } = new SortFields();
    }

    public class SortFields : IEnumerable
    {
        internal readonly List<SortField> List = new List<SortField>();

        public SortField this[int index] => List[index];

        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class SortField
    {
        internal SortField(FieldDefinition field)
        {
            Field = field;
        }

        public FieldDefinition Field { get; set; }

        /// <summary>Every sort field of a report file sorts its groups.</summary>
        public SortFieldType SortType => SortFieldType.GroupSortField;

        public SortDirection SortDirection { get; set; }
    }

    public class SummaryInfo
    {
        public string ReportTitle { get; set; } = "";

        public string ReportComments { get; set; } = "";
    }

    public class ReportDefinition
    {
        public ReportObjects ReportObjects { get; } = new ReportObjects();

        public Sections Sections { get; } = new Sections();
    }

    public class ReportObjects : IEnumerable
    {
        internal readonly List<ReportObject> List = new List<ReportObject>();

        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class ReportObject
    {
        internal ReportObject(string name)
        {
            Name = name;
        }

        public string Name { get; }
    }

    public class TextObject : ReportObject
    {
        internal TextObject(string name) : base(name)
        {
        }

        public string Text { get; set; } = "";
    }

    public class Sections : IEnumerable
    {
        internal readonly List<Section> List = new List<Section>();

        public Section this[int index] => List[index];

        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class Section
    {
        internal Section(string name)
        {
            Name = name;
        }

        public string Name { get; }
    }
}
