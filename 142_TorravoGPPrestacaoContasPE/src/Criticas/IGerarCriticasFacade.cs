/*
 * Declares one critique entry point per domain type. Each takes a sequence of that type's items
 * and returns a list of CamposCritica, so callers pick the method that matches the data they hold.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas
{
    /// <summary>
    /// Responsável por chamar a respectiva classe que vai gerar a crítica de acordo com o seu respectivo domínio
    /// </summary>
    public interface IGerarCriticasFacade
    {
        IList<CamposCritica> GerarCriticasServidor(IEnumerable<ServidorDominio> lstItensDominio);
        IList<CamposCritica> GerarCriticasVinculo(IEnumerable<VinculoDominio> lstItensDominio);
        /// <summary>
        /// Each Correcao variant takes its own domain type, so it has a separate method alongside
        /// the base one instead of sharing an overload.
        /// </summary>
        IList<CamposCritica> GerarCriticasVinculoCorrecao(IEnumerable<VinculoCorrecaoDominio> lstItensDominio);
        IList<CamposCritica> GerarCriticasCargo(IEnumerable<CargoDominio> lstItensDominio);
        IList<CamposCritica> GerarCriticasClasseNivelFaixa(IEnumerable<ClasseNivelFaixaDominio> lstItensDominio);
        IList<CamposCritica> GerarCriticasClasseNivelFaixaCorrecao(IEnumerable<ClasseNivelFaixaCorrecaoDominio> lstItensDominio);
        IList<CamposCritica> GerarCriticasHistoricoFuncional(IEnumerable<HistoricoFuncionalDominio> lstItensDominio);
        IList<CamposCritica> GerarCriticasHistoricoFuncionalCorrecao(IEnumerable<HistoricoFuncionalCorrecaoDominio> lstItensDominio);
        IList<CamposCritica> GerarCriticasFolhaPagamento(IEnumerable<FolhaPagamentoDominio> lstItensDominio);
        /// <summary>
        /// Vantagem/desconto codes and the vantagem/desconto items are distinct inputs, each with
        /// its own method.
        /// </summary>
        IList<CamposCritica> GerarCriticasCodigoVantagemDesconto(IEnumerable<CodigoVantagemDescontoDominio> lstItensDominio);
        IList<CamposCritica> GerarCriticasVantagemDesconto(IEnumerable<VantagemDescontoDominio> lstItensDominio);
        IList<CamposCritica> GerarCriticasDependente(IEnumerable<DependenteDominio> lstItensDominio);
        IList<CamposCritica> GerarCriticasDependenteCorrecao(IEnumerable<DependenteCorrecaoDominio> lstItensDominio);
        IList<CamposCritica> GerarCriticasLotacao(IEnumerable<LotacaoDominio> lstItensDominio);
        /// <summary>
        /// Every method has the same shape and differs only in the element type of its input
        /// sequence.
        /// </summary>
        IList<CamposCritica> GerarCriticasHabilitacaoCalculo(IEnumerable<HabilitacaoCalculoDominio> lstItensDominio);
    }
}
