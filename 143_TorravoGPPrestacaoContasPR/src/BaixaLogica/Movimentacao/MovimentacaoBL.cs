using Torravo.GP.PrestacaoContas.PR.Layout.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Enum;

namespace Torravo.GP.PrestacaoContas.PR.BaixaLogica.Movimentacao
{
    /// <summary>
    /// Write-off of the movement file: layout 1 ('Movimentação' in TCPR_TIPO_LAYOUT), its lines
    /// recorded as history data.
    /// </summary>
    public class MovimentacaoBL : ProcessarBaixaLogica<MovimentacaoHistorico>
    {
        public const int IdTipoLayoutMovimentacao = 1;

        public MovimentacaoBL(IParametrosParana configuracao)
            : base(configuracao, IdTipoLayoutMovimentacao, TipoDadoBaixaLogicaDados.Historico)
        {
        }
    }
}
