using System;
using Hangfire;
using Hangfire.SqlServer;

namespace GARMETIX.GP.Utils.HangfireUtils
{
    public static class HangfireUtils
    {
        /// <summary>
        /// Points Hangfire's job storage at the extractor database (its own "HangFire" schema,
        /// created there when missing), polling the queue every intervaloSegundos seconds (60 when not given).
        /// </summary>
        public static bool ConfigurarHangfire(string connectionString, int intervaloSegundos = 60)
        {
            GlobalConfiguration.Configuration
                .UseSqlServerStorage(connectionString, new SqlServerStorageOptions
                {
                    QueuePollInterval = TimeSpan.FromSeconds(intervaloSegundos),
                    PrepareSchemaIfNecessary = true
                });
            return true;
        }
    }
}
