/*
 * For most record kinds, pairs a method returning blocking checks with one returning informative
 * checks, all as lists of CamposCritica; installation parameters and the SIAP pay item mapping
 * have only blocking checks, and Inscritos has only informative ones.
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
    /// <summary>
    /// The checks of every Paraná file behind a single injected type.
    /// </summary>
    public interface IGerarCriticasFacade
    {
        /// <summary>
        /// Unlike the other methods, this name carries no record kind; it takes the installation
        /// parameters.
        /// </summary>
        IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<ParametrosInstalacaoDominio> lstParamsInstalacao);
        IList<CamposCritica> GerarCriticasInformativasInscritos(IEnumerable<InscritosDominio> lstDominioInscritos);
        IList<CamposCritica> GerarCriticasImpeditivasFolha(IEnumerable<FolhaDominio> lstDominioFolha);
        IList<CamposCritica> GerarCriticasInformativasFolha(IEnumerable<FolhaDominio> lstDominioFolha);
        IList<CamposCritica> GerarCriticasImpeditivasFolhaServidor(IEnumerable<FolhaServidorDominio> lstDominioFolhaServidor);
        IList<CamposCritica> GerarCriticasInformativasFolhaServidor(IEnumerable<FolhaServidorDominio> lstDominioFolhaServidor);
        /// <summary>
        /// Named in the singular (Impeditiva), unlike its Folha and FolhaServidor counterparts.
        /// </summary>
        IList<CamposCritica> GerarCriticasImpeditivaFolhaVerbas(IEnumerable<FolhaVerbasDominio> lstDominioFolhaVerbas);
        IList<CamposCritica> GerarCriticasInformativasFolhaVerbas(IEnumerable<FolhaVerbasDominio> lstDominioFolhaVerbas);
        /// <summary>
        /// Checks the GP-to-SIAP pay item mapping, where a VerbaTC of 0 means the item is unmapped.
        /// </summary>
        IList<CamposCritica> GerarCriticaVerbaSIAPImpeditivas(IEnumerable<VerbaSIAPDominio> lstVerbaSIAPDominio);
        IList<CamposCritica> GerarCriticasImpeditivasServidor(IEnumerable<ServidorDominio> lstServidorDominio);
        IList<CamposCritica> GerarCriticasInformativasServidor(IEnumerable<ServidorDominio> lstServidorDominio);
        /// <summary>
        /// Movimentação records are checked as MovimentacaoDominio, before they become
        /// MovimentacaoHistorico lines.
        /// </summary>
        IList<CamposCritica> GerarCriticasImpeditivasMovimentacao(IEnumerable<MovimentacaoDominio> lstMovimentacaoDominio);
        IList<CamposCritica> GerarCriticasInformativasMovimentacao(IEnumerable<MovimentacaoDominio> lstMovimentacaoDominio);
    }
}
