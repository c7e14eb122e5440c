/*
 * Produces the critiques for a sequence of HistoricoFuncionalCorrecao items. The critique list is
 * created here and handed to every node of the chain from HistoricoFuncionalCorrecaoChainFactory.
 * Each item is converted to a HistoricoFuncionalCorrecaoLayout, and ValidadorAnnotation's results
 * for it are appended. The item then goes through the node chain with its line number. The caller
 * receives that single list.
 */
using Torravo.GP.PrestacaoContas.PE.Conversor.HistoricoFuncionalCorrecao;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncionalCorrecao
{
    public class GerarCriticaHistoricoFuncionalCorrecao : IGerarCriticas<HistoricoFuncionalCorrecaoDominio>
    {
        #region Construtores

        /// <summary>
        /// Used both as the file name for ValidadorAnnotation.Validate and for building the chain;
        /// the nodes pass the same literal to their base.
        /// </summary>
        private const string _nomeArquivo = "HistoricoFuncionalCorrecao";
        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaHistoricoFuncionalCorrecao(IParametrosPernambuco parametrosPernambuco)
        {
            this._parametrosPernambuco = parametrosPernambuco;
        }

        #endregion Construtores

        public IList<CamposCritica> GerarCriticas(IEnumerable<HistoricoFuncionalCorrecaoDominio> listaItensDominio)
        {
            List<CamposCritica> criticas = new List<CamposCritica>();

            // The chain is built once per call and reused for every item in the loop below.
            CriticaNode<HistoricoFuncionalCorrecaoDominio> noCritica = HistoricoFuncionalCorrecaoChainFactory.BuildChain(_nomeArquivo, criticas);
            ConversorHistoricoFuncionalCorrecao conversor = new ConversorHistoricoFuncionalCorrecao();

            int linha = 0;
            foreach (HistoricoFuncionalCorrecaoDominio item in listaItensDominio)
            {
                linha++;
                // The servant data string is recomputed for each item and given to Validate as its
                // only parameter.
                object[] parametros = { CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncionalCorrecao(item) };

                HistoricoFuncionalCorrecaoLayout layout = ConversorHistoricoFuncionalCorrecao.ConverterHistoricoFuncionalCorrecao(item);

                // An item's annotation results are added before that same item is processed by the
                // chain.
                criticas.AddRange(CustomValidators.ValidadorAnnotation.Validate(layout, _nomeArquivo, parametros));

                noCritica.Processar(item, linha);
            }

            // If the input is empty, the loop never runs and a new, empty list comes back.
            return criticas;
        }
    }
}
