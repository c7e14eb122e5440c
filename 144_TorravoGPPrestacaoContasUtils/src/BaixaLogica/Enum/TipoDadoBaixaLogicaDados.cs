namespace Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Enum
{
    /// <summary>
    /// Values are the char codes of 'N', 'H' and 'S', so they can be stored as a single letter.
    /// </summary>
    public enum TipoDadoBaixaLogicaDados
    {
        Normal = 'N',
        Historico = 'H',
        Servidor = 'S'
    }
}
