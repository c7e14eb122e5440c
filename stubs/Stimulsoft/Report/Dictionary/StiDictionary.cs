// Stand-in for the Stimulsoft reports library, which is not to be had here: the data registered with a report and its data sources.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;

namespace Stimulsoft.Report.Dictionary
{
    /// <summary>A column of a data source: its name and type.</summary>
    public class StiDataColumn
    {
        public StiDataColumn(string name, Type type)
        {
            Name = name;
            Type = type;
        }

        public string Name { get; set; }
        public Type Type { get; set; }
    }

    public class StiDataColumnsCollection : Collection<StiDataColumn>
    {
    }

    /// <summary>A data source of the report: its name and its columns.</summary>
    public class StiDataSource
    {
        public StiDataSource(string name)
        {
            Name = name;
        }

        public string Name { get; set; }
        public StiDataColumnsCollection Columns { get; } = new StiDataColumnsCollection();
    }

    /// <summary>A data source made from a registered table: the table's columns, and its rows.</summary>
    public class StiDataTableSource : StiDataSource
    {
        public StiDataTableSource(string name, DataTable table) : base(name)
        {
            Table = table;
            foreach (DataColumn coluna in table.Columns)
                Columns.Add(new StiDataColumn(coluna.ColumnName, coluna.DataType));
        }

        public DataTable Table { get; }
    }

    public class StiDataSourcesCollection : Collection<StiDataSource>
    {
        /// <summary>The data sources as a list.</summary>
        public new IList<StiDataSource> Items => base.Items;
    }

    /// <summary>
    /// DataStore holds the tables registered by name (StiReport.RegData); DataSources holds those the
    /// report uses, made from the store by Synchronize (or read from a layout by StiReport.Load).
    /// </summary>
    public class StiDictionary
    {
        public Dictionary<string, DataTable> DataStore { get; } = new Dictionary<string, DataTable>();
        public StiDataSourcesCollection DataSources { get; } = new StiDataSourcesCollection();

        /// <summary>Drops every data source and every registered table.</summary>
        public void Clear()
        {
            DataSources.Clear();
            DataStore.Clear();
        }

        /// <summary>Makes one data source for each registered table that has none yet.</summary>
        public void Synchronize()
        {
            foreach (KeyValuePair<string, DataTable> registro in DataStore)
            {
                if (!DataSources.Any(f => f.Name == registro.Key))
                    DataSources.Add(new StiDataTableSource(registro.Key, registro.Value));
            }
        }
    }
}
