/*
 * Exposes one critique-generation entry point per domain record type and forwards each call,
 * unchanged, to the IGerarCriticas<T> generator injected for that type. All fifteen generators
 * arrive through the constructor and are stored in readonly fields, so the set cannot change after
 * construction. The facade adds no logic, filtering or merging of its own. Each method returns
 * exactly the IList<CamposCritica> its generator produces, and the methods are independent, with
 * no call order. Which generator implementations run is decided wherever this class is
 * constructed.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas
{
    /// <summary>
    /// Callers that hold IGerarCriticasFacade reach these generators without knowing their concrete
    /// types.
    /// </summary>
    public class GerarCriticasPernambucoFacade : IGerarCriticasFacade
    {
        /// <summary>
        /// There is one field per record type. Each field is read by exactly one Gerar method
        /// below, and none is reassigned after the constructor.
        /// </summary>
        private readonly IGerarCriticas<ServidorDominio> _geradorCriticasServidor;
        private readonly IGerarCriticas<VinculoDominio> _geradorCriticasVinculo;
        private readonly IGerarCriticas<VinculoCorrecaoDominio> _geradorCriticasVinculoCorrecao;
        private readonly IGerarCriticas<CargoDominio> _geradorCriticasCargo;
        private readonly IGerarCriticas<ClasseNivelFaixaDominio> _geradorCriticasClasseNivelFaixa;
        private readonly IGerarCriticas<ClasseNivelFaixaCorrecaoDominio> _geradorCriticasClasseNivelFaixaCorrecao;
        private readonly IGerarCriticas<HistoricoFuncionalDominio> _geradorCriticasHistoricoFuncional;
        private readonly IGerarCriticas<HistoricoFuncionalCorrecaoDominio> _geradorCriticasHistoricoFuncionalCorrecao;
        private readonly IGerarCriticas<FolhaPagamentoDominio> _geradorCriticasFolhaPagamento;
        private readonly IGerarCriticas<CodigoVantagemDescontoDominio> _geradorCriticasCodigoVantagemDesconto;
        private readonly IGerarCriticas<VantagemDescontoDominio> _geradorCriticasVantagemDesconto;
        private readonly IGerarCriticas<DependenteDominio> _geradorCriticasDependente;
        private readonly IGerarCriticas<DependenteCorrecaoDominio> _geradorCriticasDependenteCorrecao;
        private readonly IGerarCriticas<LotacaoDominio> _geradorCriticasLotacao;
        private readonly IGerarCriticas<HabilitacaoCalculoDominio> _geradorCriticasHabilitacaoCalculo;

        /// <summary>
        /// The parameters take the same underscore names as the fields and are not checked for
        /// null. A null generator is stored as is and only fails, with a NullReferenceException,
        /// when its Gerar method is called.
        /// </summary>
        public GerarCriticasPernambucoFacade(IGerarCriticas<ServidorDominio> _geradorCriticasServidor,
            IGerarCriticas<VinculoDominio> _geradorCriticasVinculo,
            IGerarCriticas<VinculoCorrecaoDominio> _geradorCriticasVinculoCorrecao,
            IGerarCriticas<CargoDominio> _geradorCriticasCargo,
            IGerarCriticas<ClasseNivelFaixaDominio> _geradorCriticasClasseNivelFaixa,
            IGerarCriticas<ClasseNivelFaixaCorrecaoDominio> _geradorCriticasClasseNivelFaixaCorrecao,
            IGerarCriticas<HistoricoFuncionalDominio> _geradorCriticasHistoricoFuncional,
            IGerarCriticas<HistoricoFuncionalCorrecaoDominio> _geradorCriticasHistoricoFuncionalCorrecao,
            IGerarCriticas<FolhaPagamentoDominio> _geradorCriticasFolhaPagamento,
            IGerarCriticas<CodigoVantagemDescontoDominio> _geradorCriticasCodigoVantagemDesconto,
            IGerarCriticas<VantagemDescontoDominio> _geradorCriticasVantagemDesconto,
            IGerarCriticas<DependenteDominio> _geradorCriticasDependente,
            IGerarCriticas<DependenteCorrecaoDominio> _geradorCriticasDependenteCorrecao,
            IGerarCriticas<LotacaoDominio> _geradorCriticasLotacao,
        IGerarCriticas<HabilitacaoCalculoDominio> _geradorCriticasHabilitacaoCalculo)
        {
            // The this. prefix is required because each parameter shadows its field. Without it,
            // the line would assign the parameter to itself and leave the field null.
            this._geradorCriticasServidor = _geradorCriticasServidor;
            this._geradorCriticasVinculo = _geradorCriticasVinculo;
            this._geradorCriticasVinculoCorrecao = _geradorCriticasVinculoCorrecao;
            this._geradorCriticasCargo = _geradorCriticasCargo;
            this._geradorCriticasClasseNivelFaixa = _geradorCriticasClasseNivelFaixa;
            this._geradorCriticasClasseNivelFaixaCorrecao = _geradorCriticasClasseNivelFaixaCorrecao;
            this._geradorCriticasHistoricoFuncional = _geradorCriticasHistoricoFuncional;
            this._geradorCriticasHistoricoFuncionalCorrecao = _geradorCriticasHistoricoFuncionalCorrecao;
            this._geradorCriticasFolhaPagamento = _geradorCriticasFolhaPagamento;
            this._geradorCriticasCodigoVantagemDesconto = _geradorCriticasCodigoVantagemDesconto;
            this._geradorCriticasVantagemDesconto = _geradorCriticasVantagemDesconto;
            this._geradorCriticasDependente = _geradorCriticasDependente;
            this._geradorCriticasDependenteCorrecao = _geradorCriticasDependenteCorrecao;
            this._geradorCriticasLotacao = _geradorCriticasLotacao;
            this._geradorCriticasHabilitacaoCalculo = _geradorCriticasHabilitacaoCalculo;
        }

        /// <summary>
        /// Like every method below, this passes the sequence straight through. Whether it is
        /// enumerated once, several times or lazily depends on the generator, so a deferred LINQ
        /// query handed in is evaluated by that generator.
        /// </summary>
        public IList<CamposCritica> GerarCriticasCargo(IEnumerable<CargoDominio> lstItensDominio)
        {
            return _geradorCriticasCargo.GerarCriticas(lstItensDominio);
        }

        public IList<CamposCritica> GerarCriticasClasseNivelFaixa(IEnumerable<ClasseNivelFaixaDominio> lstItensDominio)
        {
            return _geradorCriticasClasseNivelFaixa.GerarCriticas(lstItensDominio);
        }

        /// <summary>
        /// Correction record types have their own generators, separate from the generator of the
        /// record type they correct.
        /// </summary>
        public IList<CamposCritica> GerarCriticasClasseNivelFaixaCorrecao(IEnumerable<ClasseNivelFaixaCorrecaoDominio> lstItensDominio)
        {
            return _geradorCriticasClasseNivelFaixaCorrecao.GerarCriticas(lstItensDominio);
        }

        public IList<CamposCritica> GerarCriticasLotacao(IEnumerable<LotacaoDominio> lstItensDominio)
        {
            return _geradorCriticasLotacao.GerarCriticas(lstItensDominio);
        }

        public IList<CamposCritica> GerarCriticasServidor(IEnumerable<ServidorDominio> lstItensDominio)
        {
            // Returns the generator's list reference itself, so changes a caller makes to it are
            // changes to the list the generator returned.
            return _geradorCriticasServidor.GerarCriticas(lstItensDominio);
        }

        public IList<CamposCritica> GerarCriticasVinculo(IEnumerable<VinculoDominio> lstItensDominio)
        {
            return _geradorCriticasVinculo.GerarCriticas(lstItensDominio);
        }

        public IList<CamposCritica> GerarCriticasVinculoCorrecao(IEnumerable<VinculoCorrecaoDominio> lstItensDominio)
        {
            return _geradorCriticasVinculoCorrecao.GerarCriticas(lstItensDominio);
        }

        public IList<CamposCritica> GerarCriticasFolhaPagamento(IEnumerable<FolhaPagamentoDominio> lstItensDominio)
        {
            return _geradorCriticasFolhaPagamento.GerarCriticas(lstItensDominio);
        }

        public IList<CamposCritica> GerarCriticasCodigoVantagemDesconto(IEnumerable<CodigoVantagemDescontoDominio> lstItensDominio)
        {
            return _geradorCriticasCodigoVantagemDesconto.GerarCriticas(lstItensDominio);
        }

        public IList<CamposCritica> GerarCriticasVantagemDesconto(IEnumerable<VantagemDescontoDominio> lstItensDominio)
        {
            return _geradorCriticasVantagemDesconto.GerarCriticas(lstItensDominio);
        }

        public IList<CamposCritica> GerarCriticasDependente(IEnumerable<DependenteDominio> lstItensDominio)
        {
            return _geradorCriticasDependente.GerarCriticas(lstItensDominio);
        }

        /// <summary>
        /// A null lstItensDominio is forwarded as well, and how it is handled is up to the
        /// generator.
        /// </summary>
        public IList<CamposCritica> GerarCriticasDependenteCorrecao(IEnumerable<DependenteCorrecaoDominio> lstItensDominio)
        {
            return _geradorCriticasDependenteCorrecao.GerarCriticas(lstItensDominio);
        }

        public IList<CamposCritica> GerarCriticasHistoricoFuncional(IEnumerable<HistoricoFuncionalDominio> lstItensDominio)
        {
            return _geradorCriticasHistoricoFuncional.GerarCriticas(lstItensDominio);
        }

        public IList<CamposCritica> GerarCriticasHistoricoFuncionalCorrecao(IEnumerable<HistoricoFuncionalCorrecaoDominio> lstItensDominio)
        {
            return _geradorCriticasHistoricoFuncionalCorrecao.GerarCriticas(lstItensDominio);
        }

        /// <summary>
        /// The HabilitacaoCalculoDominio generator is the last constructor parameter. Adding a
        /// record type means adding a field, a parameter, an assignment and a method here, plus a
        /// matching IGerarCriticasFacade member if callers reach it through the interface.
        /// </summary>
        public IList<CamposCritica> GerarCriticasHabilitacaoCalculo(IEnumerable<HabilitacaoCalculoDominio> lstItensDominio)
        {
            return _geradorCriticasHabilitacaoCalculo.GerarCriticas(lstItensDominio);
        }
    }
}
