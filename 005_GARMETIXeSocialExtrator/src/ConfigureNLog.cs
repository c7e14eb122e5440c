using NLog;
using NLog.Config;
using NLog.Targets;

namespace GARMETIX.eSocial.Extrator
{
    /// <summary>
    /// Configura o log do Extrator: um arquivo ao lado do programa. (A tabela eSocial_Extrator_Log
    /// do banco do Extrator, lida pela tela de log, pede o alvo de banco do NLog.)
    /// </summary>
    public static class ConfigureNLog
    {
        public static void Configure(string connectionString)
        {
            var configuracao = new LoggingConfiguration();
            var arquivo = new FileTarget("arquivo")
            {
                FileName = "${basedir}/logs/Extrator_${shortdate}.log",
                Layout = "${longdate} ${level:uppercase=true} ${logger} ${message} ${exception:format=tostring}"
            };
            configuracao.AddRule(LogLevel.Info, LogLevel.Fatal, arquivo);
            LogManager.Configuration = configuracao;
        }
    }
}
