/*
 * Represents the report's data dictionary built from a DataSet. The constructor creates one
 * cStiDataTableSource per table and adds each one to this container. The inner text wraps the
 * container's own inner content in a DataSources element and adds a reference to the report's id.
 * The attributes mirror those of a data table source.
 */
using System.Collections.Generic;
using System.Text;
using System.Data;


/// <summary>
/// Classes que representam o dicionario de dados do modelo do Stimulsoft Report Professional
/// Permite adicionar vários DataSetAdapters e definir a estrutura das tabelas nesses DataSets
/// </summary>
/// 
namespace GeradorStimulsoft.Stimulsoft.Core
{
    internal class cStiDictionary : cStiContainer
    {
        /// <summary>
        /// The constructor always replaces this initial DataSet with the one passed in.
        /// </summary>
        readonly DataSet glfDataSet = new DataSet("DataSetName");

        public cStiDictionary(cStiReport parReport, DataSet parDataSet) : base(parReport, "Dictionary")
        {
            this.glfDataSet = parDataSet;

            // Tables are added in DataSet order; a DataSet with no tables yields a dictionary with
            // no sources.
            foreach (DataTable kTable in parDataSet.Tables)
            {
                // Each source's own constructor already registers it with the report; this call
                // also places it among the dictionary's children.
                this.mAddComponent(new cStiDataTableSource(this, kTable));
            }
        }

        public override string prtComponentType { get { return "Dictionary"; } }

        protected override StringBuilder mToInnerXml()
        {
            StringBuilder str = new StringBuilder();
            str.Clear();
            str.AppendLine("                                                                                   ");

            str.AppendLine("                                                                                   ");
            str.AppendLine("  <DataSources isList=\"true\" count=\"1\">                                        ");
            // The container's inner content is placed between the DataSources tags.
            str.AppendLine("  " + base.mToInnerXml() + "                                                      ");
            str.AppendLine("  </DataSources>                                                                   ");
            // Links the dictionary back to its report by the report's id.
            str.AppendLine("  <Report isRef=\"" + this.prtReport.prtIdKeyRef.ToString() + "\" />                              ");

            str.AppendLine("                                                                                   ");

            str.AppendLine("                                                                                   ");
            return str;
        }

        protected override StringBuilder mToXmlAttributes()
        {
            StringBuilder str = new StringBuilder();
            str.Clear();
            str.AppendLine("  Ref=\"" + prtIdKeyRef.ToString() + "\"          ");
            str.AppendLine("  type=\"" + prtComponentType + "\"    ");
            str.AppendLine("  isKey=\"true\"                             ");
            return str;
        }
    }
}
