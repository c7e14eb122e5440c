/*
 * Gathers one conversion method per record type, each turning a sequence of domain records into
 * the matching layout records. The Correcao variants map record types that carry Antigo, Novo and
 * Exclusao field groups side by side.
 */
using System.Collections.Generic;

using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;

namespace Torravo.GP.PrestacaoContas.PE.Conversor
{
    public interface IConversorFacade
    {
        /// <summary>
        /// The ServidorLayout records produced here are the type that ServidorBL and
        /// BaixaLogicaServidor take for building keys and content.
        /// </summary>
        IEnumerable<ServidorLayout> ConverterServidor(IEnumerable<ServidorDominio> lstDominio);
        IEnumerable<VantagemDescontoLayout> ConverterVantagemDesconto(IEnumerable<VantagemDescontoDominio> lstDominio);
        IEnumerable<HistoricoFuncionalLayout> ConverterHistoricoFuncional(IEnumerable<HistoricoFuncionalDominio> lstDominio);
        /// <summary>
        /// The HistoricoFuncionalCorrecaoLayout produced here has its Antigo CPF padded to 11
        /// characters, while its Novo and Exclusao CPFs are left as given.
        /// </summary>
        IEnumerable<HistoricoFuncionalCorrecaoLayout> ConverterHistoricoFuncionalCorrecao(IEnumerable<HistoricoFuncionalCorrecaoDominio> lstDominio);
        IEnumerable<CargoLayout> ConverterCargo(IEnumerable<CargoDominio> lstDominio);
        IEnumerable<ClasseNivelFaixaLayout> ConverterClasseNivelFaixa(IEnumerable<ClasseNivelFaixaDominio> lstDominio);
        IEnumerable<ClasseNivelFaixaCorrecaoLayout> ConverterClasseNivelFaixaCorrecao(IEnumerable<ClasseNivelFaixaCorrecaoDominio> lstDominio);
        IEnumerable<CodigoVantagemDescontoLayout> ConverterCodigoVantagemDesconto(IEnumerable<CodigoVantagemDescontoDominio> lstDominio);
        IEnumerable<DependenteLayout> ConverterDependente(IEnumerable<DependenteDominio> lstDominio);
        IEnumerable<DependenteCorrecaoLayout> ConverterDependenteCorrecao(IEnumerable<DependenteCorrecaoDominio> lstDominio);
        IEnumerable<FolhaPagamentoLayout> ConverterFolhaPagamento(IEnumerable<FolhaPagamentoDominio> lstDominio);
        IEnumerable<LotacaoLayout> ConverterLotacao(IEnumerable<LotacaoDominio> lstDominio);
        IEnumerable<VinculoLayout> ConverterVinculo(IEnumerable<VinculoDominio> lstDominio);
        IEnumerable<VinculoCorrecaoLayout> ConverterVinculoCorrecao(IEnumerable<VinculoCorrecaoDominio> lstDominio);
    }
}
