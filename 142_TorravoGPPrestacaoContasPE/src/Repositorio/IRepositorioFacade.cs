/*
 * Groups the parameterless read methods behind one object, each returning a sequence of a single
 * domain type; since callers see only IEnumerable, an implementation may hand back a list or a
 * lazily evaluated query.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    public interface IRepositorioFacade
    {
        IEnumerable<ServidorDominio> BuscarServidor();
        IEnumerable<VantagemDescontoDominio> BuscarVantagemDesconto();
        /// <summary>
        /// The method name speaks of grouped companies, while its element type is
        /// ParametrosPernambucoDominio.
        /// </summary>
        IEnumerable<ParametrosPernambucoDominio> BuscarEmpresasAgrupadas();
        IEnumerable<HistoricoFuncionalDominio> BuscarHistoricoFuncional();
        /// <summary>
        /// Each Correcao method sits beside a base method with its own separate element type.
        /// </summary>
        IEnumerable<HistoricoFuncionalCorrecaoDominio> BuscarHistoricoFuncionalCorrecao();
        IEnumerable<CargoDominio> BuscarCargo();
        IEnumerable<ClasseNivelFaixaDominio> BuscarClasseNivelFaixa();
        IEnumerable<ClasseNivelFaixaCorrecaoDominio> BuscarClasseNivelFaixaCorrecao();
        IEnumerable<CodigoVantagemDescontoDominio> BuscarCodigoVantagemDesconto();
        IEnumerable<DependenteDominio> BuscarDependente();
        IEnumerable<DependenteCorrecaoDominio> BuscarDependenteCorrecao();
        IEnumerable<FolhaPagamentoDominio> BuscarFolhaPagamento();
        IEnumerable<LotacaoDominio> BuscarLotacao();
        IEnumerable<VinculoDominio> BuscarVinculo();
        IEnumerable<VinculoCorrecaoDominio> BuscarVinculoCorrecao();
        IEnumerable<HabilitacaoCalculoDominio> BuscarHabilitacaoCalculo();
    }
}
