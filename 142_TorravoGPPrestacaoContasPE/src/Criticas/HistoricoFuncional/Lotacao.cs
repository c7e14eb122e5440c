 /*
  * Makes Lotacao mandatory when the item's TipoMovimentacao is Entrada or its TipoAtoPessoal is
  * MudancaLotacao. Other items skip the check, and every item is forwarded along the chain
  * afterwards.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
     public class Lotacao : CriticaNode<HistoricoFuncionalDominio>
     {
         public Lotacao(IList<CamposCritica> criticas) : base("Histórico Funcional", criticas)
         {
         }
 
         public override void Processar(HistoricoFuncionalDominio item, int linha)
         {
             if (item.TipoMovimentacao== Enums.TipoMovimentacaoPE.Entrada || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.MudancaLotacao)
             {
                 // Null, empty or whitespace-only text counts as missing, so a Lotacao of "  " on
                 // an Entrada item adds one critica.
                 if (string.IsNullOrWhiteSpace(item.Lotacao))
                 {
                     var mensagem = string.Format("\"Lotação\" é obrigatório quando o Tipo de Movimentação for \"Entrada\" ou quando o Tipo do Ato for \"Mudança de Lotação\". {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                     AdicionaCritica(mensagem);
                 }
             }
             base.Processar(item, linha);
         }

     }
     
 }
