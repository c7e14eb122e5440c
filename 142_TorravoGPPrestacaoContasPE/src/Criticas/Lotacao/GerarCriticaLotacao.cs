/*
 * Produces the critiques for a sequence of Lotação records by running two checks on each one. The
 * first is annotation validation of the record converted to its layout form. The second is the
 * field chain built by LotacaoChainFactory. Both feed one list, which reaches the chain nodes
 * through the factory and is returned after the last record.
 */
using Torravo.GP.PrestacaoContas.PE.Conversor.Lotacao;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Lotacao
{
    public class GerarCriticaLotacao : IGerarCriticas<LotacaoDominio>
    {
        private const string _nomeArquivo = "Lotacao";

        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaLotacao(IParametrosPernambuco parametrosPernambuco)
        {
            _parametrosPernambuco = parametrosPernambuco;
        }

        public IList<CamposCritica> GerarCriticas(IEnumerable<LotacaoDominio> listaItensDominio)
        {
            List<CamposCritica> criticas = new List<CamposCritica>();
            CriticaNode<LotacaoDominio> firstChain = LotacaoChainFactory.BuildChain(_nomeArquivo, criticas);

            int linha = 0;
            ConversorLotacao conversorLotacao = new ConversorLotacao();
            foreach (LotacaoDominio itemDominio in listaItensDominio)
            {
                linha += 1;
                object[] parametrosValidacaoAnotacao = new object[] { CriticasUtils.ObtemStringDadosCriticaLotacao(itemDominio) };
                var lotacaoLayout = ConversorLotacao.ConverterLotacao(itemDominio);
                criticas.AddRange(ValidadorAnnotation.Validate(lotacaoLayout, _nomeArquivo, parametrosValidacaoAnotacao));
                firstChain.Processar(itemDominio, linha);
            }
            return criticas;
        }
    }
}
