/*
 * Gathers critiques for a sequence of vínculo records. The chain from VinculoChainFactory is built
 * once with the result list. Each record's layout form is validated through its attributes, and
 * its domain form goes through the chain. Both feed the list that is returned.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Vinculo
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Conversor;
    using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.PE.Layout;
    using Torravo.GP.PrestacaoContas.PE.Parametros;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class GerarCriticaVinculo : IGerarCriticas<VinculoDominio>
    {
        private const string _nomeArquivo = "Vinculo";
        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaVinculo(IParametrosPernambuco parametrosPernambuco)
        {
            this._parametrosPernambuco = parametrosPernambuco;
        }

        public IList<CamposCritica> GerarCriticas(IEnumerable<VinculoDominio> listaItensDominio)
        {
            var listaCamposCriticas = new List<CamposCritica>();
            // Built once and reused for every record. The result list is handed to the nodes at
            // construction.
            var criticaNode = VinculoChainFactory.BuildChain(_nomeArquivo, listaCamposCriticas);
            var conversor = new ConversorVinculo();
            var linha = 0;

            foreach (var itemDomino in listaItensDominio)
            {
                // The first record gets linha 1. An empty sequence returns an empty list.
                linha++;
                var dadosServidor = new object[]
                {
                    CriticasUtils.ObtemStringDadosServidorCriticaVinculo(itemDomino),
                };

                var itemLayout = ConversorVinculo.ConverterVinculo(itemDomino);
                // The servidor data string becomes the {0} argument of each failing attribute's
                // message.
                listaCamposCriticas.AddRange(ValidadorAnnotation.Validate(itemLayout, _nomeArquivo, dadosServidor));
                criticaNode.Processar(itemDomino, linha);
            }

            return listaCamposCriticas;
        }
    }
}
