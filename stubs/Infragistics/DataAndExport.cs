// Stand-in for Infragistics.Win.UltraWinDataSource (an in-memory table the designer fills),
// Infragistics.Win.UltraWinGrid.ExcelExport and Infragistics.Documents.Excel as the VelmeMex code
// uses them. The exporter writes the grid's visible rows and columns as an Excel XML
// (SpreadsheetML) workbook.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Xml;
using Infragistics.Win.UltraWinGrid;

namespace Infragistics.Win.UltraWinDataSource
{
    public class UltraDataColumn
    {
        public UltraDataColumn() { }
        public UltraDataColumn(string key) { Key = key; }
        public string Key { get; set; }
        public Type DataType { get; set; } = typeof(string);
        public object DefaultValue { get; set; }
        public bool ReadOnly2 { get; set; }
    }
    public class UltraDataColumnsCollection : List<UltraDataColumn>
    {
        public UltraDataColumn this[string key] { get { return Find(c => c.Key == key); } }
        public UltraDataColumn Add(string key) { var c = new UltraDataColumn(key); Add(c); return c; }
        public UltraDataColumn Add(string key, Type type) { var c = new UltraDataColumn(key) { DataType = type }; Add(c); return c; }
        public void AddRange(object[] cols) { foreach (UltraDataColumn c in cols) Add(c); }
        public bool Exists(string key) { return this[key] != null; }
    }
    public class UltraDataBand
    {
        public string Key { get; set; } = "Band 0";
        public UltraDataColumnsCollection Columns { get; } = new UltraDataColumnsCollection();
    }

    /// <summary>A table of rows with the band's columns, served as a list to grids.</summary>
    public class UltraDataSource : Component, IListSource, ISupportInitialize
    {
        readonly DataTable _table = new DataTable("Band 0");
        public UltraDataSource() { }
        public UltraDataSource(IContainer container) { container?.Add(this); }
        public UltraDataBand Band { get; } = new UltraDataBand();
        /// <summary>
        /// Rows here are ADO.NET DataRows of a private DataTable, read by column key; in
        /// Infragistics they are UltraDataRow objects, and the data source raises events such as
        /// CellDataRequested, which this stub never raises.
        /// </summary>
        public DataRowCollection Rows { get { Sync(); return _table.Rows; } }
        public void SetRowCount(int count) { Sync(); while (_table.Rows.Count < count) _table.Rows.Add(_table.NewRow()); while (_table.Rows.Count > count) _table.Rows.RemoveAt(_table.Rows.Count - 1); }
        void Sync()
        {
            foreach (var c in Band.Columns) if (!_table.Columns.Contains(c.Key)) _table.Columns.Add(c.Key, c.DataType ?? typeof(string));
        }
        public bool ContainsListCollection { get { return false; } }
        public IList GetList() { Sync(); return _table.DefaultView; }
        public void BeginInit() { }
        public void EndInit() { Sync(); }
    }
}

namespace Infragistics.Documents.Excel
{
    public enum WorkbookFormat { Excel97To2003, Excel2007, Excel2007MacroEnabled, Excel97To2003Template, Excel2007Template, StrictOpenXml }

    public class WorksheetCell { public object Value { get; set; } }
    public class WorksheetRow
    {
        readonly Dictionary<int, WorksheetCell> _cells = new Dictionary<int, WorksheetCell>();
        public WorksheetCell GetCell(int column) { WorksheetCell c; if (!_cells.TryGetValue(column, out c)) _cells[column] = c = new WorksheetCell(); return c; }
        public WorksheetCellCollection Cells { get { return new WorksheetCellCollection(this); } }
        internal IEnumerable<KeyValuePair<int, WorksheetCell>> All { get { return _cells.OrderBy(k => k.Key); } }
        public int Index { get; internal set; }
    }
    public class WorksheetCellCollection
    {
        readonly WorksheetRow _row;
        internal WorksheetCellCollection(WorksheetRow row) { _row = row; }
        public WorksheetCell this[int index] { get { return _row.GetCell(index); } }
    }
    public class WorksheetRowCollection
    {
        readonly SortedDictionary<int, WorksheetRow> _rows = new SortedDictionary<int, WorksheetRow>();
        public WorksheetRow this[int index] { get { WorksheetRow r; if (!_rows.TryGetValue(index, out r)) _rows[index] = r = new WorksheetRow { Index = index }; return r; } }
        internal IEnumerable<KeyValuePair<int, WorksheetRow>> All { get { return _rows; } }
    }
    public class Worksheet
    {
        internal Worksheet(string name) { Name = name; }
        public string Name { get; set; }
        public WorksheetRowCollection Rows { get; } = new WorksheetRowCollection();
    }
    public class WorksheetCollection : IEnumerable<Worksheet>
    {
        readonly List<Worksheet> _sheets = new List<Worksheet>();
        public Worksheet Add(string name) { var s = new Worksheet(name); _sheets.Add(s); return s; }
        public int Count { get { return _sheets.Count; } }
        public Worksheet this[int i] { get { return _sheets[i]; } }
        public Worksheet this[string name] { get { return _sheets.FirstOrDefault(s => s.Name == name); } }
        public IEnumerator<Worksheet> GetEnumerator() { return _sheets.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _sheets.GetEnumerator(); }
    }

    /// <summary>A workbook of worksheets, saved as Excel XML.</summary>
    public class Workbook
    {
        public Workbook() { }
        public Workbook(WorkbookFormat format) { CurrentFormat = format; }
        public WorkbookFormat CurrentFormat { get; private set; }
        public WorksheetCollection Worksheets { get; } = new WorksheetCollection();
        public void SetCurrentFormat(WorkbookFormat format) { CurrentFormat = format; }
        /// <summary>
        /// Save ignores CurrentFormat and always writes an Excel 2003 XML (SpreadsheetML) document,
        /// whatever the format or file extension; Infragistics.Documents.Excel writes the binary
        /// .xls or Open XML .xlsx file that the format names.
        /// </summary>
        public void Save(string fileName)
        {
            var settings = new XmlWriterSettings { Indent = true };
            using (var w = XmlWriter.Create(fileName, settings))
            {
                const string ss = "urn:schemas-microsoft-com:office:spreadsheet";
                w.WriteStartDocument();
                w.WriteProcessingInstruction("mso-application", "progid=\"Excel.Sheet\"");
                w.WriteStartElement("Workbook", ss);
                w.WriteAttributeString("xmlns", "ss", null, ss);
                foreach (var sheet in Worksheets)
                {
                    w.WriteStartElement("Worksheet", ss);
                    w.WriteAttributeString("Name", ss, sheet.Name);
                    w.WriteStartElement("Table", ss);
                    foreach (var r in sheet.Rows.All)
                    {
                        w.WriteStartElement("Row", ss);
                        w.WriteAttributeString("Index", ss, (r.Key + 1).ToString());
                        foreach (var c in r.Value.All)
                        {
                            w.WriteStartElement("Cell", ss);
                            w.WriteAttributeString("Index", ss, (c.Key + 1).ToString());
                            w.WriteStartElement("Data", ss);
                            var v = c.Value.Value;
                            bool number = v is IConvertible && !(v is string) && !(v is bool) && !(v is DateTime) && !(v is char) && !(v is Enum);
                            w.WriteAttributeString("Type", ss, number ? "Number" : "String");
                            w.WriteString(v == null ? "" : number ? Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture) : v.ToString());
                            w.WriteEndElement(); w.WriteEndElement();
                        }
                        w.WriteEndElement();
                    }
                    w.WriteEndElement(); w.WriteEndElement();
                }
                w.WriteEndElement();
                w.WriteEndDocument();
            }
        }
    }
}

namespace Infragistics.Win.UltraWinGrid.ExcelExport
{
    using Infragistics.Documents.Excel;

    /// <summary>Writes a grid's visible columns (headers first) and rows to a worksheet or file.</summary>
    public class UltraGridExcelExporter : Component
    {
        public UltraGridExcelExporter() { }
        public UltraGridExcelExporter(IContainer container) { container?.Add(this); }
        public Workbook Export(UltraGrid grid, string fileName) { return Export(grid, fileName, WorkbookFormat.Excel2007); }
        public Workbook Export(UltraGrid grid, string fileName, WorkbookFormat format)
        {
            var wb = new Workbook(format);
            Export(grid, wb.Worksheets.Add("Sheet1"));
            wb.Save(fileName);
            return wb;
        }
        public Workbook Export(UltraGrid grid, Workbook workbook) { Export(grid, workbook.Worksheets.Count > 0 ? workbook.Worksheets[0] : workbook.Worksheets.Add("Sheet1")); return workbook; }
        public Worksheet Export(UltraGrid grid, Worksheet worksheet) { return Export(grid, worksheet, 0, 0); }
        /// <summary>
        /// No events are raised during the export, unlike the Infragistics exporter, whose events
        /// (InitializeRow, CellExported and others) let handlers change or skip what is written.
        /// </summary>
        public Worksheet Export(UltraGrid grid, Worksheet worksheet, int startRow, int startColumn)
        {
            // Only the first band is read, and grid.Rows gives its top-level rows, so child bands
            // and their rows are left out; the Infragistics exporter also writes the child rows of
            // a hierarchical grid.
            var band = grid.DisplayLayout.Bands[0];
            var cols = band.Columns.Where(c => !c.Hidden && !c.IsChaptered).OrderBy(c => c.Header.VisiblePosition).ToList();
            for (int j = 0; j < cols.Count; j++) worksheet.Rows[startRow].Cells[startColumn + j].Value = cols[j].Header.Caption;
            int i = startRow + 1;
            foreach (var r in grid.Rows)
            {
                if (r.Hidden) continue;
                for (int j = 0; j < cols.Count; j++)
                {
                    var cell = r.Cells[cols[j]];
                    var v = cell.Value;
                    worksheet.Rows[i].Cells[startColumn + j].Value = v == null || v == DBNull.Value ? null : (cols[j].ValueList != null || v is Enum ? (object)cell.Text : v);
                }
                i++;
            }
            return worksheet;
        }
    }
}
