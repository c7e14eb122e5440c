namespace Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Enum
{
    /// <summary>
    /// The layout type (FK_TIPO_LAYOUT of TCE_BAIXA_LOGICA) under which a write-off is recorded.
    /// </summary>
    public enum TipoCampoBaixaLogica
    {
        EstruturaArquivo = 1
    }
}
