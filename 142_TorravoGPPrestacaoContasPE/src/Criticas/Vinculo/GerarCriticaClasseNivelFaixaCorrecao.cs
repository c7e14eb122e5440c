/*
 * Gathers critiques for a sequence of ClasseNivelFaixaCorrecao records. A chain from
 * ClasseNivelFaixaCorrecaoChainFactory is built once with the result list. Each record's converted
 * layout form is validated through its attributes, and its domain form is run through the chain,
 * so both kinds of critique come back in the single returned list.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.Vinculo
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Conversor.ClasseNivelFaixaCorrecao;
    using Torravo.GP.PrestacaoContas.PE.Criticas.ClasseNivelFaixaCorrecao;
    using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.PE.Layout;
    using Torravo.GP.PrestacaoContas.PE.Parametros;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class GerarCriticaClasseNivelFaixaCorrecao : IGerarCriticas<ClasseNivelFaixaCorrecaoDominio>
    {
        private const string _nomeArquivo = "ClasseNivelFaixaCorrecao";

        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaClasseNivelFaixaCorrecao(IParametrosPernambuco parametrosPernambuco)
        {
            this._parametrosPernambuco = parametrosPernambuco;
        }

        public IList<CamposCritica> GerarCriticas(IEnumerable<ClasseNivelFaixaCorrecaoDominio> listaItensDominio)
        {
            var listaCamposCriticas = new List<CamposCritica>();
            // Built once and reused for every record. The result list is handed to the nodes at
            // construction.
            var criticaNode = ClasseNivelFaixaCorrecaoChainFactory.BuildChain(_nomeArquivo, listaCamposCriticas);
            var conversor = new ConversorClasseNivelFaixaCorrecao();
            var linha = 0;

            foreach (var itemDomino in listaItensDominio)
            {
                // The first record gets linha 1. An empty sequence returns an empty list without
                // the chain running.
                linha++;
                var dadosServidor = new object[]
                {
                    CriticasUtils.ObtemStringDadosCriticaClasseNivelFaixaCorrecao(itemDomino),
                };

                var itemLayout = ConversorClasseNivelFaixaCorrecao.ConverterClasseNivelFaixaCorrecao(itemDomino);
                // Annotation critiques for a record are appended before the chain processes the
                // same record. The record's data string fills each {0} placeholder.
                listaCamposCriticas.AddRange(ValidadorAnnotation.Validate(itemLayout, _nomeArquivo, dadosServidor));
                criticaNode.Processar(itemDomino, linha);
            }

            return listaCamposCriticas;
        }
    }
}
