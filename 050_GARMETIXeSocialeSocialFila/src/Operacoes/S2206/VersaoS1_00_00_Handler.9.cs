/*
 * Builds the working-hours block of a contract-change record from the dynamic `trabalhador` fields
 * of the event being processed, converting each value to the layout's types.
 */
using System;
using System.Data.Common;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    using Dapper;
    using GARMETIX.eSocial.Model;
    using GARMETIX.eSocial.Utils;
    using GARMETIX.GP.Utils;
    using System;

    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206.eSocialEvtAltContratualAltContratualInfoContratoHorContratual PreencherObjetoHorContratual(dynamic eventoProcessar)
        {
            GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206.eSocialEvtAltContratualAltContratualInfoContratoHorContratual dadosPreenchidos = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206.eSocialEvtAltContratualAltContratualInfoContratoHorContratual();

            // Rounds weekly hours to two decimals before conversion, so 40.004 becomes 40.00.
            dadosPreenchidos.qtdHrsSem = Convert.ToDecimal(Math.Round(eventoProcessar.trabalhador.qtdHrsSem, 2));

            dadosPreenchidos.dscJorn = (string)eventoProcessar.trabalhador.dscJorn;

            // The category is padded to three digits before comparing. Category 111 leaves the
            // night-work tag hidden. Any other category shows it and maps horNoturno 0 to "N" and
            // every other value to "S".
            if (eventoProcessar.trabalhador.codCateg.ToString().PadLeft(3, '0') != "111")
            {
                dadosPreenchidos.exibirTagHorNoturno = true;
                dadosPreenchidos.horNoturno = (int)eventoProcessar.trabalhador.horNoturno == 0 ? "N" : "S";
            }

            // tpJornada stays at its default when the source is null or the int minimum.
            if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.tpJornada))
            {
                dadosPreenchidos.tpJornada = (sbyte)eventoProcessar.trabalhador.tpJornada;
            }

            dadosPreenchidos.tmpParc = (sbyte)eventoProcessar.trabalhador.tmpParc;
            return dadosPreenchidos;
        }
    }
}
