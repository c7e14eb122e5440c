 /*
  * Validates DataObito only for items whose TipoAtoPessoal is Falecimento: the date must be filled
  * in and must not lie after today. Items of any other act type skip both checks but are still
  * forwarded along the chain.
  */
 using System;
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;
 
 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
 {
     public class DataObitoNode : CriticaNode<HistoricoFuncionalDominio>
     {
         public DataObitoNode(IList<CamposCritica> criticas) : base("Histórico Funcional", criticas)
         {
         }
 
         public override void Processar(HistoricoFuncionalDominio item, int linha)
         {
             if (item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.Falecimento)
             {
                 // MinValue counts as blank.
                 if (item.DataObito == DateTime.MinValue)
                 {
                     var mensagem = string.Format("O campo \"Data do Óbito\" está em branco porém é requerido quandoo Tipo de Ato é \"Falecimento\". {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                     AdicionaCritica(mensagem);
                 }
 
                 // Comparing .Date ignores time of day, so a death recorded today passes. A
                 // MinValue date fails only the first check, never this one.
                 if (item.DataObito.Date > DateTime.Now.Date)
                 {
                     var mensagem = string.Format("O campo \"Data do Óbito\" deve ter uma data menor ou igual a data atual. {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                     AdicionaCritica(mensagem);
                 }
             }
 
             base.Processar(item, linha);
         }
     }
 }
