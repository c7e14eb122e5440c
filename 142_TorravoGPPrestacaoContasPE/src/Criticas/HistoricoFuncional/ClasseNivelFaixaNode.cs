 /*
  * Makes ClasseNivelFaixa mandatory on a Histórico Funcional item when its TipoMovimentacao is
  * Entrada or its TipoAtoPessoal is Promocao. Other items are not checked, and every item is
  * forwarded along the chain.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;
 
 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
 {
     public class ClasseNivelFaixaNode : CriticaNode<HistoricoFuncionalDominio>
     {
         public ClasseNivelFaixaNode(IList<CamposCritica> criticas) : base("Histórico Funcional", criticas)
         {
         }
 
         public override void Processar(HistoricoFuncionalDominio item, int linha)
         {
             // Either condition alone triggers the requirement, so a Promocao act with a
             // non-Entrada movement still needs the field. Blank text counts as missing.
             if (item.TipoMovimentacao == Enums.TipoMovimentacaoPE.Entrada || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.Promocao)
             {
                 if (string.IsNullOrWhiteSpace(item.ClasseNivelFaixa))
                 {
                     var mensagem = string.Format("\"Classe, Nivel, Faixa\" é obrigatório quando o Tipo de Movimentação for \"Entrada\" ou quando o Tipo do Ato for \"Promoção\". {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                     AdicionaCritica(mensagem);
                 }
             }
             base.Processar(item, linha);
         }
     }
 }
