/*
 * Produces the payroll critiques for a sequence of items. The list is created here and also handed
 * to every node of the chain from FolhaPagamentoChainFactory. Each item is converted to a
 * FolhaPagamentoLayout, and ValidadorAnnotation's results for that layout are appended. The same
 * item then goes through the node chain.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.FolhaPagamento
{
    public class GerarCriticaFolhaPagamento : IGerarCriticas<FolhaPagamentoDominio>
    {
        #region Construtores

        /// <summary>
        /// Also passed as the file name to ValidadorAnnotation.Validate; the nodes give the same
        /// "FolhaPagamento" name to their base.
        /// </summary>
        private const string _nomeArquivo = "FolhaPagamento";

        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaFolhaPagamento(IParametrosPernambuco parametrosPernambuco)
        {
            this._parametrosPernambuco = parametrosPernambuco;
        }

        #endregion Construtores

        public IList<CamposCritica> GerarCriticas(IEnumerable<FolhaPagamentoDominio> listaItensDominio)
        {
            List<CamposCritica> criticas = new List<CamposCritica>();

            CriticaNode<FolhaPagamentoDominio> noCritica = FolhaPagamentoChainFactory.BuildChain(_nomeArquivo, criticas);
            Conversor.FolhaPagamento.ConversorFolhaPagamento conversor = new Conversor.FolhaPagamento.ConversorFolhaPagamento();

            int linha = 0;
            foreach (FolhaPagamentoDominio item in listaItensDominio)
            {
                linha++;
                object[] parametros = { CriticasUtils.ObtemStringDadosServidorCriticaFolhaPagamento(item) };

                Layout.FolhaPagamentoLayout layout = Conversor.FolhaPagamento.ConversorFolhaPagamento.ConverterFolhaPagamento(item);

                // For each item, annotation results are appended before that item goes through the
                // chain.
                criticas.AddRange(CustomValidators.ValidadorAnnotation.Validate(layout, _nomeArquivo, parametros));

                noCritica.Processar(item, linha);
            }

            // An empty sequence skips the loop and returns the new, empty list.
            return criticas;
        }
    }
}
