/*
 * Builds the workplace block of a contract-change event from the dynamic source record, taking the
 * registration type from the employer and composing the registration number from employer and
 * worker data.
 */
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    /// <summary>
    /// Versão S_01_00_00
    /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho PreencherObjetoLocalTrabalho(dynamic eventoProcessar)
        {
            var altContratualInfoContratoTrabLocalTrabalho = new eSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho();
            altContratualInfoContratoTrabLocalTrabalho.localTrabGeral.tpInsc = (byte)eventoProcessar.ideEmpregador.tpInsc;
            // Keeps the first 8 characters of the employer number and appends the worker's branch
            // number left-padded with zeros to 6 characters, so branch 12 gives "000012" and 14
            // characters in all; an employer number shorter than 8 characters makes Substring
            // throw.
            altContratualInfoContratoTrabLocalTrabalho.localTrabGeral.nrInsc = eventoProcessar.ideEmpregador.nrInsc.Substring(0, 8) + eventoProcessar.trabalhador.nrInscFil.ToString().PadLeft(6, '0');
            // A null, empty or blank description is never assigned; other values are stored
            // trimmed.
            if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.descComp))
                altContratualInfoContratoTrabLocalTrabalho.localTrabGeral.descComp = eventoProcessar.trabalhador.descComp.Trim();
            return altContratualInfoContratoTrabLocalTrabalho;
        }
    }
}
