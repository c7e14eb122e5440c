/*
 * Produces the criticas for a batch of DependenteCorrecao rows. For each row it builds a servidor
 * description, converts the row to its layout form for data-annotation validation, and appends
 * those results. It then runs the node chain on the domain row, and all results go into one list,
 * which is returned.
 */
using Torravo.GP.PrestacaoContas.PE.Conversor.DependenteCorrecao;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.DependenteCorrecao
{
    public class GerarCriticaDependenteCorrecao : IGerarCriticas<DependenteCorrecaoDominio>
    {
        /// <summary>
        /// This name is passed both to the chain factory and to the annotation validator.
        /// </summary>
        private const string _nomeArquivo = "DependenteCorrecao";

        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaDependenteCorrecao(IParametrosPernambuco parametrosPernambuco)
        {
            _parametrosPernambuco = parametrosPernambuco;
        }

        public IList<CamposCritica> GerarCriticas(IEnumerable<DependenteCorrecaoDominio> listaItensDominio)
        {
            List<CamposCritica> criticas = new List<CamposCritica>();

            // A fresh chain is built on each call, over the same list that this method returns.
            CriticaNode<DependenteCorrecaoDominio> chain = DependenteCorrecaoChainFactory.BuildChain(_nomeArquivo, criticas);

            var converter = new ConversorDependenteCorrecao();

            // Row numbers start at 1, so the first item is processed with rowFile equal to 1. An
            // empty sequence returns an empty list.
            int rowFile = 0;
            foreach (DependenteCorrecaoDominio itemDominio in listaItensDominio)
            {
                rowFile++;

                // The servidor description is wrapped in a one-element object array, which is
                // passed to Validate as extra data.
                var dadosServidor = new object[] { CriticasUtils.ObtemStringDadosServidorCriticaDependenteCorrecao(itemDominio) };

                DependenteCorrecaoLayout itemLayout = ConversorDependenteCorrecao.ConverterDependenteCorrecao(itemDominio);

                // A row's annotation criticas are added before the chain runs on that row, so they
                // come before that row's node criticas in the list.
                criticas.AddRange((CustomValidators.ValidadorAnnotation.Validate(itemLayout, _nomeArquivo, dadosServidor)));

                chain.Processar(itemDominio, rowFile);
            }

            return criticas;
        }
    }
}
