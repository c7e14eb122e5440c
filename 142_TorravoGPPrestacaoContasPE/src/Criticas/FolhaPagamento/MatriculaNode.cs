 /*
  * Requires cdMatricula on every payroll record, adding a critica when it is missing, then
  * forwards the record along the chain.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
     public class MatriculaNode : CriticaNode<FolhaPagamentoDominio>
     {
         public MatriculaNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas)
         {
         }
 
         public override void Processar(FolhaPagamentoDominio item, int linha)
         {
             // Null, empty and whitespace-only values such as "   " are all treated as missing.
             if (string.IsNullOrWhiteSpace(item.cdMatricula))
             {
                 var mensagem = string.Format("O campo \"Matrícula\" é obrigatório. {0}",
                     CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                 AdicionaCritica(mensagem);
             }
 
             base.Processar(item, linha);
         }
     }
 }
