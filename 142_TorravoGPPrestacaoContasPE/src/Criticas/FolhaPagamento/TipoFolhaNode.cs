 /*
  * Checks that the payroll record's TipoFolha is a value of Enums.TipoFolhaPE, reports a rejected
  * value inside the message, then forwards the record.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
     public class TipoFolhaNode : CriticaNode<FolhaPagamentoDominio>
     {
         public TipoFolhaNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas)
         {
         }
 
         public override void Processar(FolhaPagamentoDominio item, int linha)
         {
             if (!Enums.ValorExisteNoEnum(item.TipoFolha, typeof(Enums.TipoFolhaPE), true))
             {
                 // The rejected value fills {0} and the server data fills {1}, so the user sees
                 // exactly which TipoFolha was refused.
                 var mensagem = string.Format("Foi informado \"{0}\" para o campo \"Tipo de Folha\", este é um valor inválido. {1}", item.TipoFolha, CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                 AdicionaCritica(mensagem);
             }
 
             base.Processar(item, linha);
         }
     }
 }
