// Stand-in for Infragistics.Win.UltraWinDataSource (Infragistics WinForms, not available here):
// an in-memory table of rows whose changes the grid follows.
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace Infragistics.Win.UltraWinDataSource
{
    public class UltraDataColumn
    {
        public UltraDataColumn(string key)
        {
            Key = key;
        }

        public string Key { get; }
        public Type DataType { get; set; } = typeof(string);
    }

    public class UltraDataColumnsCollection : List<UltraDataColumn>
    {
        public void AddRange(object[] columns)
        {
            foreach (UltraDataColumn c in columns)
                Add(c);
        }

        public int IndexOf(string key)
        {
            return FindIndex(c => c.Key == key);
        }
    }

    public class UltraDataBand
    {
        public UltraDataColumnsCollection Columns { get; } = new UltraDataColumnsCollection();
        public DefaultableBoolean ReadOnly { get; set; }
    }

    public class UltraDataRow
    {
        readonly UltraDataSource source;
        readonly Dictionary<int, object> values = new Dictionary<int, object>();

        internal UltraDataRow(UltraDataSource source)
        {
            this.source = source;
        }

        public object Tag { get; set; }

        /// <summary>An unset value reads as DBNull, as a data table cell would.</summary>
        public object this[int index]
        {
            get { return values.TryGetValue(index, out object v) ? v : DBNull.Value; }
            set
            {
                Type type = source.Band.Columns[index].DataType;
                values[index] = value == null || value is DBNull || type.IsInstanceOfType(value) ? (value ?? DBNull.Value) : Convert.ChangeType(value, type);
                source.OnRowChanged(this);
            }
        }

        public object this[string key]
        {
            get { return this[source.Band.Columns.IndexOf(key)]; }
            set { this[source.Band.Columns.IndexOf(key)] = value; }
        }
    }

    public class UltraDataRowsCollection : List<UltraDataRow>
    {
        readonly UltraDataSource source;

        internal UltraDataRowsCollection(UltraDataSource source)
        {
            this.source = source;
        }

        public UltraDataRow Add()
        {
            var row = new UltraDataRow(source);
            base.Add(row);
            source.RowAdded?.Invoke(row);
            return row;
        }

        /// <summary>
        /// Only this Remove reports a removal in this stub; RemoveAt, Clear and the other List
        /// members change the rows without telling a bound grid, while the real rows collection
        /// notifies the grid of each removal.
        /// </summary>
        public new void Remove(UltraDataRow row)
        {
            if (base.Remove(row))
                source.RowRemoved?.Invoke(row);
        }
    }

    public class UltraDataSource : Component, ISupportInitialize
    {
        internal Action<UltraDataRow> RowAdded, RowRemoved, RowChanged;

        public UltraDataSource()
        {
            Rows = new UltraDataRowsCollection(this);
        }

        public UltraDataSource(IContainer container) : this()
        {
            container?.Add(this);
        }

        public UltraDataBand Band { get; } = new UltraDataBand();
        public UltraDataRowsCollection Rows { get; }

        internal void OnRowChanged(UltraDataRow row)
        {
            RowChanged?.Invoke(row);
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
