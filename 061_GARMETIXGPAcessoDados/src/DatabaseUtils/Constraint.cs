/*
 * Row shape filled by Dapper from DBUtils.ObterConstraints, matching each query column alias to a
 * property. There is one row per foreign-key column pair, so a multi-column key gives several
 * rows.
 */
namespace GARMETIX.GP.AcessoDados.DatabaseUtils
{
    public class Constraint
    {
        public string NomeConstraint { get; set; }
        public string SchemaTabela { get; set; }
        public string NomeTabela { get; set; }
        public string SchemaTabelaReferenciada { get; set; }
        public string NomeTabelaReferenciada { get; set; }
        public string NomeColuna { get; set; }
        public string NomeColunaReferenciada { get; set; }
        public string Type { get; set; }
        public string TypeDesc { get; set; }
    }
}
