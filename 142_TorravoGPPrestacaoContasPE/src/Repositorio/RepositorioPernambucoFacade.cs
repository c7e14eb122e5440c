/*
 * Gathers sixteen domain repositories behind one IRepositorioFacade, so callers depend on a single
 * object instead of each IRepositorio<T>. The constructor receives every repository and stores it
 * in a read-only field. Each Buscar method then forwards to the matching repository's BuscarDados
 * and returns its result unchanged, typed as IEnumerable. The facade shares no state beyond these
 * references and needs no call order. It keeps no copy of earlier results, so every call reaches
 * the repository again.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    public class RepositorioPernambucoFacade : IRepositorioFacade
    {
        /// <summary>
        /// One reference per domain type, each set once in the constructor and never replaced
        /// afterwards.
        /// </summary>
        private readonly IRepositorio<ServidorDominio> _repoServidor;
        private readonly IRepositorio<VantagemDescontoDominio> _repoVantagemDesconto;
        /// <summary>
        /// Typed for ParametrosPernambucoDominio even though it is named for grouped companies;
        /// BuscarEmpresasAgrupadas reads from it.
        /// </summary>
        private readonly IRepositorio<ParametrosPernambucoDominio> _repoEmpresasAgrupadas;
        private readonly IRepositorio<HistoricoFuncionalDominio> _repoHistoricoFuncional;
        private readonly IRepositorio<HistoricoFuncionalCorrecaoDominio> _repoHistoricoFuncionalCorrecao;
        private readonly IRepositorio<CargoDominio> _repoCargo;
        private readonly IRepositorio<ClasseNivelFaixaDominio> _repoClasseNivelFaixa;
        private readonly IRepositorio<ClasseNivelFaixaCorrecaoDominio> _repoClasseNivelFaixaCorrecao;
        private readonly IRepositorio<CodigoVantagemDescontoDominio> _repoCodigoVantagemDesconto;
        private readonly IRepositorio<DependenteDominio> _repoDependente;
        private readonly IRepositorio<DependenteCorrecaoDominio> _repoDependenteCorrecao;
        private readonly IRepositorio<FolhaPagamentoDominio> _repoFolhaPagamento;
        private readonly IRepositorio<LotacaoDominio> _repoLotacao;
        private readonly IRepositorio<VinculoDominio> _repoVinculo;
        private readonly IRepositorio<VinculoCorrecaoDominio> _repoVinculoCorrecao;
        private readonly IRepositorio<HabilitacaoCalculoDominio> _repoHabilitacaoCalculo;

        /// <summary>
        /// Repositories arrive by interface, so a container or a test can supply any
        /// implementation. Arguments are stored exactly as given with no null check, so a null
        /// repository fails only when its own Buscar method is called.
        /// </summary>
        public RepositorioPernambucoFacade(IRepositorio<ServidorDominio> repoServidor,
                                IRepositorio<VantagemDescontoDominio> repoVantagemDesconto,
                                IRepositorio<ParametrosPernambucoDominio> repoEmpresasAgrupadas,
                                IRepositorio<HistoricoFuncionalDominio> repoHistoricoFuncional,
                                IRepositorio<HistoricoFuncionalCorrecaoDominio> repoHistoricoFuncionalCorrecao,
                                IRepositorio<CargoDominio> repoCargo,
                                IRepositorio<ClasseNivelFaixaDominio> repoClasseNivelFaixa,
                                IRepositorio<ClasseNivelFaixaCorrecaoDominio> repoClasseNivelFaixaCorrecao,
                                IRepositorio<CodigoVantagemDescontoDominio> repoCodigoVantagemDesconto,
                                IRepositorio<DependenteDominio> repoDependente,
                                IRepositorio<DependenteCorrecaoDominio> repoDependenteCorrecao,
                                IRepositorio<FolhaPagamentoDominio> repoFolhaPagamento,
                                IRepositorio<LotacaoDominio> repoLotacao,
                                IRepositorio<VinculoDominio> repoVinculo,
                                IRepositorio<VinculoCorrecaoDominio> repoVinculoCorrecao,
                                IRepositorio<HabilitacaoCalculoDominio> repoHabilitacaoCalculo)
        {
            this._repoServidor = repoServidor;
            this._repoVantagemDesconto = repoVantagemDesconto;
            this._repoEmpresasAgrupadas = repoEmpresasAgrupadas;
            this._repoHistoricoFuncional = repoHistoricoFuncional;
            this._repoHistoricoFuncionalCorrecao = repoHistoricoFuncionalCorrecao;
            this._repoCargo = repoCargo;
            this._repoClasseNivelFaixa = repoClasseNivelFaixa;
            this._repoClasseNivelFaixaCorrecao = repoClasseNivelFaixaCorrecao;
            this._repoCodigoVantagemDesconto = repoCodigoVantagemDesconto;
            this._repoDependente = repoDependente;
            this._repoDependenteCorrecao = repoDependenteCorrecao;
            this._repoFolhaPagamento = repoFolhaPagamento;
            this._repoLotacao = repoLotacao;
            this._repoVinculo = repoVinculo;
            this._repoVinculoCorrecao = repoVinculoCorrecao;
            this._repoHabilitacaoCalculo = repoHabilitacaoCalculo;
        }

        /// <summary>
        /// Returns whatever sequence the repository yields; when the repository returns a List, the
        /// caller receives that same list viewed as IEnumerable.
        /// </summary>
        public IEnumerable<ParametrosPernambucoDominio> BuscarEmpresasAgrupadas()
        {
            return this._repoEmpresasAgrupadas.BuscarDados();
        }

        /// <summary>
        /// If this is backed by ServidorRepositorio, each call runs one database query per grouped
        /// company and rebuilds the list, so repeated calls repeat that work.
        /// </summary>
        public IEnumerable<ServidorDominio> BuscarServidor()
        {
            return this._repoServidor.BuscarDados();
        }

        public IEnumerable<VantagemDescontoDominio> BuscarVantagemDesconto()
        {
            return this._repoVantagemDesconto.BuscarDados();
        }

        public IEnumerable<HistoricoFuncionalDominio> BuscarHistoricoFuncional()
        {
            return this._repoHistoricoFuncional.BuscarDados();
        }

        /// <summary>
        /// Correction records come from their own repository, separate from
        /// BuscarHistoricoFuncional, and the facade never merges the two sequences.
        /// </summary>
        public IEnumerable<HistoricoFuncionalCorrecaoDominio> BuscarHistoricoFuncionalCorrecao()
        {
            return this._repoHistoricoFuncionalCorrecao.BuscarDados();
        }

        public IEnumerable<CargoDominio> BuscarCargo()
        {
            return this._repoCargo.BuscarDados();
        }

        public IEnumerable<ClasseNivelFaixaDominio> BuscarClasseNivelFaixa()
        {
            return this._repoClasseNivelFaixa.BuscarDados();
        }

        public IEnumerable<ClasseNivelFaixaCorrecaoDominio> BuscarClasseNivelFaixaCorrecao()
        {
            return this._repoClasseNivelFaixaCorrecao.BuscarDados();
        }

        public IEnumerable<CodigoVantagemDescontoDominio> BuscarCodigoVantagemDesconto()
        {
            return this._repoCodigoVantagemDesconto.BuscarDados();
        }

        public IEnumerable<DependenteDominio> BuscarDependente()
        {
            return this._repoDependente.BuscarDados();
        }

        public IEnumerable<DependenteCorrecaoDominio> BuscarDependenteCorrecao()
        {
            return this._repoDependenteCorrecao.BuscarDados();
        }

        public IEnumerable<FolhaPagamentoDominio> BuscarFolhaPagamento()
        {
            return this._repoFolhaPagamento.BuscarDados();
        }

        public IEnumerable<LotacaoDominio> BuscarLotacao()
        {
            return this._repoLotacao.BuscarDados();
        }

        public IEnumerable<VinculoDominio> BuscarVinculo()
        {
            return this._repoVinculo.BuscarDados();
        }

        public IEnumerable<VinculoCorrecaoDominio> BuscarVinculoCorrecao()
        {
            return this._repoVinculoCorrecao.BuscarDados();
        }

        /// <summary>
        /// Like every member here, it passes no arguments, so any filtering such as by reference
        /// date must happen inside the repository, as ServidorRepositorio does with its
        /// configuration.
        /// </summary>
        public IEnumerable<HabilitacaoCalculoDominio> BuscarHabilitacaoCalculo()
        {
            return this._repoHabilitacaoCalculo.BuscarDados();
        }
    }
}
