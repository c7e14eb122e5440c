/*
 * Gathers critiques for a sequence of ClasseNivelFaixa records. A chain from
 * ClasseNivelFaixaChainFactory is built once with the result list. Each record is both converted
 * for attribute validation and run through the chain, and both kinds of critique are returned
 * together in that list.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Vinculo
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Conversor.ClasseNivelFaixa;
    using Torravo.GP.PrestacaoContas.PE.Criticas.ClasseNivelFaixa;
    using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.PE.Layout;
    using Torravo.GP.PrestacaoContas.PE.Parametros;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class GerarCriticaClasseNivelFaixa : IGerarCriticas<ClasseNivelFaixaDominio>
    {
        private const string _nomeArquivo = "ClasseNivelFaixa";

        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaClasseNivelFaixa(IParametrosPernambuco parametrosPernambuco)
        {
            this._parametrosPernambuco = parametrosPernambuco;
        }

        public IList<CamposCritica> GerarCriticas(IEnumerable<ClasseNivelFaixaDominio> listaItensDominio)
        {
            var listaCamposCriticas = new List<CamposCritica>();
            // Built once and reused for every record. The result list is handed to the nodes at
            // construction.
            var criticaNode = ClasseNivelFaixaChainFactory.BuildChain(_nomeArquivo, listaCamposCriticas);
            var conversor = new ConversorClasseNivelFaixa();
            var linha = 0;

            foreach (var itemDomino in listaItensDominio)
            {
                // The first record gets linha 1. An empty sequence returns an empty list.
                linha++;
                var dadosServidor = new object[]
                {
                    CriticasUtils.ObtemStringDadosCriticaClasseNivelFaixa(itemDomino),
                };

                var itemLayout = ConversorClasseNivelFaixa.ConverterClasseNivelFaixa(itemDomino);
                // Annotation critiques for a record are appended before the chain processes the
                // same record. The record's data string fills each {0} placeholder.
                listaCamposCriticas.AddRange(ValidadorAnnotation.Validate(itemLayout, _nomeArquivo, dadosServidor));
                criticaNode.Processar(itemDomino, linha);
            }

            return listaCamposCriticas;
        }
    }
}
