/*
 * Single entry point for the Paraná validations. It holds one IGerarCriticas generator per record
 * type, injected through the constructor. Each public method forwards its list to exactly one of
 * them and returns that generator's result unchanged. The facade keeps no state besides these
 * references and adds, filters or reorders nothing, so any call order is whatever the generators
 * themselves require. For several types only one of the two kinds of check is exposed.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public class GerarCriticasParanaFacade : IGerarCriticasFacade
    {
        /// <summary>
        /// Through this facade ParametrosInstalacao has only impeditive checks, reached via the
        /// unqualified GerarCriticasImpeditivas.
        /// </summary>
        private readonly IGerarCriticas<ParametrosInstalacaoDominio> _geradorCriticasParametrosInstalacao;
        private readonly IGerarCriticas<InscritosDominio> _geradorCriticasInscritos;
        private readonly IGerarCriticas<FolhaDominio> _geradorCriticasFolha;
        private readonly IGerarCriticas<FolhaServidorDominio> _geradorCriticasFolhaServidor;
        private readonly IGerarCriticas<FolhaVerbasDominio> _geradorCriticasFolhaVerbas;
        /// <summary>
        /// VerbaSIAP is reached only for impeditive checks; GerarCriticasVerbaSIAP throws
        /// NotSupportedException on informative ones.
        /// </summary>
        private readonly IGerarCriticas<VerbaSIAPDominio> _geradorCriticasVerbaSIAP;
        private readonly IGerarCriticas<ServidorDominio> _geradorCriticasServidor;
        /// <summary>
        /// Both Movimentacao methods forward here, and with GerarCriticasMovimentacao injected the
        /// impeditive one throws NotSupportedException.
        /// </summary>
        private readonly IGerarCriticas<MovimentacaoDominio> _geradorCriticasMovimentacao;

        /// <summary>
        /// Stores the eight generators exactly as given; each one is first used only when its own
        /// method is called.
        /// </summary>
        public GerarCriticasParanaFacade(IGerarCriticas<ParametrosInstalacaoDominio> geradorCriticasParams,
            IGerarCriticas<InscritosDominio> geradorCriticasInscritos,
            IGerarCriticas<FolhaDominio> geradorCriticasFolha,
            IGerarCriticas<FolhaServidorDominio> geradorCriticasFolhaServidor,
            IGerarCriticas<FolhaVerbasDominio> geradorCriticasFolhaVerbas,
            IGerarCriticas<VerbaSIAPDominio> geradorCriticasVerbaSIAP,
            IGerarCriticas<ServidorDominio> geradorCriticasServidor,
            IGerarCriticas<MovimentacaoDominio> geradorCriticasMovimentacao)
        {
            _geradorCriticasParametrosInstalacao = geradorCriticasParams;
            _geradorCriticasInscritos = geradorCriticasInscritos;
            _geradorCriticasFolha = geradorCriticasFolha;
            _geradorCriticasFolhaServidor = geradorCriticasFolhaServidor;
            _geradorCriticasFolhaVerbas = geradorCriticasFolhaVerbas;
            _geradorCriticasVerbaSIAP = geradorCriticasVerbaSIAP;
            _geradorCriticasServidor = geradorCriticasServidor;
            _geradorCriticasMovimentacao = geradorCriticasMovimentacao;
        }

        public IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<ParametrosInstalacaoDominio> lstParamsInstalacao)
        {
            // Returns whatever the injected ParametrosInstalacao generator reports, as the same
            // list instance.
            return _geradorCriticasParametrosInstalacao.GerarCriticasImpeditivas(lstParamsInstalacao);
        }

        /// <summary>
        /// Only the informative check is exposed for Inscritos; GerarCriticasInscritos returns an
        /// empty impeditive list for any input.
        /// </summary>
        public IList<CamposCritica> GerarCriticasInformativasInscritos(IEnumerable<InscritosDominio> lstDominioInscritos)
        {
            return _geradorCriticasInscritos.GerarCriticasInformativas(lstDominioInscritos);
        }

        /// <summary>
        /// With GerarCriticasFolha injected, this returns one impeditive critica when the Folha
        /// list is empty and none otherwise.
        /// </summary>
        public IList<CamposCritica> GerarCriticasImpeditivasFolha(IEnumerable<FolhaDominio> lstDominioFolha)
        {
            return _geradorCriticasFolha.GerarCriticasImpeditivas(lstDominioFolha);
        }

        public IList<CamposCritica> GerarCriticasInformativasFolha(IEnumerable<FolhaDominio> lstDominioFolha)
        {
            return _geradorCriticasFolha.GerarCriticasInformativas(lstDominioFolha);
        }

        /// <summary>
        /// With GerarCriticasFolhaServidor injected, the result starts with the duplicate-key
        /// criticas, marked impeditive, followed by the per-line findings.
        /// </summary>
        public IList<CamposCritica> GerarCriticasInformativasFolhaServidor(IEnumerable<FolhaServidorDominio> lstDominioFolhaServidor)
        {
            return _geradorCriticasFolhaServidor.GerarCriticasInformativas(lstDominioFolhaServidor);
        }

        public IList<CamposCritica> GerarCriticasInformativasFolhaVerbas(IEnumerable<FolhaVerbasDominio> lstDominioFolhaVerbas)
        {
            return _geradorCriticasFolhaVerbas.GerarCriticasInformativas(lstDominioFolhaVerbas);
        }

        /// <summary>
        /// With GerarCriticasVerbaSIAP injected, an empty list gives a single message, and a
        /// non-empty list runs the VerbaSIAP chain.
        /// </summary>
        public IList<CamposCritica> GerarCriticaVerbaSIAPImpeditivas(IEnumerable<VerbaSIAPDominio> lstVerbaSIAPDominio)
        {
            return _geradorCriticasVerbaSIAP.GerarCriticasImpeditivas(lstVerbaSIAPDominio);
        }

        public IList<CamposCritica> GerarCriticasInformativasServidor(IEnumerable<ServidorDominio> lstServidorDominio)
        {
            return _geradorCriticasServidor.GerarCriticasInformativas(lstServidorDominio);
        }        
        /// <summary>
        /// Returns an empty list when GerarCriticasMovimentacao is the injected generator.
        /// </summary>
        public IList<CamposCritica> GerarCriticasInformativasMovimentacao(IEnumerable<MovimentacaoDominio> lstMovimentacaoDominio)
        {
            return _geradorCriticasMovimentacao.GerarCriticasInformativas(lstMovimentacaoDominio);
        }
        public IList<CamposCritica> GerarCriticasImpeditivasMovimentacao(IEnumerable<MovimentacaoDominio> lstMovimentacaoDominio)
        {
            return _geradorCriticasMovimentacao.GerarCriticasImpeditivas(lstMovimentacaoDominio);
        }

        /// <summary>
        /// With GerarCriticasServidor injected, this returns an empty list for any input.
        /// </summary>
        public IList<CamposCritica> GerarCriticasImpeditivasServidor(
            IEnumerable<ServidorDominio> lstServidorDominio)
        {
            return _geradorCriticasServidor.GerarCriticasImpeditivas(lstServidorDominio);
        }

        /// <summary>
        /// Reports only a completely empty FolhaServidor list when GerarCriticasFolhaServidor is
        /// injected.
        /// </summary>
        public IList<CamposCritica> GerarCriticasImpeditivasFolhaServidor(IEnumerable<FolhaServidorDominio> lstDominioFolhaServidor)
        {
            return _geradorCriticasFolhaServidor.GerarCriticasImpeditivas(lstDominioFolhaServidor);
        }

        /// <summary>
        /// Reports only a completely empty FolhaVerbas list when GerarCriticasFolhaVerbas is
        /// injected.
        /// </summary>
        public IList<CamposCritica> GerarCriticasImpeditivaFolhaVerbas(IEnumerable<FolhaVerbasDominio> lstDominioFolhaVerbas)
        {
            return _geradorCriticasFolhaVerbas.GerarCriticasImpeditivas(lstDominioFolhaVerbas);
        }
    }
}
