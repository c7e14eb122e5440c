/*
 * Holds one column name, as bracket-quoted by QUOTENAME in DBUtils.ObterNomesColunas.
 */
namespace GARMETIX.GP.AcessoDados.DatabaseUtils
{
    public class ColunaTabela
    {
        public string NomeColuna { get; set; }
    }
}
