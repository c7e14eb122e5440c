/*
 * Static gateway to the extractor's key-value parameter table. Every read and write goes through
 * one DAOESocialParametrosExtrator bound to the extractor database. Callers pass a key name from
 * ConstantesChavesParametros: ObterValorPorChave returns the raw string, ObterPorChave returns the
 * full record, and the date methods return the start date of each event group for an environment.
 * Because the DAO is created once, the extractor connection must be configured before any member
 * is first touched.
 */
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts;
using System;

namespace GARMETIX.eSocial.eSocialFila
{
    public static class ParametrosESocialExtrator
    {
        private static DAOESocialParametrosExtrator DAOParametros { get; set; }

        /// <summary>
        /// Runs once, on first access to any member, and captures ConexoesExtrator.BancoExtrator at
        /// that moment. If it throws, the type stays unusable and every later access throws
        /// TypeInitializationException.
        /// </summary>
        static ParametrosESocialExtrator()
        {
            DAOParametros = new DAOESocialParametrosExtrator(ConnectionFactory.ConexoesExtrator.BancoExtrator);
        }

        public static string ObterValorPorChave(string paramChave)
        {
            return DAOParametros.ObterValorPorChave(paramChave);
        }

        public static ESocialParametrosExtrator ObterPorChave(string paramChave)
        {
            return DAOParametros.ObterPorChave(paramChave);
        }

        /// <summary>
        /// Inserts the key when it is absent or overwrites its value.
        /// ValidacaoCompatibilidadeVersoes uses it to record the DLL version under VersaoExtrator.
        /// </summary>
        public static void AdicionarOuAlterar(string chave, string valor)
        {
            DAOParametros.AdicionarOuAlterar(chave, valor);
        }

        /// <summary>
        /// Each of the three date methods takes the eSocial environment, so production and
        /// restricted dates are kept apart. eSocialFilaManager judges the returned dates with
        /// Date.EhDataValida.
        /// </summary>
        public static DateTime ObterDataInicioTabelas(EnumAmbienteESocial ambienteESocial)
        {
            return DAOParametros.ObterDataInicioTabelas(ambienteESocial);
        }

        public static DateTime ObterDataInicioNaoPeriodicos(EnumAmbienteESocial ambienteESocial)
        {
            return DAOParametros.ObterDataInicioNaoPeriodicos(ambienteESocial);
        }

        public static DateTime ObterDataInicioPeriodicos(EnumAmbienteESocial ambienteESocial)
        {
            return DAOParametros.ObterDataInicioPeriodicos(ambienteESocial);
        }

        /// <summary>
        /// Returns the stored string as is. ValidacaoCompatibilidadeVersoes parses it to a long and
        /// treats a missing or non-numeric value as 0.
        /// </summary>
        public static string ObterVersaoExtratorGravadaNoBanco()
        {
            return ObterValorPorChave(ConstantesChavesParametros.VersaoExtrator);
        }


        /// <summary>
        /// Key names for the parameter table. CaminhoGPCETILINI and CaminhoCPCETILINI are used by
        /// eSocialFilaManager as application-config setting keys instead. Changing a value breaks
        /// lookups of rows already stored under the old name.
        /// </summary>
        public static class ConstantesChavesParametros
        {
            public static string AutoCompleteURLComunicador = "AutoCompleteURLComunicador";
            public static string DataInicioNaoPeriodicos_Producao = "DataInicioNaoPeriodicos_Producao";
            public static string DataInicioNaoPeriodicos_Restrito = "DataInicioNaoPeriodicos_Restrito";
            public static string DataInicioPeriodicos_Producao = "DataInicioPeriodicos_Producao";
            public static string DataInicioPeriodicos_Restrito = "DataInicioPeriodicos_Restrito";
            public static string DataInicioTabelas_Producao = "DataInicioTabelas_Producao";
            public static string DataInicioTabelas_Restrito = "DataInicioTabelas_Restrito";
            public static string IntervaloProcessamentoFila = "IntervaloProcessamentoFila";
            public static string IdentificacaoExtrator = "IdentificacaoExtrator";
            public static string SenhaComunicador = "SenhaComunicador";
            public static string ComunicadorEmNuvem = "ComunicadorEmNuvem";
            public static string URLEndpointComunicador = "URLEndpointComunicador";
            public static string AmbienteComunicador = "AmbienteComunicador";
            public static string EndpointTenantEntidade = "EndpointTenantEntidade";
            public static string NomrProdutoEsocial = "comunicadoresocial";
            public static string UsuarioComunicador = "UsuarioComunicador";
            public static string VersaoLayout = "VersaoLayout";
            public static string CaminhoGPCETILINI = "CaminhoGPCETILINI";
            public static string CaminhoCPCETILINI = "CaminhoCPCETILINI";
            public static string VersaoExtrator = "VersaoExtrator";

            public static string ClientSecret = "TEMP";
            public static string Tenant = "TEMP";
        }
    }
}
