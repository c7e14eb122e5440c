/*
 * Builds the CLT-specific part of an S-2206 contractual change by copying fields from the dynamic
 * event's worker data, leaving unset ones empty.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    using System;
    using GARMETIX.GP.Utils;
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private Layouts.v_S_01_00_00.S2206.eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista PreencherObjetoInfoCeletista(dynamic eventoProcessar)
        {
            var infoCeletista = new Layouts.v_S_01_00_00.S2206.eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista();
            // Campos
            if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.tpRegJor))
                infoCeletista.tpRegJor = (sbyte)eventoProcessar.trabalhador.tpRegJor;

            if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.natAtividade))
                infoCeletista.natAtividade = (sbyte)eventoProcessar.trabalhador.natAtividade;

            // Only the month of the base date is kept, so a date in March gives 3.
            if (eventoProcessar.trabalhador.dtBase != null && eventoProcessar.trabalhador.dtBase != DateTime.MinValue)
                infoCeletista.dtBase = (sbyte)eventoProcessar.trabalhador.dtBase.Month;

            // The number is turned into text and left-padded to 14 digits, so 1234567000189
            // becomes "01234567000189".
            if (!DoubleExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.cnpjSindCategProf))
                infoCeletista.cnpjSindCategProf = ((double)eventoProcessar.trabalhador.cnpjSindCategProf).ToString().PadLeft(14, '0');
            else
                infoCeletista.cnpjSindCategProf = " ";
            return infoCeletista;
        }

    }
}
