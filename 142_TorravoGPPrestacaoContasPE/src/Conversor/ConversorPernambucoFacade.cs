/*
 * Exposes one conversion entry point per Pernambuco payroll record type and routes each call to a
 * separately supplied converter that turns domain records into layout records. The constructor
 * receives fourteen converters and keeps them in fields, one per record type. After that the
 * facade holds no other state and does no work of its own. Each Converter* method passes the
 * caller's sequence straight to its matching converter and returns that converter's result
 * unchanged. Its behaviour per record type is therefore set by whichever IConversor implementation
 * is injected.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Conversor
{
    public class ConversorPernambucoFacade : IConversorFacade
    {

        /// <summary>
        /// Converter for servidor records; the shown ConversorServidor implementation also drops
        /// consecutive repeats of the same CPF, so callers of ConverterServidor may get fewer items
        /// than they passed.
        /// </summary>
        private IConversor<ServidorDominio, ServidorLayout> _conversorServidor;
        private IConversor<VantagemDescontoDominio, VantagemDescontoLayout> _conversorVantagemDesconto;
        private IConversor<HistoricoFuncionalDominio, HistoricoFuncionalLayout> _conversorHistoricoFuncional;
        /// <summary>
        /// Correction converters sit beside their base converters, and each one is typed to its own
        /// Correcao domain and layout pair, so a base converter cannot be passed in its place.
        /// </summary>
        private IConversor<HistoricoFuncionalCorrecaoDominio, HistoricoFuncionalCorrecaoLayout> _conversorHistoricoFuncionalCorrecao;
        private IConversor<CargoDominio, CargoLayout> _conversorCargo;
        private IConversor<ClasseNivelFaixaDominio, ClasseNivelFaixaLayout> _conversorClasseNivelFaixa;
        private IConversor<ClasseNivelFaixaCorrecaoDominio, ClasseNivelFaixaCorrecaoLayout> _conversorClasseNivelFaixaCorrecao;
        private IConversor<CodigoVantagemDescontoDominio, CodigoVantagemDescontoLayout> _conversorCodigoVantagemDesconto;
        private IConversor<DependenteDominio, DependenteLayout> _conversorDependente;
        private IConversor<DependenteCorrecaoDominio, DependenteCorrecaoLayout> _conversorDependenteCorrecao;
        private IConversor<FolhaPagamentoDominio, FolhaPagamentoLayout> _conversorFolhaPagamento;
        private IConversor<LotacaoDominio, LotacaoLayout> _conversorLotacao;
        private IConversor<VinculoDominio, VinculoLayout> _conversorVinculo;
        private IConversor<VinculoCorrecaoDominio, VinculoCorrecaoLayout> _conversorVinculoCorrecao;

        /// <summary>
        /// The parameter order here differs from the order of the assignments below. Callers
        /// passing arguments by position must follow this signature. Because the generic types
        /// differ per parameter, a converter in the wrong slot fails to compile instead of being
        /// stored in the wrong field. Arguments are stored exactly as given; a null is only noticed
        /// when the matching Converter* method first uses it.
        /// </summary>
        public ConversorPernambucoFacade(IConversor<ServidorDominio, ServidorLayout> conversorServidor,
                                        IConversor<VantagemDescontoDominio, VantagemDescontoLayout> conversorVantagemDesconto,
                                        IConversor<HistoricoFuncionalDominio, HistoricoFuncionalLayout> conversorHistoricoFuncional,
                                        IConversor<HistoricoFuncionalCorrecaoDominio, HistoricoFuncionalCorrecaoLayout> conversorHistoricoFuncionalCorrecao,
                                        IConversor<CargoDominio, CargoLayout> conversorCargo,
                                        IConversor<ClasseNivelFaixaDominio, ClasseNivelFaixaLayout> conversorClasseNivelFaixa,
                                        IConversor<ClasseNivelFaixaCorrecaoDominio, ClasseNivelFaixaCorrecaoLayout> conversorClasseNivelFaixaCorrecao,
                                        IConversor<FolhaPagamentoDominio, FolhaPagamentoLayout> conversorFolhaPagamento,
                                        IConversor<VinculoDominio, VinculoLayout> conversorVinculo,
                                        IConversor<VinculoCorrecaoDominio, VinculoCorrecaoLayout> conversorVinculoCorrecao,
                                        IConversor<CodigoVantagemDescontoDominio, CodigoVantagemDescontoLayout> conversorCodigoVantagemDesconto,
                                        IConversor<DependenteDominio, DependenteLayout> conversorDependente,
                                        IConversor<DependenteCorrecaoDominio, DependenteCorrecaoLayout> conversorDependenteCorrecao,
                                        IConversor<LotacaoDominio, LotacaoLayout> conversorLotacao)
        {
            _conversorServidor = conversorServidor;
            _conversorVantagemDesconto = conversorVantagemDesconto;
            _conversorHistoricoFuncional = conversorHistoricoFuncional;
            _conversorHistoricoFuncionalCorrecao = conversorHistoricoFuncionalCorrecao;
            _conversorCargo = conversorCargo;
            _conversorClasseNivelFaixa = conversorClasseNivelFaixa;
            _conversorClasseNivelFaixaCorrecao = conversorClasseNivelFaixaCorrecao;
            _conversorCodigoVantagemDesconto = conversorCodigoVantagemDesconto;
            _conversorDependente = conversorDependente;
            _conversorDependenteCorrecao = conversorDependenteCorrecao;
            _conversorFolhaPagamento = conversorFolhaPagamento;
            _conversorLotacao = conversorLotacao;
            _conversorVinculo = conversorVinculo;
            _conversorVinculoCorrecao = conversorVinculoCorrecao;
        }

        /// <summary>
        /// Forwards the whole sequence without enumerating it. Whether the result is built up front
        /// or lazily depends on the injected converter; the converters shown all fill a List before
        /// returning.
        /// </summary>
        public IEnumerable<ServidorLayout> ConverterServidor(IEnumerable<ServidorDominio> lstDominio)
        {
            return _conversorServidor.Converter(lstDominio);
        }

        public IEnumerable<VantagemDescontoLayout> ConverterVantagemDesconto(IEnumerable<VantagemDescontoDominio> lstDominio)
        {
            return _conversorVantagemDesconto.Converter(lstDominio);
        }

        public IEnumerable<HistoricoFuncionalLayout> ConverterHistoricoFuncional(IEnumerable<HistoricoFuncionalDominio> lstDominio)
        {
            return _conversorHistoricoFuncional.Converter(lstDominio);
        }

        /// <summary>
        /// Correction records go through their own converter. With the shown
        /// ConversorVinculoCorrecao, for example, CPFs and cargo codes are zero-padded, while the
        /// base vinculo converter copies them as they are.
        /// </summary>
        public IEnumerable<HistoricoFuncionalCorrecaoLayout> ConverterHistoricoFuncionalCorrecao(IEnumerable<HistoricoFuncionalCorrecaoDominio> lstDominio)
        {
            return _conversorHistoricoFuncionalCorrecao.Converter(lstDominio);
        }

        public IEnumerable<CargoLayout> ConverterCargo(IEnumerable<CargoDominio> lstDominio)
        {
            return _conversorCargo.Converter(lstDominio);
        }

        public IEnumerable<ClasseNivelFaixaLayout> ConverterClasseNivelFaixa(IEnumerable<ClasseNivelFaixaDominio> lstDominio)
        {
            return _conversorClasseNivelFaixa.Converter(lstDominio);
        }

        public IEnumerable<ClasseNivelFaixaCorrecaoLayout> ConverterClasseNivelFaixaCorrecao(IEnumerable<ClasseNivelFaixaCorrecaoDominio> lstDominio)
        {
            return _conversorClasseNivelFaixaCorrecao.Converter(lstDominio);
        }

        public IEnumerable<CodigoVantagemDescontoLayout> ConverterCodigoVantagemDesconto(IEnumerable<CodigoVantagemDescontoDominio> lstDominio)
        {
            return _conversorCodigoVantagemDesconto.Converter(lstDominio);
        }

        public IEnumerable<DependenteLayout> ConverterDependente(IEnumerable<DependenteDominio> lstDominio)
        {
            return _conversorDependente.Converter(lstDominio);
        }

        public IEnumerable<DependenteCorrecaoLayout> ConverterDependenteCorrecao(IEnumerable<DependenteCorrecaoDominio> lstDominio)
        {
            return _conversorDependenteCorrecao.Converter(lstDominio);
        }

        /// <summary>
        /// Like every other method here, it returns the converter's output as is; a null or empty
        /// input is handled, or not, by that converter alone.
        /// </summary>
        public IEnumerable<FolhaPagamentoLayout> ConverterFolhaPagamento(IEnumerable<FolhaPagamentoDominio> lstDominio)
        {
            return _conversorFolhaPagamento.Converter(lstDominio);
        }

        public IEnumerable<LotacaoLayout> ConverterLotacao(IEnumerable<LotacaoDominio> lstDominio)
        {
            return _conversorLotacao.Converter(lstDominio);
        }

        public IEnumerable<VinculoLayout> ConverterVinculo(IEnumerable<VinculoDominio> lstDominio)
        {
            return _conversorVinculo.Converter(lstDominio);
        }

        /// <summary>
        /// This is the last of the fourteen pass-through methods, each mapped one to one onto the
        /// field of the same record type.
        /// </summary>
        public IEnumerable<VinculoCorrecaoLayout> ConverterVinculoCorrecao(IEnumerable<VinculoCorrecaoDominio> lstDominio)
        {
            return _conversorVinculoCorrecao.Converter(lstDominio);
        }
    }
}
