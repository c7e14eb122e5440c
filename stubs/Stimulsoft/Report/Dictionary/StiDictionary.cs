// Stand-in for the Stimulsoft reports library, which is not to be had here: the data registered with a report and its data sources.
using System.Collections.Generic;
using System.Data;

namespace Stimulsoft.Report.Dictionary
{
    /// <summary>A data source of the report: a registered table under its name.</summary>
    public class StiDataTableSource
    {
        public StiDataTableSource(string name, DataTable table)
        {
            Name = name;
            Table = table;
        }

        public string Name { get; }
        public DataTable Table { get; }
    }

    /// <summary>
    /// DataStore holds the tables registered by name (StiReport.RegData); DataSources holds those the
    /// report uses, made from the store by Synchronize.
    /// </summary>
    public class StiDictionary
    {
        public Dictionary<string, DataTable> DataStore { get; } = new Dictionary<string, DataTable>();
        public List<StiDataTableSource> DataSources { get; } = new List<StiDataTableSource>();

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
                if (!DataSources.Exists(f => f.Name == registro.Key))
                    DataSources.Add(new StiDataTableSource(registro.Key, registro.Value));
            }
        }
    }
}
