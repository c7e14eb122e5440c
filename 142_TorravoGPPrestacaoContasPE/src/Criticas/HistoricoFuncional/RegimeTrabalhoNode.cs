 /*
  * For items whose TipoMovimentacao is Entrada or whose TipoAtoPessoal is AlteracaoRegimeTrabalho,
  * requires RegimeTrabalho to be a value of Enums.RegimeTrabalhoPE. A failure adds a critica with
  * a SAGRES De-Para hint. Other items skip the check, and every item is forwarded along the chain.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
     public class RegimeTrabalhoNode : CriticaNode<HistoricoFuncionalDominio>
     {
         public RegimeTrabalhoNode(IList<CamposCritica> criticas) : base("Histórico Funcional", criticas)
         {
         }
 
         public override void Processar(HistoricoFuncionalDominio item, int linha)
         {
             if (item.TipoMovimentacao == Enums.TipoMovimentacaoPE.Entrada || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.AlteracaoRegimeTrabalho)
             {
                 // An out-of-enum value is reported with the same wording as an empty one, since
                 // membership is the only test.
                 if (!Enums.ValorExisteNoEnum(item.RegimeTrabalho, typeof(Enums.RegimeTrabalhoPE), false))
                 {
                     var mensagem = string.Format("\"Regime de Trabalho\" é obrigatório quando o Tipo de Movimentação for \"Entrada\" ou quando o Tipo do Ato for \"Alteração de Regime de Trabalho\". Verifique o vínculo entre a Tabela De-Para com SAGRES. {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                     AdicionaCritica(mensagem, "SAGRES>De-Para>Tipo de Regime de Trabalho");
                 }
             }
             base.Processar(item, linha);
         }
     }
 }
