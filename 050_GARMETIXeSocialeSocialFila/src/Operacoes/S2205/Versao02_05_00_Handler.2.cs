using GARMETIX.eSocial.eSocialFila.Aplicacao;
using GARMETIX.eSocial.Utils.Entidades;
using GARMETIX.GP.DAL.Banco;
using GARMETIX.GP.DAL.Exception;
using GARMETIX.GP.DAL.Logger;
using GARMETIX.GP.DAL.Tools;
using GARMETIX.GP.DAL.Util;
using GARMETIX.GP.Logger;
using ObjInfoChave_V02_05_00 = LayoutsESocial.S2205_V02_05_00.ObjInfoChave;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2205
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Constructor has no setup of its own; this partial class's other parts and
        /// HandlerLayoutNaoPeriodico supply the processing behaviour.
        /// </summary>
        public Versao02_05_00_Handler()
        {
        }
    }
}
