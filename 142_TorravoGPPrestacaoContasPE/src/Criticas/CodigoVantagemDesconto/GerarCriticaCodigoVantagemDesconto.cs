/*
 * Produces the critiques for a sequence of vantagem/desconto records. One chain is built up front
 * with the result list. Each record is then converted to its layout form for attribute validation,
 * and its domain form is run through the chain. Both kinds of critique end up in the single list
 * that is returned.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.CodigoVantagemDesconto
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Conversor.CodigoVantagemDesconto;
    using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.PE.Layout;
    using Torravo.GP.PrestacaoContas.PE.Parametros;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class GerarCriticaCodigoVantagemDesconto : IGerarCriticas<CodigoVantagemDescontoDominio>
    {
        private const string _nomeArquivo = "CodigoVantagemDesconto";
        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaCodigoVantagemDesconto(IParametrosPernambuco parametrosPernambuco)
        {
            this._parametrosPernambuco = parametrosPernambuco;
        }

        public IList<CamposCritica> GerarCriticas(IEnumerable<CodigoVantagemDescontoDominio> listaItensDominio)
        {
            var listaCamposCriticas = new List<CamposCritica>();
            // Built once and reused for every record. The result list is handed to the nodes at
            // construction.
            var criticaNode = CodigoVantagemDescontoChainFactory.BuildChain(_nomeArquivo, listaCamposCriticas);
            var conversor = new ConversorCodigoVantagemDesconto();
            var linha = 0;

            foreach (var itemDomino in listaItensDominio)
            {
                // The first record gets linha 1. An empty sequence returns an empty list without
                // the chain ever running.
                linha++;

                var dadosServidor = new object[]
                {
                    CriticasUtils.ObtemStringDadosCriticaCodigoVantagemDesconto(itemDomino),
                };

                var itemLayout = ConversorCodigoVantagemDesconto.ConverterCodigoVantagemDesconto(itemDomino);
                // The record's data string fills the {0} placeholder of each failing attribute's
                // error message. These critiques are appended before the chain runs for the same
                // record.
                listaCamposCriticas.AddRange(ValidadorAnnotation.Validate(itemLayout, _nomeArquivo, dadosServidor));
                criticaNode.Processar(itemDomino, linha);
            }

            return listaCamposCriticas;
        }
    }
}
