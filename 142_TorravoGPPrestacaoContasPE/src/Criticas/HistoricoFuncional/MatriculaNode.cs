 /*
  * Requires cdMatricula on every Histórico Funcional item, whatever its act type. It adds one
  * critica when the value is null, empty or whitespace, then forwards the item along the chain.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.Utils.Critica;

 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
{
    public class MatriculaNode : CriticaNode<HistoricoFuncionalDominio>
    {
        public MatriculaNode(IList<CamposCritica> criticas) : base("Histórico Funcional", criticas)
        {
        }

        public override void Processar(HistoricoFuncionalDominio item, int linha)
        {
            // This runs right after the CPF node in the chain built by
            // HistoricoFuncionalChainFactory.
            if (string.IsNullOrWhiteSpace(item.cdMatricula))
            {
                var mensagem = string.Format("O campo \"Matrícula\" é obrigatório quando o Tipo de Ato for \"Entrada de servidor/militar cedido por outro órgão\", \"Entrada por alteração de unidade de trabalho\" ou \"Entrada por readaptação\". {0}", CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(item));
                AdicionaCritica(mensagem);
            }

            base.Processar(item, linha);
        }
    }
  }
