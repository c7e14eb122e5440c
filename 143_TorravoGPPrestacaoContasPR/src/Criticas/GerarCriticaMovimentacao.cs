/*
 * Produces validation critiques for movimentação records in two passes. The blocking pass asks the
 * injected logical-closure processor whether the file may be generated from the start date in the
 * Paraná parameters, and turns a refusal into one critique. The informational pass runs each
 * record through a validator chain built by MovimentacaoChainFactory, and that chain writes its
 * findings into a list it shares with the caller.
 */
using Torravo.GP.PrestacaoContas.PR.BaixaLogica;
using Torravo.GP.PrestacaoContas.PR.Conversor.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Layout.Movimentacao;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public class GerarCriticaMovimentacao : IGerarCriticas<MovimentacaoDominio>
    {
        /// <summary>
        /// Stamped as NomeArquivo on every critique produced here, including those written by the
        /// chain.
        /// </summary>
        private const string _nomeArquivo = "Movimentacao";

        /// <summary>
        /// Injected dependencies; both are read only during the blocking pass.
        /// </summary>
        private IProcessarBaixaLogica<MovimentacaoHistorico> _baixaLogicaMovimentacao;
        private IParametrosParana _parametrosParana;


        public GerarCriticaMovimentacao(IProcessarBaixaLogica<MovimentacaoHistorico> baixaLogicaMovimentacao, IParametrosParana parametrosParana)
        {
            _baixaLogicaMovimentacao = baixaLogicaMovimentacao;
            _parametrosParana = parametrosParana;
        }

        public IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<MovimentacaoDominio> listaParametrosInstalacaoDominio)
        {
            // The domain list is never inspected here. Only the configured start date decides the
            // result, so even an empty list can produce a blocking critique.
            var baixaLogica = _baixaLogicaMovimentacao.PodeGerarArquivo(_parametrosParana.ObjetosParametros.HistoricoFuncionalParametros.DataInicio);
            var retGlobal = new List<CamposCritica>();
            
            // On refusal the processor's own error message becomes the critique text; otherwise
            // the returned list is empty.
            if (!baixaLogica.PodeGerarBaixaLogica)
            {
                CamposCritica ret = new CamposCritica();                
                ret.Mensagem = baixaLogica.MenErro;
                ret.NomeArquivo = _nomeArquivo;
                retGlobal.Add(ret);

            }

            return retGlobal;

        }

        public IList<CamposCritica> GerarCriticasInformativas(IEnumerable<MovimentacaoDominio> listaItensDominio)
        {
            var retGlobal = new List<CamposCritica>();

            // The chain receives retGlobal itself and appends to it, so the list returned below
            // holds whatever the chain found.
            var flowValidator = MovimentacaoChainFactory.BuildChain(_nomeArquivo, retGlobal);

            var numLinha = 0;
            foreach (var item in listaItensDominio)
            {
                // Incremented before processing, so line numbers start at 1 and follow the
                // enumeration order.
                numLinha++;
                flowValidator.Processar(item, numLinha);
            }

            return retGlobal;

        }

    }
}
