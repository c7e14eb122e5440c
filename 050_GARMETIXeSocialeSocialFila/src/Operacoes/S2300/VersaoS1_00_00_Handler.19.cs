/*
 * Part of the S2300 handler: a predicate that reads a dynamically typed event and reports whether
 * its infoTrabCedido block has movement type 1, original category 721 and inPagamento 0.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using System.Xml.Serialization;
using XmlSerializer = System.Xml.Serialization.XmlSerializer;
using System.Xml;
using GARMETIX.GP.AcessoDados;
using Hangfire;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1000;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2200;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2299;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Member access on the dynamic argument is bound at run time, so a member missing from the
        /// runtime object throws instead of returning false.
        /// </summary>
        private bool EhCedenciaComFgts(dynamic eventoProcessar)
        {
            // A null event or any null level in this chain yields false. categOrig is compared as
            // padded text, so both the number 721 and the string "721" match.
            return eventoProcessar?.infoTSVInicio?.infoComplementares?.infoTrabCedido != null
                && eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.TpMvto == 1
                && eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.categOrig != null
                && eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.categOrig.ToString().PadLeft(3, '0') == "721"
                && eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.inPagamento == 0;
        }
    }
}
