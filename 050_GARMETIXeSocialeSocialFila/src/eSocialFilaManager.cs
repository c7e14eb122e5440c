/*
 * Configures and checks the database connections the queue processor needs, and runs the migration
 * of GP tables into the extractor database. The extractor connection string and the GP and CP INI
 * paths live in the application configuration file, read through AppConfigManager. The live
 * connections are held by the static ConnectionFactory, so every configure call here changes
 * process-wide state. MigrarTabelasDoGPParaExtrator and PrecisaMigrarTabelasDoGPParaExtrator
 * refuse to run until both the extractor and GP connections report ConfiguradoCorretamente.
 * Configure those connections first.
 */
using System.Collections.Generic;
using System.Linq;
using GARMETIX.eSocial.DAL.GP;
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.AcessoDados.DatabaseUtils;
using GARMETIX.GP.Utils;
using NLog;
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;
using System;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.Utils.Constantes;
using GARMETIX.Extrator.DAL;

namespace GARMETIX.eSocial.eSocialFila
{
    public class eSocialFilaManager
    {

        private static Logger logger = LogManager.GetCurrentClassLogger();
        private AppConfigManager appConfigManager;
        /// <summary>
        /// Read from the application settings on every access rather than cached, so it returns
        /// whatever AppConfigManager holds at that moment.
        /// </summary>
        public string CaminhoINI_GP
        {
            get
            {
                return appConfigManager.ReadAppSetting(ParametrosESocialExtrator.ConstantesChavesParametros.CaminhoGPCETILINI);
            }
        }

        public string CaminhoINI_CP
        {
            get
            {
                return appConfigManager.ReadAppSetting(ParametrosESocialExtrator.ConstantesChavesParametros.CaminhoCPCETILINI);
            }
        }

        public eSocialFilaManager()
        {
            appConfigManager = new AppConfigManager();
        }

        public void Inicializar()
        {

        }

        /// <summary>
        /// Collects problems as CamposCritica entries, each marked blocking. A missing
        /// configuration file returns at once with a single entry. Otherwise the extractor check
        /// and each non-blank INI path are checked in turn, so several entries can come back. With
        /// both INI paths blank, no INI entry is added. An exception is rethrown, so the caller
        /// receives the exception and not the list.
        /// </summary>
        public List<CamposCritica> InicializarConexoesComBanco()
        {
            var criticas = new List<CamposCritica>();
            try
            {
                if (!System.IO.File.Exists(appConfigManager.CaminhoArquivoConfiguracao))
                {
                    criticas.Add(new CamposCritica() { Mensagem = "O arquivo " + appConfigManager.CaminhoArquivoConfiguracao + " não existe.", EhImpeditiva = true });
                    return criticas;
                }

                if (!ConnectionFactory.ConexoesExtrator.ConfiguradoCorretamente())
                {
                    criticas.Add(new CamposCritica() { Mensagem = "O acesso ao banco do Extrator ainda não foi configurado.", EhImpeditiva = true });
                }

                if (!string.IsNullOrWhiteSpace(CaminhoINI_GP))
                {
                    // Configures the GP connections from the INI first, so the validity check that
                    // follows reads the state this call just set.
                    ConnectionFactory.ConfigureAndGet<ConexoesGP>(CaminhoINI_GP, false);
                    if (!ConnectionFactory.ConexoesGP.ConfiguradoCorretamente())
                    {
                        criticas.Add(new CamposCritica() { Mensagem = "O caminho do arquivo INI ainda ainda não foi configurado para acesso ao banco do GP.", EhImpeditiva = true });
                    }
                }


                if (!string.IsNullOrWhiteSpace(CaminhoINI_CP))
                {
                    ConnectionFactory.ConfigureAndGet<ConexoesCP>(CaminhoINI_CP, false);
                    if (!ConnectionFactory.ConexoesCP.ConfiguradoCorretamente())
                    {
                        criticas.Add(new CamposCritica() { Mensagem = "O caminho do arquivo INI ainda ainda não foi configurado para acesso ao banco do CP.", EhImpeditiva = true });
                    }
                }
            }
            catch (System.Exception ex)
            {
                criticas.Add(new CamposCritica() { Mensagem = ex.Message, EhImpeditiva = true });
                throw;
            }

            return criticas;
        }

        /// <summary>
        /// The INI check runs first and short-circuits, so the extractor connection is not
        /// reconfigured when no usable INI exists.
        /// </summary>
        public bool ConfiguradaCorretamente()
        {
            return ArquivoINIConfiguradoCorretamente() && AcessoBancoExtratorConfiguradoCorretamente();
        }

        /// <summary>
        /// Reconfigures the extractor connection only when at least one of server, database, user
        /// or password is non-blank in the config file. With all four blank it returns false
        /// without touching ConnectionFactory.
        /// </summary>
        public bool AcessoBancoExtratorConfiguradoCorretamente()
        {
            var configurado = false;

            var parametrosDLL = ObterParametrosConexaoExtrator();
            if (!string.IsNullOrWhiteSpace(parametrosDLL.ServidorBancoFila) || !string.IsNullOrWhiteSpace(parametrosDLL.NomeBancoFila) ||
                !string.IsNullOrWhiteSpace(parametrosDLL.UsuarioBancoFila) || !string.IsNullOrWhiteSpace(parametrosDLL.SenhaBancoFila))
            {
                ConnectionFactory.ConfigureConexaoExtrator();
                configurado = ConnectionFactory.ConexoesExtrator.ConfiguradoCorretamente();
            }

            return configurado;
        }

        /// <summary>
        /// Writes a new connection string only when any of the four arguments differs from the
        /// stored values. Identical values skip the write and just re-check the connection. Any
        /// exception while reading or writing is logged and reported as false.
        /// </summary>
        public bool ConfigurarAcessoAoBancoExtrator(string pServidorBanco, string pNomeBanco, string pUsuario, string pSenha, bool pSenhaCriptografada)
        {
            try
            {
                var connSB = appConfigManager.ReadConnectionStringSetting(ConstantesExtrator.ExtratorConnectionString);
                if (!(pServidorBanco == connSB.DataSource && pNomeBanco == connSB.InitialCatalog && pUsuario == connSB.UserID && pSenha == connSB.Password))
                {
                    var senha = string.Empty;
                    // A plain password goes through supCriptografaXOR with the user name before
                    // storing, so the connection string holds that call's output, not the plain
                    // text. Pass pSenhaCriptografada true when the value is already in that form.
                    if (pSenhaCriptografada)
                    {
                        senha = pSenha;
                    }
                    else
                    {
                        senha = SULibrary.modSUCRYPTO.supCriptografaXOR(pSenha, pUsuario);
                    }

                    // The false argument is the descriptografarSenha flag of
                    // MontarConnectionString, as the wrapper method below names it.
                    var connectionString = DBUtils.MontarConnectionString(pServidorBanco, pNomeBanco, pUsuario, senha, false);
                    appConfigManager.AddOrUpdateConnectionStringSettings(ConstantesExtrator.ExtratorConnectionString, connectionString);
                    ConnectionFactory.ConfigureConexaoExtrator();
                }
            }
            catch (Exception exception)
            {
                logger.Error(exception);
                return false;
            }

            return AcessoBancoExtratorConfiguradoCorretamente();
        }

        /// <summary>
        /// Needs at least one INI path. When the GP path is set, it alone decides the result, and
        /// the CP path is checked only when the GP path is blank. A set path whose file does not
        /// exist gives false.
        /// </summary>
        public bool ArquivoINIConfiguradoCorretamente()
        {
            var pathINIGP = appConfigManager.ReadAppSetting(ParametrosESocialExtrator.ConstantesChavesParametros.CaminhoGPCETILINI);
            var pathINICP = appConfigManager.ReadAppSetting(ParametrosESocialExtrator.ConstantesChavesParametros.CaminhoCPCETILINI);

            if (string.IsNullOrWhiteSpace(pathINIGP) && string.IsNullOrWhiteSpace(pathINICP))
            {
                return false;
            }

            if (!string.IsNullOrWhiteSpace(pathINIGP))
            {
                if (System.IO.File.Exists(pathINIGP))
                {
                    ConnectionFactory.Configure(pathINIGP, false);
                    return ConnectionFactory.ConexoesGP.ConfiguradoCorretamente();
                }
                else
                {
                    return false;
                }
            }

            if (!string.IsNullOrWhiteSpace(pathINICP))
            {
                if (System.IO.File.Exists(pathINICP))
                {
                    ConnectionFactory.Configure(pathINICP, false);
                    return ConnectionFactory.ConexoesCP.ConfiguradoCorretamente();
                }
                else
                {
                    return false;
                }
            }

            return false;
        }

        /// <summary>
        /// Matching is a case-sensitive substring test, so a path naming the file in lower case
        /// updates neither setting. ConnectionFactory.Configure still runs with the given path
        /// either way.
        /// </summary>
        public bool ConfigurarCaminhoINI(string pCaminhoINI)
        {
            //atualizar INI no XML
            if (pCaminhoINI.Contains("GPCETIL.INI"))
            {
                appConfigManager.AddOrUpdateAppSettings(ParametrosESocialExtrator.ConstantesChavesParametros.CaminhoGPCETILINI, pCaminhoINI);
            }

            if (pCaminhoINI.Contains("CPCETIL.INI"))
            {
                appConfigManager.AddOrUpdateAppSettings(ParametrosESocialExtrator.ConstantesChavesParametros.CaminhoCPCETILINI, pCaminhoINI);
            }

            ConnectionFactory.Configure(pCaminhoINI, false);

            // The result comes from the stored settings, so when pCaminhoINI matched neither name
            // it reflects the previously saved paths.
            return ArquivoINIConfiguradoCorretamente();
        }

        /// <summary>
        /// Gathers the two INI paths and the parts of the stored extractor connection string into
        /// one ParametrosDLLeSocial. The password is whatever the connection string holds.
        /// </summary>
        public ParametrosDLLeSocial ObterParametrosConexaoExtrator()
        {
            var connSB = appConfigManager.ReadConnectionStringSetting(ConstantesExtrator.ExtratorConnectionString);

            var pathINIGP = appConfigManager.ReadAppSetting(ParametrosESocialExtrator.ConstantesChavesParametros.CaminhoGPCETILINI);
            var pathINICP = appConfigManager.ReadAppSetting(ParametrosESocialExtrator.ConstantesChavesParametros.CaminhoCPCETILINI);

            return new ParametrosDLLeSocial(caminhoArquivoINIGP: pathINIGP, caminhoArquivoINICP: pathINICP, servidorBancoFila: connSB.DataSource, nomeBancoFila: connSB.InitialCatalog, usuarioBancoFila: connSB.UserID, senhaBancoFila: connSB.Password);
        }

        public string ObterNomePadraoBancoExtrator()
        {
            return ConstantesExtrator.NomeBancoExtrator;
        }

        /// <summary>
        /// Any exception raised while testing is reported as false rather than thrown.
        /// </summary>
        public bool TestarConexaoBancoExtrator(string nomeServidor, string nomeBanco, string usuario, string senha, bool senhaCriptografada)
        {
            try
            {
                return DBUtils.Test(nomeServidor, nomeBanco, usuario, senha, senhaCriptografada);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Reads the VersaoLayout parameter and parses it as an EnumVersaoLayout name or numeric
        /// value. An exception from the parameter read is logged and not rethrown.
        /// </summary>
        public EnumVersaoLayout ObterVersaoLayoutAtual()
        {
            var versaoLayout = Enum.GetValues(typeof(EnumVersaoLayout)).Cast<EnumVersaoLayout>().Last();
            try
            {
                Enum.TryParse(ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.VersaoLayout), out versaoLayout);
            }
            catch (Exception ex)
            {
                logger.Error(ex);
            }

            return versaoLayout;
        }

        public string MontarConnectionString(string servidor, string nomeBanco, string user, string passwd, bool descriptografarSenha)
        {
            return DBUtils.MontarConnectionString(servidor, nomeBanco, user, passwd, descriptografarSenha);
        }

        public string GetServerNameFromDSN(string dsnName)
        {
            return DBUtils.GetServerNameFromDSN(dsnName);
        }

        public bool ExisteDatabase(string serverName, string nomeBanco, string usuario, string senha)
        {
            return DBUtils.DatabaseExiste(serverName, nomeBanco, usuario, senha);
        }

        /// <summary>
        /// The "2" variants take a complete connection string instead of separate server, database
        /// and credential values.
        /// </summary>
        public bool ExisteDatabase2(string connString)
        {
            return DBUtils.DatabaseExiste(connString);
        }

        public bool CriaDatabase(string serverName, string nomeBanco, string usuario, string senha)
        {
            return DBUtils.CriarDatabase(serverName, nomeBanco, usuario, senha);
        }

        public bool CriaDatabase2(string connString)
        {
            return DBUtils.CriarDatabase(connString);
        }

        /// <summary>
        /// Returns false, with an info log, when either the extractor or the GP connection is not
        /// configured. The extractor schema versioning runs first, and a failed run stops here.
        /// After that, true means either nothing needed migrating or the migration succeeded.
        /// Exceptions are logged and rethrown.
        /// </summary>
        public bool MigrarTabelasDoGPParaExtrator()
        {
            var migrouBanco = false;

            if (!ConnectionFactory.ConexoesExtrator.ConfiguradoCorretamente())
            {
                logger.Info("Para efetuar a migração é necessário ter uma conexão com o banco do Extrator válida.");
                return false;
            }

            if (!ConnectionFactory.ConexoesGP.ConfiguradoCorretamente())
            {
                logger.Info("Para efetuar a migração é necessário ter uma conexão com o banco do GP válida.");
                return false;
            }

            try
            {
                // Versioning runs on the extractor connection string before the migrator is built,
                // so the migrator works against the extractor schema after its updates.
                var versionadorOK = new VersionamentosExtrator.VersionadorExtrator(((BancoBase)ConnectionFactory.ConexoesExtrator.BancoExtrator).ConnectionString).ProcessarVersionamentos();

                if (!versionadorOK)
                {
                    return false;
                }

                GARMETIX.eSocial.Extrator.Atualizador.MigradorGP.MigradorGP migradorGP = new Extrator.Atualizador.MigradorGP.MigradorGP(ConnectionFactory.ConexoesExtrator, ConnectionFactory.ConexoesGP);
                if (migradorGP.PrecisaMigrarBancoGP())
                {
                    migrouBanco = migradorGP.MigrarTabelasBancoGP();
                }
                else
                {
                    return true;
                }

                return migrouBanco;
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Uses the same two preconditions as the migration and returns false when either fails.
        /// False therefore also covers an unconfigured connection, not only "no migration needed".
        /// </summary>
        public bool PrecisaMigrarTabelasDoGPParaExtrator()
        {
            if (!ConnectionFactory.ConexoesExtrator.ConfiguradoCorretamente())
            {
                logger.Info("Para efetuar a migração é necessário ter uma conexão com o banco do Extrator válida.");
                return false;
            }

            if (!ConnectionFactory.ConexoesGP.ConfiguradoCorretamente())
            {
                logger.Info("Para efetuar a migração é necessário ter uma conexão com o banco do GP válida.");
                return false;
            }

            try
            {
                GARMETIX.eSocial.Extrator.Atualizador.MigradorGP.MigradorGP migradorGP = new Extrator.Atualizador.MigradorGP.MigradorGP(ConnectionFactory.ConexoesExtrator, ConnectionFactory.ConexoesGP);
                return migradorGP.PrecisaMigrarBancoGP();
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Counts rows with inAmbiente = 1 in eSocial_Parametros over the GPG connection. With no
        /// such row the check passes. With one or more rows, at least one of the three production
        /// start dates (tables, periodic, non-periodic) must be valid; a valid tables date alone is
        /// enough.
        /// </summary>
        public bool DatasValidasAmbienteeSocialProducao()
        {
            int qtdeeSocial_Parametros = DBUtils.ExecutarSQL.Query<int>("select count(*) qtde from eSocial_Parametros WHERE inAmbiente = 1", ConnectionFactory.ConexoesGP.ConexaoGPG).FirstOrDefault();

            if (qtdeeSocial_Parametros >= 1)
            {
                // Verifica se alguma das datas está válida
                if (Date.EhDataValida(ParametrosESocialExtrator.ObterDataInicioTabelas(EnumAmbienteESocial.Producao)) ||
                    Date.EhDataValida(ParametrosESocialExtrator.ObterDataInicioPeriodicos(EnumAmbienteESocial.Producao)) ||
                    Date.EhDataValida(ParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(EnumAmbienteESocial.Producao)))
                {
                    return true;
                }
            }
            else
            {
                // Não existem datas de parâmetros salvas, logo já é válido
                return true;
            }

            // Pode chegar aqui caso todas as datas estejam inválidas
            return false;
        }

        /// <summary>
        /// Creates a fresh OperacoesFilaGP on each call and asks its DAO for the queue count
        /// matching the given registration type and number.
        /// </summary>
        public int QuantidadeRegistroNaFila(int tpInsc, string nrInsc)
        {
            OperacoesFilaGP operacoesFilaGP = new OperacoesFilaGP();
            return operacoesFilaGP.daoFila.QuantidadeRegistroNaFila(tpInsc, nrInsc);
        }
    }
}
