/*
 * Two private helpers build pieces of the contract-change layout from the dynamic event's
 * trabalhador data, one for the judicial permit and one for the apprentice. Each always returns a
 * new object and fills its fields only when the source value is present, so absent data yields an
 * empty object.
 */
using System;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206;
using GARMETIX.GP.Utils;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial PreencherObjetoAlvaraJudicial(dynamic eventoProcessar)
        {
            var ambiente = new eSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial();
            // Null, empty or whitespace-only numbers leave nrProcJud unset.
            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nrProcJudAlv))
            {
                ambiente.nrProcJud = eventoProcessar.trabalhador.nrProcJudAlv;
            }
            return ambiente;
        }

        private eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend PreencherObjetoAprend(dynamic eventoProcessar)
        {
            var enteDeclarante = new eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend();
            // When the check reports null or minimum value, tpInsc and nrInsc both stay unset.
            if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.nrInscApred))
            {
                enteDeclarante.tpInsc = eventoProcessar.trabalhador.tpInscApred;
                // Trims, then left-pads with zeros to 14 characters, e.g. " 12345 " becomes
                // "00000000012345".
                enteDeclarante.nrInsc = ((string)eventoProcessar.trabalhador.nrInscApred).Trim().PadLeft(14, '0');
            }
            return enteDeclarante;
        }
    }
}
