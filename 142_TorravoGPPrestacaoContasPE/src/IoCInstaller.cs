/*
 * Registers with SimpleInjector the Pernambuco module's controller, service, repositories,
 * domain-to-layout converters, critic generators, XML layout generator and logical write-off
 * processor, then builds the run parameters from configuration and verifies the container. Each
 * domain type is keyed by a closed generic interface (IRepositorio<T>, IConversor<TDominio,
 * TLayout>, IGerarCriticas<T>), so consumers resolve the right implementation by type alone. The
 * file list and generation type are computed once, when Install runs, while the other parameter
 * values are read from configContainer each time IParametrosPernambuco is resolved. Verify must
 * stay last, after every registration.
 */
using Torravo.GP.PrestacaoContas.PE.Criticas;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.PE.Repositorio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Container;
using SimpleInjector;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torravo.GP.PrestacaoContas.PE
{
    public class IoCInstaller : IIoCInstaller
    {
        /// <summary>
        /// Registra no container as dependências necessárias para execução da DLL.
        /// </summary>
        /// <param name="container">Instância do SimpleInjector</param>
        public void Install(Container container, IContainerGP configContainer)
        {
            // Registrations without a lifestyle are transient in SimpleInjector, so each
            // resolution creates a new instance.
            container.Register<IController, PernambucoController>();
            container.Register<IServicoPernambuco, ServicoPernambuco>();

            // Repositorio + Facade
            container.Register<IRepositorioFacade, RepositorioPernambucoFacade>();
            // ParametrosPernambucoDominio gets a repository here but no converter or critic
            // generator in this method, and HabilitacaoCalculoDominio gets a repository and a
            // critic generator but no converter.
            container.Register<IRepositorio<ServidorDominio>, ServidorRepositorio>();
            container.Register<IRepositorio<ParametrosPernambucoDominio>, ParametrosPernambucoRepositorio>();
            container.Register<IRepositorio<VantagemDescontoDominio>, VantagemDescontoRepositorio>();
            container.Register<IRepositorio<HistoricoFuncionalDominio>, HistoricoFuncionalRepositorio>();
            container.Register<IRepositorio<HistoricoFuncionalCorrecaoDominio>, HistoricoFuncionalCorrecaoRepositorio>();
            container.Register<IRepositorio<CargoDominio>, CargoRepositorio>();
            container.Register<IRepositorio<ClasseNivelFaixaDominio>, ClasseNivelFaixaRepositorio>();
            container.Register<IRepositorio<ClasseNivelFaixaCorrecaoDominio>, ClasseNivelFaixaCorrecaoRepositorio>();
            container.Register<IRepositorio<FolhaPagamentoDominio>, FolhaPagamentoRepositorio>();
            container.Register<IRepositorio<VinculoDominio>, VinculoRepositorio>();
            container.Register<IRepositorio<VinculoCorrecaoDominio>, VinculoCorrecaoRepositorio>();
            container.Register<IRepositorio<CodigoVantagemDescontoDominio>, CodigoVantagemDescontoRepositorio>();
            container.Register<IRepositorio<LotacaoDominio>, LotacaoRepositorio>();
            container.Register<IRepositorio<DependenteDominio>, DependenteRepositorio>();
            container.Register<IRepositorio<DependenteCorrecaoDominio>, DependenteCorrecaoRepositorio>();
            container.Register<IRepositorio<HabilitacaoCalculoDominio>, HabilitacaoCalculoRepositorio>();


            // Conversao + Facade
            container.Register<Conversor.IConversorFacade, Conversor.ConversorPernambucoFacade>();
            // The converter is selected by the pair of domain and layout types, so each Correcao
            // domain type needs its own pair, such as VinculoCorrecaoDominio to
            // VinculoCorrecaoLayout.
            container.Register<Conversor.IConversor<ServidorDominio, ServidorLayout>, Conversor.Servidor.ConversorServidor>();
            container.Register<Conversor.IConversor<VantagemDescontoDominio, VantagemDescontoLayout>, Conversor.VantagemDesconto.ConversorVantagemDesconto>();
            container.Register<Conversor.IConversor<HistoricoFuncionalDominio, HistoricoFuncionalLayout>, Conversor.HistoricoFuncional.ConversorHistoricoFuncional>();
            container.Register<Conversor.IConversor<HistoricoFuncionalCorrecaoDominio, HistoricoFuncionalCorrecaoLayout>, Conversor.HistoricoFuncionalCorrecao.ConversorHistoricoFuncionalCorrecao>();
            container.Register<Conversor.IConversor<CargoDominio, CargoLayout>, Conversor.Cargo.ConversorCargo>();
            container.Register<Conversor.IConversor<ClasseNivelFaixaDominio, ClasseNivelFaixaLayout>, Conversor.ClasseNivelFaixa.ConversorClasseNivelFaixa>();
            container.Register<Conversor.IConversor<ClasseNivelFaixaCorrecaoDominio, ClasseNivelFaixaCorrecaoLayout>, Conversor.ClasseNivelFaixaCorrecao.ConversorClasseNivelFaixaCorrecao>();
            container.Register<Conversor.IConversor<VinculoDominio, VinculoLayout>, Conversor.ConversorVinculo>();
            container.Register<Conversor.IConversor<VinculoCorrecaoDominio, VinculoCorrecaoLayout>, Conversor.ConversorVinculoCorrecao>();
            container.Register<Conversor.IConversor<FolhaPagamentoDominio, FolhaPagamentoLayout>, Conversor.FolhaPagamento.ConversorFolhaPagamento>();
            container.Register<Conversor.IConversor<CodigoVantagemDescontoDominio, CodigoVantagemDescontoLayout>, Conversor.CodigoVantagemDesconto.ConversorCodigoVantagemDesconto>();
            container.Register<Conversor.IConversor<LotacaoDominio, LotacaoLayout>, Conversor.Lotacao.ConversorLotacao>();
            container.Register<Conversor.IConversor<DependenteDominio, DependenteLayout>, Conversor.Dependente.ConversorDependente>();
            container.Register<Conversor.IConversor<DependenteCorrecaoDominio, DependenteCorrecaoLayout>, Conversor.DependenteCorrecao.ConversorDependenteCorrecao>();


            //GerarCriticas
            container.Register<IGerarCriticasFacade, GerarCriticasPernambucoFacade>();
            // Registration is by interface type, so the implementation's namespace (for example
            // Criticas.Vinculo for the ClasseNivelFaixa critics) does not affect which critic is
            // resolved.
            container.Register<IGerarCriticas<CargoDominio>, Criticas.Cargo.GerarCriticasCargo>();
            container.Register<IGerarCriticas<ClasseNivelFaixaDominio>, Criticas.Vinculo.GerarCriticaClasseNivelFaixa>();
            container.Register<IGerarCriticas<ClasseNivelFaixaCorrecaoDominio>, Criticas.Vinculo.GerarCriticaClasseNivelFaixaCorrecao>();
            container.Register<IGerarCriticas<LotacaoDominio>, Criticas.Lotacao.GerarCriticaLotacao>();
            container.Register<IGerarCriticas<ServidorDominio>, Criticas.Servidor.GerarCriticasServidor>();
            container.Register<IGerarCriticas<VinculoDominio>, Criticas.Vinculo.GerarCriticaVinculo>();
            container.Register<IGerarCriticas<VinculoCorrecaoDominio>, Criticas.VinculoCorrecao.GerarCriticaVinculoCorrecao>();
            container.Register<IGerarCriticas<FolhaPagamentoDominio>, Criticas.FolhaPagamento.GerarCriticaFolhaPagamento>();
            container.Register<IGerarCriticas<CodigoVantagemDescontoDominio>, Criticas.CodigoVantagemDesconto.GerarCriticaCodigoVantagemDesconto>();
            container.Register<IGerarCriticas<VantagemDescontoDominio>, Criticas.VantagemDesconto.GerarCriticaVantagemDesconto>();
            container.Register<IGerarCriticas<DependenteDominio>, Criticas.Dependente.GerarCriticaDependente>();
            container.Register<IGerarCriticas<DependenteCorrecaoDominio>, Criticas.DependenteCorrecao.GerarCriticaDependenteCorrecao>();
            container.Register<IGerarCriticas<HistoricoFuncionalDominio>, Criticas.HistoricoFuncional.GerarCriticaHistoricoFuncional>();
            container.Register<IGerarCriticas<HistoricoFuncionalCorrecaoDominio>, Criticas.HistoricoFuncionalCorrecao.GerarCriticaHistoricoFuncionalCorrecao>();
            container.Register<IGerarCriticas<HabilitacaoCalculoDominio>, Criticas.HabilitacaoCalculo.GerarCriticaHabilitacaoCalculo>();


            //Gera LayOut
            container.Register<Torravo.GP.PrestacaoContas.Utils.GerarLayout.IGeraLayout, GeraXMLPernambuco>();

            //Processar Baixa Logica
            container.Register<BaixaLogica.IProcessarBaixaLogicaFacade, BaixaLogica.ProcessarBaixaLogicaFacade>();
            // Of all the layout types, only ServidorLayout has a logical write-off processor
            // registered.
            container.Register<BaixaLogica.IProcessarBaixaLogica<ServidorLayout>, BaixaLogica.Servidor.ServidorBL>();

            // ArquivosGerar is a semicolon-separated list, and the Select is an identity
            // projection. For example, "A;Servidor;Cargo" becomes ["A", "Servidor", "Cargo"].
            List<string> lstArquivosGerar = configContainer.GetData<string>("ArquivosGerar").Split(';').Select(i => i).ToList();
            // Drops the first element, so the example becomes ["Servidor", "Cargo"]. A value with
            // no semicolon, or an empty string, leaves an empty list.
            lstArquivosGerar.RemoveAt(0);

            string tipoGeracaoValue = configContainer.GetData<string>("TipoGeracao");
            // int.Parse throws on a non-numeric value, which stops Install. The enum cast does not
            // check that the number is a defined member.
            Enums.TipoGeracaoPE tipoGeracao = (Enums.TipoGeracaoPE)int.Parse(tipoGeracaoValue);

            // This compares the raw configuration string, not the parsed enum. Only the exact text
            // "1" adds the suffix, while a value such as "01" parses to the same enum member but
            // leaves the names unchanged.
            if (tipoGeracaoValue == "1")
            {
                for (int i = 0; i < lstArquivosGerar.Count; i++)
                {
                    // Appends the suffix in place. For example, ["Servidor", "Cargo"] becomes
                    // ["ServidorCorrecao", "CargoCorrecao"].
                    lstArquivosGerar[i] = lstArquivosGerar[i] + "Correcao";
                }
            }

            // The delegate runs on every resolution and reads ConnectionString, Estado, Diretorio,
            // DataReferencia and CodigoEmpresa again each time. It captures lstArquivosGerar by
            // reference, so every ParametrosPernambuco instance shares the same list object.
            // DateTime.Parse uses the current culture and throws on unparseable text.
            container.Register<IParametrosPernambuco>(() => new ParametrosPernambuco()
            {
                ConnectionString = configContainer.GetData<string>("ConnectionString"),
                UF = configContainer.GetData<string>("Estado"),
                DiretorioDestino = configContainer.GetData<string>("Diretorio"),
                DataReferencia = DateTime.Parse(configContainer.GetData<string>("DataReferencia")),
                ArquivosGerar = lstArquivosGerar,
                CodigoEmpresa = configContainer.GetData<string>("CodigoEmpresa"),
                TipoGeracao = tipoGeracao
            });

            // Verify builds every registration, including the parameters delegate. A missing
            // dependency, a bad DataReferencia or another failing configuration read therefore
            // throws here rather than later during processing.
            container.Verify();
        }
    }
}
