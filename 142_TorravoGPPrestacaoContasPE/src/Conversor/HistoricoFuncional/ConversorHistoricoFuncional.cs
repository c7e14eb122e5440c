/*
 * Maps histórico funcional domain records to layout records, always copying the identifying
 * fields, the act type and the movement date. Every other field is copied only when the movement
 * type or the act type calls for it. An entrada movement fills classe/nível/faixa, both regimes
 * and lotação in one go. Other acts fill only the field they change, such as promoção for
 * classe/nível/faixa or mudança de lotação for lotação. Fields whose condition fails are never
 * assigned and keep the layout's default value.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using System.Collections.Generic;
using Enums = Torravo.GP.PrestacaoContas.PE.Enums;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.HistoricoFuncional
{
    public class ConversorHistoricoFuncional : IConversor<HistoricoFuncionalDominio, HistoricoFuncionalLayout>
    {
        public IEnumerable<HistoricoFuncionalLayout> Converter(IEnumerable<HistoricoFuncionalDominio> lstDominio)
        {
            // The result is built eagerly as a list in input order, one layout per domain record.
            var lstLayout = new List<HistoricoFuncionalLayout>();
            foreach (var item in lstDominio)
                lstLayout.Add(ConverterHistoricoFuncional(item));
            return lstLayout;
        }

        public static HistoricoFuncionalLayout ConverterHistoricoFuncional(HistoricoFuncionalDominio item)
        {
            HistoricoFuncionalLayout layout = new HistoricoFuncionalLayout();
            layout.CPFServidor = item.CPFServidor;
            layout.Matricula = item.Matricula;
            layout.CodigoCargo = item.CodigoCargo;
            layout.TipoVinculo = (int)item.TipoVinculo;
            layout.DataAdmissao = item.DataAdmissao.ToString("yyyy-MM-dd");
            layout.TipoAtoPessoal = (int)item.TipoAtoPessoal;
            layout.DataMovimentacao = item.DataMovimentacao.ToString("yyyy-MM-dd");

            // Each of the first four checks has the same shape: entrada OR one specific act. For
            // example, a non-entrada promoção fills ClasseNivelFaixa but leaves both regimes and
            // Lotacao unassigned.
            if (item.TipoMovimentacao == Enums.TipoMovimentacaoPE.Entrada || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.Promocao)
            {
                layout.ClasseNivelFaixa = item.ClasseNivelFaixa;
            }
            if (item.TipoMovimentacao == Enums.TipoMovimentacaoPE.Entrada || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.AlteracaoRegimePrevidenciario)
            {
                // Regimes are written as the decimal text of the enum's integer value; a member
                // with value 2 becomes "2".
                layout.RegimePrevidenciario = ((int)item.RegimePrevidenciario).ToString();
            }
            if (item.TipoMovimentacao == Enums.TipoMovimentacaoPE.Entrada || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.AlteracaoRegimeTrabalho)
            {
                layout.RegimeTrabalho = ((int)item.RegimeTrabalho).ToString();
            }
            if (item.TipoMovimentacao == Enums.TipoMovimentacaoPE.Entrada || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.MudancaLotacao)
            {
                layout.Lotacao = item.Lotacao;
            }
            // Only aposentadoria, transferência para reserva remunerada and reforma carry a motivo
            // de inativação; it uses the same enum-to-integer-text form as the regimes.
            if (item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaAposentadoria || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.TransferenciaParaReservaRemunerada || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.Reforma)
            {
                layout.MotivoInativacao = ((int)item.MotivoInativacao).ToString();
            }
            if (item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.Falecimento)
            {
                // DataObito is formatted only for falecimento, so other acts never output whatever
                // date the domain record holds.
                layout.DataObito = item.DataObito.ToString("yyyy-MM-dd");
            }
            // OrigemUG belongs to two entry acts, while OrigemMatricula below adds readaptação to
            // those two; changing one list does not change the other.
            if (item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaServidorMilitarCedidoPorOutroOrgao || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaAlteracaoUnidadeTrabalho)
            {
                layout.OrigemUG = item.OrigemUG.ToString();
            }
            if (item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaServidorMilitarCedidoPorOutroOrgao || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaReadaptacao || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaAlteracaoUnidadeTrabalho)
            {
                layout.OrigemMatricula = item.OrigemMatricula;
            }
            return layout;
        }
    }
}
