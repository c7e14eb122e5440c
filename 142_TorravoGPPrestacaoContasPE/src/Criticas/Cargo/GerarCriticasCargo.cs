/*
 * Produces the critiques for a sequence of Cargo items. Each item is converted to its layout form
 * and checked by ValidadorAnnotation, and then the same domain item runs through the Cargo chain.
 * The chain is built once, over the list that is finally returned, so all items share it.
 */
using Torravo.GP.PrestacaoContas.PE.Conversor.Cargo;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Cargo
{
    public class GerarCriticasCargo : IGerarCriticas<CargoDominio>
    {
        private const string _nomeArquivo = "Cargo";
        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticasCargo(IParametrosPernambuco parametrosPernambuco)
        {
            _parametrosPernambuco = parametrosPernambuco;
        }

        public IList<CamposCritica> GerarCriticas(IEnumerable<CargoDominio> listaItensDominio)
        {
            var criticas = new List<CamposCritica>();
            var chainCargoCritica = CargoChainFactory.BuildChain(_nomeArquivo, criticas);

            new ConversorCargo();
            var countLinha = 0;
            foreach (var itemDominio in listaItensDominio)
            {
                countLinha++;
                var referencias = new object[] { CriticasUtils.ObtemStringDadosCriticaCargo(itemDominio) };

                var itemLayout = ConversorCargo.ConverterCargo(itemDominio);
                // For each item, the annotation results are added before the chain runs for that
                // item.
                criticas.AddRange(ValidadorAnnotation.Validate(itemLayout, _nomeArquivo, referencias));

                chainCargoCritica.Processar(itemDominio, countLinha);
            }
            return criticas;
        }
    }
}
