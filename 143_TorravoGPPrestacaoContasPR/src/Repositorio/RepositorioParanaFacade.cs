/*
 * Hands out each kind of domain data from one entry point by passing the request to a separate
 * repository per data type, all injected through the constructor. Each Buscar method returns
 * whatever its repository's BuscarDados gives back, with no filtering, merging or caching in this
 * class. So every call goes to the repository again. The methods share no state beyond the held
 * repositories and need no particular call order.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio
{
    /// <summary>
    /// Implements IRepositorioFacade by pure delegation, so what data is read, and how, is decided
    /// only by the repository bound to each constructor parameter.
    /// </summary>
    public class RepositorioParanaFacade : IRepositorioFacade
    {
        private readonly IRepositorio<ParametrosInstalacaoDominio> _repoParams;
        private readonly IRepositorio<InscritosDominio> _repoInscritos;
        private readonly IRepositorio<FolhaDominio> _repoFolha;
        private readonly IRepositorio<FolhaServidorDominio> _repoFolhaServidor;
        private readonly IRepositorio<FolhaVerbasDominio> _repoFolhaVerbas;
        private readonly IRepositorio<VerbaSIAPDominio> _repoVerbaSIAPRepositorio;
        private readonly IRepositorio<MovimentacaoDominio> _repoMovimentacao;
        private readonly IRepositorio<ServidorDominio> _repoServidor;
        /// <summary>
        /// Stores each repository exactly as passed. There is no null check, so a missing
        /// repository shows up only as a NullReferenceException when its own Buscar method is first
        /// called.
        /// </summary>
        public RepositorioParanaFacade(
            IRepositorio<ParametrosInstalacaoDominio> repoParams,
            IRepositorio<InscritosDominio> repoInscritos,
            IRepositorio<FolhaDominio> repoFolha,
            IRepositorio<FolhaServidorDominio> repoFolhaServidor,
            IRepositorio<FolhaVerbasDominio> repoFolhaVerbas,
            IRepositorio<VerbaSIAPDominio> repoVerbaSIAPRepositorio,
            IRepositorio<MovimentacaoDominio> repoMovimentacao,
            IRepositorio<ServidorDominio> repoServidor
            )
        {
            _repoParams = repoParams;
            _repoInscritos = repoInscritos;
            _repoFolha = repoFolha;
            _repoFolhaServidor = repoFolhaServidor;
            _repoFolhaVerbas = repoFolhaVerbas;
            _repoVerbaSIAPRepositorio = repoVerbaSIAPRepositorio;
            _repoMovimentacao = repoMovimentacao;
            _repoServidor = repoServidor;
        }

        /// <summary>
        /// Every Buscar method below follows the same pattern. It forwards to one repository and
        /// exposes the result as IEnumerable. For VerbaSIAPRepositorio that result is the List it
        /// built, since nothing here copies it.
        /// </summary>
        public IEnumerable<ParametrosInstalacaoDominio> BuscarParametrosInstalacao()
        {
            return _repoParams.BuscarDados();
        }

        public IEnumerable<InscritosDominio> BuscarInscritos()
        {
            return _repoInscritos.BuscarDados();
        }

        public IEnumerable<FolhaDominio> BuscarFolha()
        {
            return _repoFolha.BuscarDados();
        }

        public IEnumerable<FolhaServidorDominio> BuscarFolhaServidor()
        {
            return _repoFolhaServidor.BuscarDados();
        }

        public IEnumerable<FolhaVerbasDominio> BuscarFolhaVerbas()
        {
            return _repoFolhaVerbas.BuscarDados();
        }

        public IEnumerable<VerbaSIAPDominio> BuscarVerbasSIAP()
        {
            return _repoVerbaSIAPRepositorio.BuscarDados();
        }

        public IEnumerable<MovimentacaoDominio> BuscarMovimentacao()
        {
            return _repoMovimentacao.BuscarDados();
        }
        
        public IEnumerable<ServidorDominio> BuscarServidores()
        {
            return _repoServidor.BuscarDados();
        }
    }
}
