/*
 * Holds one settable baixa logica processor per layout type, but only the ServidorLayout one is
 * reachable through IProcessarBaixaLogicaFacade. The constructor sets none of them.
 */
using Torravo.GP.PrestacaoContas.PE.Layout;
using Torravo.GP.PrestacaoContas.PE.Parametros;

namespace Torravo.GP.PrestacaoContas.PE.BaixaLogica
{
    public class ProcessarBaixaLogicaFacade : IProcessarBaixaLogicaFacade
    {
        private readonly IParametrosPernambuco _parametrosPernambuco;

        public ProcessarBaixaLogicaFacade(IParametrosPernambuco parametrosPernambuco)
        {
            _parametrosPernambuco = parametrosPernambuco;
        }

        /// <summary>
        /// Each processor property starts null and must be assigned before it is used; reading it
        /// through the facade interface before that yields null.
        /// </summary>
        public IProcessarBaixaLogica<CargoLayout> BaixaLogicaCargo { get; set; }
        public IProcessarBaixaLogica<ClasseNivelFaixaLayout> BaixaLogicaClasseNivelFaixa { get; set; }
        public IProcessarBaixaLogica<DependenteLayout> BaixaLogicaDependente { get; set; }
        public IProcessarBaixaLogica<FolhaPagamentoLayout> BaixaLogicaFolhaPagamento { get; set; }
        public IProcessarBaixaLogica<HistoricoFuncionalLayout> BaixaLogicaHistoricoFuncional { get; set; }
        public IProcessarBaixaLogica<LotacaoLayout> BaixaLogicaLotacao { get; set; }
        public IProcessarBaixaLogica<ServidorLayout> BaixaLogicaServidor { get; set; }
        public IProcessarBaixaLogica<VantagemDescontoLayout> BaixaLogicaVantagemDesconto { get; set; }
    }
}
