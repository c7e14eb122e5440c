 /*
  * Requires OrigemMatricula when TipoAtoPessoal is EntradaServidorMilitarCedidoPorOutroOrgao,
  * EntradaAlteracaoUnidadeTrabalho or EntradaReadaptacao. Other items skip the check, and every
  * item is forwarded along the chain.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
     public class OrigemMatriculaNode : CriticaNode<HistoricoFuncionalDominio>
     {
         public OrigemMatriculaNode(IList<CamposCritica> criticas) : base("Histórico Funcional", criticas)
         {
         }
 
         public override void Processar(HistoricoFuncionalDominio item, int linha)
         {
             if (item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaServidorMilitarCedidoPorOutroOrgao || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaAlteracaoUnidadeTrabalho || item.TipoAtoPessoal == Enums.TipoAtoPessoalPE.EntradaReadaptacao)
             {
                 // Blank text counts as missing. For example, an EntradaReadaptacao item with
                 // OrigemMatricula " " adds one critica, while the same value on another act type
                 // adds none.
                 if (string.IsNullOrWhiteSpace(item.OrigemMatricula))
                 {
                     var mensagem = string.Format("O campo \"Matrícula de Origem\" é obrigatório quando o Tipo de Ato for \"Entrada de servidor/militar cedido por outro órgão\", \"Entrada por alteração de unidade de trabalho\" ou \"Entrada por readaptação\". {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                     AdicionaCritica(mensagem);
                 }
             }

             base.Processar(item, linha);
         }

     }
  }
