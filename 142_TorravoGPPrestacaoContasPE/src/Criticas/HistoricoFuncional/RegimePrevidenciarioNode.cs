 /*
  * For items whose TipoMovimentacao is Entrada or whose TipoAtoPessoal is
  * AlteracaoRegimePrevidenciario, runs an enum-membership check. On failure it adds a critica
  * carrying the SAGRES>De-Para>Tipo de Regime de Previdência hint. Other items skip the check, and
  * every item is forwarded along the chain.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
     /// <summary>
     /// Declared internal, so it can only be built inside this assembly, as
     /// HistoricoFuncionalChainFactory does, whereas the other nodes here are public.
     /// </summary>
     internal class RegimePrevidenciarioNode : CriticaNode<HistoricoFuncionalDominio>
     {
         public RegimePrevidenciarioNode(IList<CamposCritica> criticas) : base("Histórico Funcional", criticas)
         {
         }
 
         public override void Processar(HistoricoFuncionalDominio item, int linha)
         {
             if (item.TipoMovimentacao == Enums.TipoMovimentacaoPE.Entrada || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.AlteracaoRegimePrevidenciario)
             {
                 if (!Enums.ValorExisteNoEnum(item.RegimeTrabalho, typeof(Enums.RegimeTrabalhoPE), false))
                 {
                     var mensagem = string.Format("\"Regime Previdenciário\" é obrigatório quando o Tipo de Movimentação for \"Entrada\" ou quando o Tipo do Ato for \"Alteração de Regime Previdenciário\". Verifique o vínculo entre a Tabela De-Para com SAGRES. {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                     AdicionaCritica(mensagem, "SAGRES>De-Para>Tipo de Regime de Previdência");
                 }
             }
 
             base.Processar(item, linha);
         }
     }
 }
