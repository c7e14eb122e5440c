 /*
  * Checks the payroll record's TipoVinculo against Enums.TipoVinculoPE. An unknown value produces
  * a message quoting it and a hint pointing to SAGRES>De-Para>Tipo de Vínculo, after which the
  * record is forwarded.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
     public class TipoVinculoNode : CriticaNode<FolhaPagamentoDominio>
     {
         public TipoVinculoNode(IList<CamposCritica> criticas) : base("FolhaPagamento", criticas)
         {
         }
 
         public override void Processar(FolhaPagamentoDominio item, int linha)
         {
             if (!Enums.ValorExisteNoEnum(item.TipoVinculo, typeof(Enums.TipoVinculoPE), false))
             {
                 var mensagem = string.Format("Foi informado \"{0}\" para o campo \"Tipo de vínculo público\", este é um valor inválido, verifique o vínculo entre a Tabela De-Para com SAGRES. {1}", item.TipoVinculo, CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item));
                 // The hint is the SAGRES De-Para path that the message asks the user to check.
                 AdicionaCritica(mensagem, "SAGRES>De-Para>Tipo de Vínculo");
             }
 
             base.Processar(item, linha);
         }
     }
 }
