 /*
  * Checks on every Histórico Funcional item that TipoVinculo is a value of Enums.TipoVinculoPE.
  * Otherwise it adds a critica quoting the rejected value with the SAGRES>De-Para>Tipo de Vínculo
  * hint, then forwards the item.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
     public class TipoVinculo : CriticaNode<HistoricoFuncionalDominio>
     {
         public TipoVinculo(IList<CamposCritica> criticas) : base("Histórico Funcional", criticas)
         {
         }
 
         public override void Processar(HistoricoFuncionalDominio item, int linha)
         {
             // Uses the same enum and hint as the payroll TipoVinculoNode, so both files report an
             // unmapped value the same way.
             if (!Enums.ValorExisteNoEnum(item.TipoVinculo, typeof(Enums.TipoVinculoPE), false))
             {
                 var mensagem = string.Format("Foi informado \"{0}\" para o campo \"Identificação do Tipo de vínculo público\", este é um valor inválido, verifique o vínculo entre a Tabela De-Para com SAGRES. {1}", item.TipoVinculo, CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                 AdicionaCritica(mensagem, "SAGRES>De-Para>Tipo de Vínculo");
             }
 
             base.Processar(item, linha);
         }
     }
 }
