/*
 * Declares a partial handler class, derived from HandlerLayoutTabela, that here holds only a
 * shared logger and a parameterless constructor.
 */
using NLog;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1000;
using GARMETIX.eSocial.Layouts;
using System.Resources;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
    internal partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Static, so every instance writes through one NLog logger named after this class.
        /// </summary>
        internal static Logger _logger = LogManager.GetCurrentClassLogger();

        #region Construtores

        /// <summary>
        /// Sets nothing itself; setup comes only from the base class's parameterless constructor.
        /// </summary>
        public Versao02_05_00_Handler() { }
        #endregion

        #region Métodos públicos

        #endregion
    }
}
