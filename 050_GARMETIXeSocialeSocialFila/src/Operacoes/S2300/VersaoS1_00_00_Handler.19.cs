using GARMETIX.GP.Utils.ExceptionManager;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Model.Handlers;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Model.S2000;
using GARMETIX.GP.Utils.DataEHora;
using GARMETIX.eSocial.Model.S2299;
using System.Xml.Serialization;
using XmlSerializer = System.Xml.Serialization.XmlSerializer;
using GARMETIX.GP.Utils.Crypto;
using GARMETIX.eSocial.Model.S2300;
using GARMETIX.eSocial.Model.Excecoes;
using System.Xml;
using GARMETIX.GP.AcessoDados;
using GARMETIX.eSocial.Model.S2230;
using GARMETIX.eSocial.Utils.Modelo.S2200;
using GARMETIX.eSocial.Model.S1000;
using GARMETIX.eSocial.Model.S2058;
using Hangfire;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2000;
using GARMETIX.eSocial.Utils.EnvioRetorno;
using GARMETIX.eSocial.Utils.GerarXML.S2200;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1000;
using GARMETIX.eSocial.Utils.RepositorioGeral;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2200;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2299;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// True only when the seconded worker has movement type 1, origin category 721 and
        /// inPagamento 0; any other value or a missing level gives false.
        /// </summary>
        private bool EhCedenciaComFgts(dynamic eventoProcessar)
        {
            // The ?. chain turns a missing level into false instead of throwing. categOrig is
            // null-checked before ToString, and PadLeft makes the number 721 and the string "721"
            // compare alike.
            return eventoProcessar?.infoTSVInicio?.infoComplementares?.infoTrabCedido != null
                && eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.TpMvto == 1
                && eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.categOrig != null
                && eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.categOrig.ToString().PadLeft(3, '0') == "721"
                && eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.inPagamento == 0;
        }
    }
}
