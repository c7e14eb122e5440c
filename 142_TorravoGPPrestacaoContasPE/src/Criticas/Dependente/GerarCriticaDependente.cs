/*
 * Collects critiques for a sequence of dependente records. The layout form of each record goes
 * through ValidadorAnnotation, and the domain form goes through the chain from
 * DependenteChainFactory. Both feed one list, which is returned after the last record.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Dependente
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Conversor.Dependente;
    using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.PE.Layout;
    using Torravo.GP.PrestacaoContas.PE.Parametros;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class GerarCriticaDependente : IGerarCriticas<DependenteDominio>
    {
        private const string _nomeArquivo = "Dependente";

        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaDependente(IParametrosPernambuco parametrosPernambuco)
        {
            this._parametrosPernambuco = parametrosPernambuco;
        }

        public IList<CamposCritica> GerarCriticas(IEnumerable<DependenteDominio> listaItensDominio)
        {
            var listaCamposCriticas = new List<CamposCritica>();
            // Built once and reused for every record. The result list is handed to the nodes at
            // construction.
            var criticaNode = DependenteChainFactory.BuildChain(_nomeArquivo, listaCamposCriticas);
            var conversor = new ConversorDependente();
            var linha = 0;

            foreach (var itemDomino in listaItensDominio)
            {
                // linha is 1 for the first record and is passed to the chain along with it.
                linha++;
                var dadosServidor = new object[]
                {
                    CriticasUtils.ObtemStringDadosServidorCriticaDependente(itemDomino),
                };

                var itemLayout = ConversorDependente.ConverterDependente(itemDomino);
                // The servidor data string becomes the {0} argument of each failing attribute's
                // message.
                listaCamposCriticas.AddRange(ValidadorAnnotation.Validate(itemLayout, _nomeArquivo, dadosServidor));
                criticaNode.Processar(itemDomino, linha);
            }

            return listaCamposCriticas;
        }
    }
}
