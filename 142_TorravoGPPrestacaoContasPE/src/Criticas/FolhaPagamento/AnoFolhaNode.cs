 /*
  * Flags a payroll record whose AnoFolha lies outside 1 to 9999, then passes the record on through
  * base.Processar so later nodes still run.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
     public class AnoFolhaNode : CriticaNode<FolhaPagamentoDominio>
     {
         public AnoFolhaNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas)
         {
         }
 
         public override void Processar(FolhaPagamentoDominio item, int linha)
         {
             // Zero is rejected along with negatives: 0 and 10000 each produce a message, while 1
             // and 9999 pass.
             if (item.AnoFolha <= 0 || item.AnoFolha > 9999)
             {
                 var mensagem = string.Format("O campo \"Ano de Geração da Folha\" informado não pode ser menor que 0 ou maior que 9999. {0}", CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                 AdicionaCritica(mensagem);
             }
 
             base.Processar(item, linha);
         }
     }
 }
