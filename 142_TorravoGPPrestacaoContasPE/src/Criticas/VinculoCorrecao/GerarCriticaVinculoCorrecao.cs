/*
 * Produces the list of critiques for link-correction records. Each record is converted to its
 * layout form and checked by ValidadorAnnotation, and then it passes through a chain of fifteen
 * nodes. The chain is built once per call around the list that is returned, so both kinds of
 * critique collect in that one list.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Conversor;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VinculoCorrecao
{
	public class GerarCriticaVinculoCorrecao : IGerarCriticas<VinculoCorrecaoDominio>
    {
        private const string _nomeArquivo = "VinculoCorrecao";

        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaVinculoCorrecao(IParametrosPernambuco parametrosPernambuco)
        {
            _parametrosPernambuco = parametrosPernambuco;            
        }
        
        /// <summary>
        /// A fresh list is made on every call, so results never leak between calls. An empty input
        /// returns an empty list.
        /// </summary>
        public IList<CamposCritica> GerarCriticas(IEnumerable<VinculoCorrecaoDominio> listaItensDominio)
        {
            List<CamposCritica> criticas = new List<CamposCritica>();

            // The chain is handed the same list that this method returns, and it is built once per
            // call and reused for every record.
            CriticaNode<VinculoCorrecaoDominio> chainCriticas = VinculoCorrecaoChainFactory.BuildChain(_nomeArquivo, criticas);

	        var conversor = new ConversorVinculoCorrecao();
			
	        var linha = 0;
	        foreach (var item in listaItensDominio)
	        {
		        linha++;
		        var parametroErro = CriticasUtils.ObtemStringDadosServidorCriticaVinculoCorrecao(item);
                //Validando os atributos do layout     
				var vinculoCorrecaoLayout = ConversorVinculoCorrecao.ConverterVinculoCorrecao(item);

		        // The error context string is built from the domain record, not the converted
		        // layout, and is passed to every annotation critique for this record.
		        criticas.AddRange(ValidadorAnnotation.Validate(vinculoCorrecaoLayout,  _nomeArquivo,  parametroErro));
	            // Chain critiques for a record follow its annotation critiques, so each record's
	            // entries stay together in the order layout first, then chain.
	            chainCriticas.Processar(item, linha);
            }

            return criticas;
        }
    }

    public static class VinculoCorrecaoChainFactory
    {
        /// <summary>
        /// Builds three groups of five checks in a fixed order, for the old, new and removal
        /// records. Each group covers CPF, registration number, job code, link type and admission
        /// date. The old-record CPF node is the head and is what gets returned.
        /// </summary>
        public static CriticaNode<VinculoCorrecaoDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
        {
            var antigaCPFServidorNode = new CPFServidorAntigoNode(criticas);

            // Moving a node changes the order in which its critique appears for each record, but
            // not which records are checked.
            antigaCPFServidorNode
                .SetNext(new MatriculaAntigoNode(criticas))
                .SetNext(new CodigoCargoAntigoNode(criticas))
                .SetNext(new TipoVinculoAntigoNode(criticas))
                .SetNext(new DataAdmissaoAntigoNode(criticas))
                .SetNext(new CPFServidorNovoNode(criticas))
                .SetNext(new MatriculaNovoNode(criticas))
                .SetNext(new CodigoCargoNovoNode(criticas))
                .SetNext(new TipoVinculoNovoNode(criticas))
                .SetNext(new DataAdmissaoNovoNode(criticas))
				.SetNext(new CPFServidorExclusaoNode(criticas))
				.SetNext(new MatriculaExclusaoNode(criticas))
                .SetNext(new CodigoCargoExclusaoNode(criticas))
                .SetNext(new TipoVinculoExclusaoNode(criticas))
                .SetNext(new DataAdmissaoExclusaoNode(criticas)); 

            return antigaCPFServidorNode;
        }
    }
}
