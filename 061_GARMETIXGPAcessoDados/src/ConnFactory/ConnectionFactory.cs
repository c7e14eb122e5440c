using GARMETIX.GP.AcessoDados.Bancos;
using System;
using System.Linq;

namespace GARMETIX.GP.AcessoDados.ConnFactory
{
    /// <summary>
    /// Process-wide holder for the most recently configured connection sets. Every member is
    /// static, so all callers share the same instances.
    /// </summary>
    public static class ConnectionFactory
    {
        /// <summary>
        /// GP
        /// </summary>
        public static ConexoesGP ConexoesGP { get; set; }


        /// <summary>
        /// CP
        /// </summary>
        public static ConexoesCP ConexoesCP { get; set; }

        /// <summary>
        /// Private atributte
        /// </summary>
        private static ConexoesExtrator _ConexoesExtrator;

        /// <summary>
        /// Atributo ConexoesExtrator
        /// </summary>
        public static ConexoesExtrator ConexoesExtrator
        {
            // Creates the extractor set lazily on first read. There is no locking, so two threads
            // reading at once can each build an instance.
            get
            {
                if (_ConexoesExtrator == null)
                {
                    _ConexoesExtrator = new ConexoesExtrator();
                }
                return _ConexoesExtrator;
            }
            set
            {
                _ConexoesExtrator = value;
            }
        }

        /// <summary>
        /// Cria uma instancia a primeira vez, e a partir disso a classe retorna a mesma intancia armazenada em memória sem atualizar desnecessariamente a leitura do INI.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="caminhoINI"></param>
        /// <returns></returns>
        public static T ConfigureAndGet<T>(string caminhoINI, bool limparCacheDeConexoes = false) where T : ConexoesGARMETIX
        {
            ConexoesTorravoBaseFactory connectionFactory = null;

            // Chooses a factory by the type's simple name. For any T other than these two,
            // connectionFactory stays null and the call below throws NullReferenceException.
            switch (typeof(T).Name)
            {
                case "ConexoesGP":
                    connectionFactory = new ConexoesGPFactory();
                    break;
                case "ConexoesCP":
                    connectionFactory = new ConexoesCPFactory();
                    break;
            }
            // The factories keep a static cache, so repeated calls with an unchanged INI return
            // the same instance without reading it again.
            ConexoesGARMETIX conexoesNovaInstancia = connectionFactory.GetConexoesFromINI(caminhoINI, limparCacheDeConexoes);
            switch (typeof(T).Name)
            {
                case "ConexoesGP":
                    ConnectionFactory.ConexoesGP = (ConexoesGP)conexoesNovaInstancia;
                    break;
                case "ConexoesCP":
                    ConnectionFactory.ConexoesCP = (ConexoesCP)conexoesNovaInstancia;
                    break;
            }

            // Convert.ChangeType needs IConvertible unless the value already has the target type;
            // here it always does.
            return (T)Convert.ChangeType(conexoesNovaInstancia, typeof(T));
        }

        /// <summary>
        /// Cria uma instancia a primeira vez, e a partir disso a classe retorna a mesma intancia armazenada em memória sem atualizar desnecessariamente a leitura do INI.
        /// </summary>
        /// <param name="caminhoINI"></param>
        public static void Configure(string caminhoINI, bool limparCacheDeConexoes = false)
        {
            // Selection is a case-insensitive substring match on the whole path, so a path
            // containing "GP" anywhere goes to GP even if it also contains "CP". A path containing
            // neither does nothing, and a null path throws.
            if (caminhoINI.ToUpper().Contains("GP"))
            {
                ConnectionFactory.ConfigureAndGet<ConexoesGP>(caminhoINI, limparCacheDeConexoes);
            }
            else if (caminhoINI.ToUpper().Contains("CP"))
            {
                // The cache-clear flag is never passed on for CP.
                ConnectionFactory.ConfigureAndGet<ConexoesCP>(caminhoINI, false);
            }
        }

        /// <summary>
        /// Atualiza o atributo ConexoesExtrator
        /// </summary>
        public static void ConfigureConexaoExtrator()
        {
            // Replaces any existing extractor set with a fresh one.
            ConexoesExtrator = new ConexoesExtrator();
        }

    }
}
