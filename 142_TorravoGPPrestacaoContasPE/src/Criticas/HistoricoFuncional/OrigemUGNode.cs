 /*
  * Requires a positive OrigemUG when TipoAtoPessoal is EntradaServidorMilitarCedidoPorOutroOrgao
  * or EntradaAlteracaoUnidadeTrabalho. Other items skip the check, and every item is forwarded
  * along the chain.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
    public class OrigemUGNode : CriticaNode<HistoricoFuncionalDominio>
    {
        public OrigemUGNode(IList<CamposCritica> criticas) : base("Histórico Funcional", criticas)
        {
        }

        public override void Processar(HistoricoFuncionalDominio item, int linha)
        {
            if (item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaServidorMilitarCedidoPorOutroOrgao || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaAlteracaoUnidadeTrabalho)
            {
                // 0 and negatives fail while 1 passes. EntradaReadaptacao, which
                // OrigemMatriculaNode checks, is not part of this rule.
                if (item.OrigemUG <= 0 )
                {
                    var mensagem = string.Format("O campo \"Unidade Gestora de Origem\" é obrigatório quando o Tipo de Ato for \"Entrada de servidor/militar cedido por outro órgão\" ou \"Entrada por alteração de unidade de trabalho\". {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                    AdicionaCritica(mensagem);
                }
            }

            base.Processar(item, linha);
        }
    }
}
