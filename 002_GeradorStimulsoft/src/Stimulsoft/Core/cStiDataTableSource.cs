/*
 * Describes one DataTable as a data source entry inside the report's dictionary. It is created
 * under a cStiDictionary, named from the table name plus the id suffix, and registered with the
 * dictionary's report. Its attributes give its id, its type and a key flag. The inner text lists
 * name, alias, source path, each column with its .NET type, and a reference back to the
 * dictionary's id.
 */
using System.Collections.Generic;
using System.Text;
using System.Data;

/// <summary>
/// Classe que representa a existencia de ma Tabela de um DataSet Adapter no dicionario
/// do relatório
/// </summary>
/// 
namespace GeradorStimulsoft.Stimulsoft.Core
{
    internal class cStiDataTableSource : cStiComponent
    {
        #region ATRIBUTOS
        private readonly DataTable glfTabela;
        #endregion

        #region PROPRIEDADES
        public override string prtComponentType { get { return "DataTableSource"; } }
        #endregion

        #region METODOS
        /// <summary>
        /// parTabela is read in the base call for its TableName, so it must not be null; e.g. table
        /// "Clientes" with id 3 becomes "Clientes0003".
        /// </summary>
        public cStiDataTableSource(cStiDictionary parDictionary, DataTable parTabela) : base(parDictionary, parTabela.TableName)
        {
            glfTabela = parTabela;            
        }

        protected override StringBuilder mToInnerXml()
        {
            StringBuilder str = new StringBuilder();
            str.Clear();
            str.AppendLine("                                                                                                   ");

            str.AppendLine("                                                                                                   ");
            str.AppendLine("        <Name>" + prtName + " </Name>                                                           ");
            str.AppendLine("        <Alias>" + prtName + " </Alias>                                                           ");
            // The table must belong to a DataSet, since its DataSetName is read; e.g.
            // "Dados.Clientes0003", using the suffixed name.
            str.AppendLine("        <NameInSource>" + glfTabela.DataSet.DataSetName + "." + prtName + " </NameInSource>     ");
            // The count comes from the table itself, so it always matches the number of value
            // lines that follow.
            str.AppendLine("        <Columns isList=\"true\" count=\"" + glfTabela.Columns.Count.ToString() + "\">                       ");
            foreach (DataColumn kColuna in glfTabela.Columns)
            {
                // One entry per column as name and full type name, e.g. "Id,System.Int32".
                str.AppendLine("           <value>" + kColuna.ColumnName + "," + kColuna.DataType.FullName + "</value>                                                                                            ");

            }
            str.AppendLine("        </Columns>                                                                 ");
            // Points back to the parent dictionary by its id, which links this source to its
            // dictionary.
            str.AppendLine("        <Dictionary isRef=\"" + prtParent.prtIdKeyRef.ToString() + "\" />                                                 ");
            str.AppendLine("                                                                                   ");

            str.AppendLine("                                                                                   ");

            return str;
        }

        protected override StringBuilder mToXmlAttributes()
        {
            StringBuilder str = new StringBuilder();
            str.Clear();
            // Ref is this component's own id, the same number other elements use in isRef to point
            // here.
            str.AppendLine("  Ref=\"" + prtIdKeyRef.ToString() + "\"          ");
            str.AppendLine("  type=\"" + prtComponentType + "\"    ");
            str.AppendLine("  isKey=\"true\"                             ");
            return str;
        }
        #endregion
    }
}
