/*
 * Produces the list of critiques for a sequence of earnings or deduction records. Each record is
 * converted to its layout form and run through ValidadorAnnotation, and then the same record goes
 * through a chain of field nodes built once per call. One list is created per call, shared with
 * every node in the chain, and returned at the end.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Conversor.VantagemDesconto;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
	public class GerarCriticaVantagemDesconto : IGerarCriticas<VantagemDescontoDominio>
    {
        private const string _nomeArquivo = "VantagemDesconto";

        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaVantagemDesconto(IParametrosPernambuco parametrosPernambuco)
        {
            _parametrosPernambuco = parametrosPernambuco;            
        }

        /// <summary>
        /// A new list is made on each call, so critiques from earlier calls never carry over. An
        /// empty input returns an empty list.
        /// </summary>
        public IList<CamposCritica> GerarCriticas(IEnumerable<VantagemDescontoDominio> listaItensDominio)
        {
            List<CamposCritica> criticas = new List<CamposCritica>();

            // The chain receives the same list that is returned, so every node is built around
            // this call's list.
            CriticaNode<VantagemDescontoDominio> chainCriticas = VantagemDescontoChainFactory.BuildChain(_nomeArquivo, criticas);

            var conversor = new ConversorVantagemDesconto();
			
            var linha = 0;
            foreach (var item in listaItensDominio)
            {
                linha++;
                var parametroErro = CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item);

                // Validando os atributos do layout
                var vantagemDescontoLayout = ConversorVantagemDesconto.ConverterVantagemDesconto(item);

                // Annotation critiques for a record are added before its chain critiques, so for
                // each record the layout errors come first in the returned list.
                criticas.AddRange(ValidadorAnnotation.Validate(vantagemDescontoLayout, _nomeArquivo,  parametroErro));

                // One chain instance is reused for every record, starting at its head node.
                chainCriticas.Processar(item,linha);
            }

            return criticas;
        }
    }

	public static class VantagemDescontoChainFactory
	{
		/// <summary>
		/// Builds the validation chain in a fixed order: CPF, registration number, job code, link
		/// type, admission date, month, year, payroll type, pay-item code, amount and funding
		/// source. The head node is returned so callers begin at the CPF check.
		/// </summary>
		public static CriticaNode<VantagemDescontoDominio> BuildChain(string nomeArquivo, IList<CamposCritica> criticas)
		{
			var cpfNode = new CPFServidorNode(criticas);

			cpfNode
				.SetNext(new MatriculaNode(criticas))
				.SetNext(new CodigoCargoNode(criticas))
				.SetNext(new TipoVinculoPublicoNode(criticas))
				.SetNext(new DataAdmissaoNode(criticas))
				.SetNext(new MesFolhaNode(criticas))
				.SetNext(new AnoFolhaNode(criticas))
				.SetNext(new TipoFolhaNode(criticas))
				.SetNext(new CodigoVantagemDescontoNode(criticas))
				.SetNext(new ValorVantagemDescontoNode(criticas))
                .SetNext(new FonteRecursoNode(criticas));
                

			return cpfNode;
		}
	}
}
