// Stand-in for SpreadsheetGear (workbook sets, workbooks, worksheets, ranges, named cells and
// calculated formulas): only the members that 058 (braretia.Eng35.Lanvorix) calls. NPOI reads,
// decrypts and evaluates the .xlsx files.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using NPOI.SS;
using NPOI.POIFS.Crypt;
using NPOI.POIFS.FileSystem;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.XSSF.UserModel;

namespace SpreadsheetGear
{
    public static class Factory
    {
        public static IWorkbookSet GetWorkbookSet()
        {
            return new WorkbookSet();
        }
    }

    public interface IWorkbookSet
    {
        IWorkbooks Workbooks { get; }
    }

    public interface IWorkbooks
    {
        IWorkbook Open(string filename);
        IWorkbook Open(string filename, string password);
    }

    public interface IWorkbook
    {
        IWorksheets Worksheets { get; }
    }

    public interface IWorksheets
    {
        IWorksheet this[string name] { get; }
    }

    public interface IWorksheet
    {
        IRange Cells { get; }
        IRange UsedRange { get; }
        /// <summary>A range by address ("A3:F20") or defined name.</summary>
        IRange Range(string address);
    }

    public interface IRange
    {
        /// <summary>Cell relative to the range's top-left corner.</summary>
        IRange this[int row, int column] { get; }
        /// <summary>Cell by address or defined name (on a whole sheet's Cells).</summary>
        IRange this[string address] { get; }
        IRange Cells { get; }
        /// <summary>Top-left cell value: a string, a double, a bool or null; formulas are calculated.</summary>
        object Value { get; set; }
        int RowCount { get; }
        int ColumnCount { get; }
        /// <summary>First row as column names, the others as rows; all-number columns become Double.</summary>
        DataTable GetDataTable();
    }

    internal class WorkbookSet : IWorkbookSet, IWorkbooks
    {
        public IWorkbooks Workbooks => this;

        public IWorkbook Open(string filename)
        {
            return Open(filename, null);
        }

        /// <summary>
        /// An encrypted workbook (OLE2 container) needs the right password; a plain .xlsx opens
        /// whatever password is given, as in Excel.
        /// </summary>
        public IWorkbook Open(string filename, string password)
        {
            byte[] bytes = File.ReadAllBytes(filename);
            if (bytes.Length > 8 && bytes[0] == 0xD0 && bytes[1] == 0xCF)
            {
                var fs = new POIFSFileSystem(new MemoryStream(bytes));
                var info = new EncryptionInfo(fs);
                Decryptor decryptor = Decryptor.GetInstance(info);
                if (!decryptor.VerifyPassword(password ?? ""))
                {
                    throw new UnauthorizedAccessException("Wrong password for " + filename);
                }
                using (Stream data = decryptor.GetDataStream(fs))
                {
                    return new Workbook(new XSSFWorkbook(data));
                }
            }
            return new Workbook(new XSSFWorkbook(new MemoryStream(bytes)));
        }
    }

    internal class Workbook : IWorkbook, IWorksheets
    {
        internal readonly XSSFWorkbook Book;
        internal readonly IFormulaEvaluator Evaluator;

        public Workbook(XSSFWorkbook book)
        {
            Book = book;
            Evaluator = book.GetCreationHelper().CreateFormulaEvaluator();
        }

        public IWorksheets Worksheets => this;

        public IWorksheet this[string name]
        {
            get
            {
                ISheet sheet = Book.GetSheet(name);
                if (sheet == null)
                {
                    throw new ArgumentException("No worksheet " + name);
                }
                return new Worksheet(this, sheet);
            }
        }
    }

    internal class Worksheet : IWorksheet
    {
        internal readonly Workbook Owner;
        internal readonly ISheet Sheet;

        public Worksheet(Workbook owner, ISheet sheet)
        {
            Owner = owner;
            Sheet = sheet;
        }

        public IRange Cells => new Range(this, 0, 0, SpreadsheetVersion.EXCEL2007.LastRowIndex, SpreadsheetVersion.EXCEL2007.LastColumnIndex);

        public IRange UsedRange
        {
            get
            {
                int lastRow = Sheet.LastRowNum;
                int lastColumn = 0;
                for (int r = 0; r <= lastRow; r++)
                {
                    IRow row = Sheet.GetRow(r);
                    if (row != null && row.LastCellNum > 0)
                    {
                        lastColumn = Math.Max(lastColumn, row.LastCellNum - 1);
                    }
                }
                // Columns here always start at A, whatever the first used column, whereas
                // SpreadsheetGear's used range starts at the first used column.
                return new Range(this, Sheet.FirstRowNum, 0, lastRow, lastColumn);
            }
        }

        public IRange Range(string address)
        {
            IName name = Owner.Book.GetName(address);
            string reference = name != null ? name.RefersToFormula : address;
            var area = new AreaReference(reference, SpreadsheetVersion.EXCEL2007);
            CellReference first = area.FirstCell, last = area.LastCell;
            Worksheet target = this;
            if (first.SheetName != null && first.SheetName != Sheet.SheetName)
            {
                target = (Worksheet)Owner[first.SheetName];
            }
            return new Range(target, first.Row, first.Col, last.Row, last.Col);
        }
    }

    internal class Range : IRange
    {
        private readonly Worksheet sheet;
        private readonly int row1, column1, row2, column2;

        public Range(Worksheet sheet, int row1, int column1, int row2, int column2)
        {
            this.sheet = sheet;
            this.row1 = row1;
            this.column1 = column1;
            this.row2 = row2;
            this.column2 = column2;
        }

        public IRange this[int row, int column] => new Range(sheet, row1 + row, column1 + column, row1 + row, column1 + column);

        public IRange this[string address] => sheet.Range(address);

        public IRange Cells => this;

        public int RowCount => row2 - row1 + 1;

        public int ColumnCount => column2 - column1 + 1;

        private ICell GetCell(bool create)
        {
            IRow row = sheet.Sheet.GetRow(row1);
            if (row == null)
            {
                if (!create) return null;
                row = sheet.Sheet.CreateRow(row1);
            }
            ICell cell = row.GetCell(column1);
            if (cell == null && create)
            {
                cell = row.CreateCell(column1);
            }
            return cell;
        }

        public object Value
        {
            get
            {
                ICell cell = GetCell(false);
                if (cell == null) return null;
                if (cell.CellType == CellType.Formula)
                {
                    return FromCellValue(sheet.Owner.Evaluator.Evaluate(cell));
                }
                switch (cell.CellType)
                {
                    case CellType.Numeric: return cell.NumericCellValue;
                    case CellType.String: return cell.StringCellValue;
                    case CellType.Boolean: return cell.BooleanCellValue;
                    // Error cells give null here, as blank ones do, whereas SpreadsheetGear gives
                    // a ValueError value for an error.
                    default: return null;
                }
            }
            set
            {
                ICell cell = GetCell(true);
                if (value == null)
                {
                    cell.SetBlank();
                }
                else if (value is string s)
                {
                    // NPOI keeps the text of an inline-string cell (t="inlineStr", as the
                    // workbooks are written) and sets only its cached value: clear the cell first.
                    cell.SetBlank();
                    cell.SetCellValue(s);
                }
                else if (value is bool b)
                {
                    cell.SetCellValue(b);
                }
                else
                {
                    cell.SetCellValue(Convert.ToDouble(value, System.Globalization.CultureInfo.InvariantCulture));
                }
                // Formulas depending on this cell are calculated anew.
                sheet.Owner.Evaluator.ClearAllCachedResultValues();
            }
        }

        private static object FromCellValue(CellValue value)
        {
            if (value == null) return null;
            switch (value.CellType)
            {
                case CellType.Numeric: return value.NumberValue;
                case CellType.String: return value.StringValue;
                case CellType.Boolean: return value.BooleanValue;
                default: return null;
            }
        }

        public DataTable GetDataTable()
        {
            var table = new DataTable(sheet.Sheet.SheetName);
            var values = new List<object[]>();
            for (int r = 1; r < RowCount; r++)
            {
                var rowValues = new object[ColumnCount];
                for (int c = 0; c < ColumnCount; c++)
                {
                    rowValues[c] = this[r, c].Value;
                }
                values.Add(rowValues);
            }
            for (int c = 0; c < ColumnCount; c++)
            {
                bool numeric = true;
                foreach (object[] rowValues in values)
                {
                    if (rowValues[c] != null && !(rowValues[c] is double)) numeric = false;
                }
                string name = Convert.ToString(this[0, c].Value, System.Globalization.CultureInfo.InvariantCulture);
                table.Columns.Add(string.IsNullOrEmpty(name) ? "Column" + (c + 1) : name, numeric ? typeof(double) : typeof(string));
            }
            foreach (object[] rowValues in values)
            {
                DataRow row = table.NewRow();
                for (int c = 0; c < ColumnCount; c++)
                {
                    row[c] = rowValues[c] == null ? DBNull.Value
                        : table.Columns[c].DataType == typeof(double) ? rowValues[c]
                        : Convert.ToString(rowValues[c], System.Globalization.CultureInfo.InvariantCulture);
                }
                table.Rows.Add(row);
            }
            return table;
        }
    }
}
