 /*
  * Validates DataAdmissao on a payroll record with two independent checks, one for a missing date
  * and one for a future date, then forwards the record along the chain.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;
 
 namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
 {
     public class DataAdmissaoNode : CriticaNode<FolhaPagamentoDominio>
     {
         public DataAdmissaoNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas)
         {
         }
 
 
         public override void Processar(FolhaPagamentoDominio item, int linha)
         {
             // MinValue is treated as the unfilled date.
             if (item.DataAdmissao == System.DateTime.MinValue)
             {
                 var mensagem = string.Format("O campo \"Data de Admissão\" é obrigatório. {0}", CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                 AdicionaCritica(mensagem);
             }

             // Time of day is dropped before comparing, so an admission later today passes.
             // MinValue can never be in the future, so at most one of the two messages appears per
             // record.
             if (item.DataAdmissao.Date > System.DateTime.Now.Date)
             {
                 var mensagem = string.Format("O campo \"Data de Admissão\" deve ter uma data menor ou igual a data atual. {0}", CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                 AdicionaCritica(mensagem);
             }
             
             base.Processar(item, linha);
         }
     }
 }
