namespace GARMETIX.GP.AcessoDados.DatabaseUtils
{
    /// <summary>
    /// Chooses which constraints a query returns.
    /// </summary>
    public enum EnumTipoConsultaConstraint
    {
        /// <summary>
        /// Constraints que são propriedades da tabela, o cluster indexer, a primary key e outras chaves.
        /// </summary>
        ConstraintDaTabela = 0,

        /// <summary>
        /// Constraints que são da tabela, mas que referenciam outras tabelas.
        /// </summary>
        ConstraintQueReferenciamATabela = 1
    }
}
