/*
 * Declares part of a partial handler class deriving from HandlerLayoutNaoPeriodico, giving it only
 * an empty public parameterless constructor.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;
using Dapper;
using GARMETIX.eSocial.Model;
using Newtonsoft.Json;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados;
using GARMETIX.eSocial.APIComunicacaoEletronica;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// The body is empty, so construction only runs the base class's parameterless constructor.
        /// </summary>
        public Versao02_05_00_Handler()
        {

        }
    }
}
