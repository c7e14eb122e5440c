/*
 * Registers the Paraná implementations in a SimpleInjector container. These are the controller,
 * the service, the repository, converter and critique facades with their per-domain generic
 * implementations, the two baixa lógica processors, the text layout generator and the parameters
 * object. Each registration maps an interface to the concrete class the container builds when a
 * constructor asks for it. Registrations are made without a lifestyle, so SimpleInjector's
 * transient default applies and each resolution gets a new instance. The method ends by verifying
 * the whole graph.
 */
using Torravo.GP.PrestacaoContas.PR.Conversor;
using Torravo.GP.PrestacaoContas.PR.Conversor.Folha;
using Torravo.GP.PrestacaoContas.PR.Conversor.Inscritos;
using Torravo.GP.PrestacaoContas.PR.Conversor.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Conversor.Servidor;
using Torravo.GP.PrestacaoContas.PR.Criticas;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;
using Torravo.GP.PrestacaoContas.PR.Layout.FolhaPagamento;
using Torravo.GP.PrestacaoContas.PR.Layout.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Layout.Servidor;
using Torravo.GP.PrestacaoContas.PR.Repositorio;
using Torravo.GP.PrestacaoContas.PR.Repositorio.Inscritos;
using Torravo.GP.PrestacaoContas.PR.Repositorio.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Repositorio.Servidor;

namespace Torravo.GP.PrestacaoContas.PR
{
    using Torravo.GP.PrestacaoContas.Utils;
    using Torravo.GP.PrestacaoContas.Utils.Container;
    using Torravo.GP.PrestacaoContas.Utils.GerarLayout;
    using Torravo.GP.PrestacaoContas.Utils.GerarLayout.txt;
    using SimpleInjector;
    using Torravo.GP.PrestacaoContas.PR.BaixaLogica;
    using Torravo.GP.PrestacaoContas.PR.BaixaLogica.Movimentacao;
    using Torravo.GP.PrestacaoContas.PR.BaixaLogica.Servidor;

    public class IoCInstaller : IIoCInstaller
    {
        /// <summary>
        /// Must finish before anything is resolved, because SimpleInjector locks the container once
        /// an instance has been requested or Verify has run.
        /// </summary>
        public void Install(Container container, IContainerGP configContainer)
        {
            //Controller
            container.Register<IController, ParanaController>();

            //Serviços
            container.Register<IServicoParana, ServicoParana>();

            //Repositorio
            container.Register<IRepositorioFacade, RepositorioParanaFacade>();
            // Each domain type gets its own repository behind the generic IRepositorio, so a
            // constructor asking for IRepositorio<X> receives exactly the class listed here.
            container.Register<IRepositorio<ParametrosInstalacaoDominio>, ParametrosInstalacaoRepositorio>();
            container.Register<IRepositorio<InscritosDominio>, InscritosRepositorio>();
            container.Register<IRepositorio<FolhaDominio>, FolhaRepositorio>();
            container.Register<IRepositorio<FolhaServidorDominio>, FolhaServidorRepositorio>();
            container.Register<IRepositorio<FolhaVerbasDominio>, FolhaVerbasRepositorio>();
            container.Register<IRepositorio<VerbaSIAPDominio>, VerbaSIAPRepositorio>();
            container.Register<IRepositorio<MovimentacaoDominio>, MovimentacaoRepositorio>();
            container.Register<IRepositorio<ServidorDominio>, ServidorRepositorio>();

            //BaixaLogica
            container.Register<IProcessarBaixaLogica<MovimentacaoHistorico>, MovimentacaoBL>();
            // ServicoParana casts its IProcessarBaixaLogica<Servidor> to ServidorBL to read the
            // included and altered lists, so this mapping must stay ServidorBL.
            container.Register<IProcessarBaixaLogica<Servidor>, ServidorBL>();
            
            //Conversores
            container.Register<IConversorFacade, ConversorParanaFacade>();
            // Layout.Inscritos is written with its namespace prefix, while the other layout types
            // come in through the using directives.
            container.Register<IConversor<InscritosDominio, Layout.Inscritos>, ConversorInscritos>();
            container.Register<IConversor<FolhaDominio,Folha>,ConversorFolha>();
            container.Register<IConversor<FolhaServidorDominio,FolhaServidor>,ConversorFolhaServidor>();
            container.Register<IConversor<FolhaVerbasDominio,FolhaVerbas>,ConversorFolhaVerbas>();
            container.Register<IConversor<MovimentacaoDominio,MovimentacaoHistorico>,ConversorMovimentacao>();
            container.Register<IConversor<ServidorDominio,Servidor>,ConversorServidor>();

            //Criticas
            container.Register<IGerarCriticasFacade, GerarCriticasParanaFacade>();
            // The critique generators follow the same one-per-domain pattern as the repositories,
            // including ParametrosInstalacaoDominio and VerbaSIAPDominio, which have no converter.
            container.Register<IGerarCriticas<ParametrosInstalacaoDominio>, GerarCriticasParametrosInstalacao>();
            container.Register<IGerarCriticas<InscritosDominio>, GerarCriticasInscritos>();
            container.Register<IGerarCriticas<FolhaDominio>, GerarCriticasFolha>();
            container.Register<IGerarCriticas<FolhaServidorDominio>, GerarCriticasFolhaServidor>();
            container.Register<IGerarCriticas<FolhaVerbasDominio>, GerarCriticasFolhaVerbas>();
            container.Register<IGerarCriticas<VerbaSIAPDominio>, GerarCriticasVerbaSIAP>();
            container.Register<IGerarCriticas<MovimentacaoDominio>, GerarCriticaMovimentacao>();
            container.Register<IGerarCriticas<ServidorDominio>,GerarCriticasServidor>();

            //Utils
            container.Register<IGeraLayout, GerarTXT>();

            //Parametros
            container.Register<IParametrosParana>(() => new ParametrosParana()
            {
                ConnectionString = configContainer.GetData<string>("ConnectionString"),
                Estado = configContainer.GetData<string>("Estado"),
                Arquivo = configContainer.GetData<string>("Arquivo"),
                Diretorio = configContainer.GetData<string>("Diretorio"),
                ParametrosJson = configContainer.GetData<string>("ParametrosJson")
            });

            // Verify builds every registration once, so the IParametrosParana delegate also runs
            // here and reads the five configuration keys. Verify throws if any constructor
            // dependency cannot be resolved from this container.
            container.Verify();
        }
    }
}
