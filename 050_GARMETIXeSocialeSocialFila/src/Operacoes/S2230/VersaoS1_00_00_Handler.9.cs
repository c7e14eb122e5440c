/*
 * Builds the S2230 layout object from the event's common data, then copies the acquisition period
 * dates from the event's leave start when they are set, leaving the layout's period untouched
 * otherwise.
 */
using System;
using GARMETIX.Extrator.DAL;
using SULibrary;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    //*******************************************************************************

    #region S1_00_00
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        //**********************************************************************

        private Layouts.v_S_01_00_00.S2230.S2230 ObterPeriodoAquisitivoFerias(dynamic evento, EnumVersaoLayout versaoLayout)
        {
            // The common data is filled first, so this method only adds the acquisition period to
            // it.
            Layouts.v_S_01_00_00.S2230.S2230 aux = ObterEventoDadosComuns(evento, versaoLayout);
            if
                (
                    (evento?.iniAfastamento?.perAquis != null )
                )
            {
                // DateTime.MinValue counts as an unset date, so it is not copied.
                if
                    (
                    (evento?.iniAfastamento?.perAquis.dtInicio > DateTime.MinValue)
                    )
                {
                    aux.evtAfastTemp.infoAfastamento.iniAfastamento.perAquis.dtInicio = evento?.iniAfastamento?.perAquis.dtInicio;
                    // The end date is checked only inside the start-date branch, so it is never
                    // copied without a start date.
                    if
                        (
                        (evento?.iniAfastamento?.perAquis.dtFim > DateTime.MinValue)
                        )
                    {
                        aux.evtAfastTemp.infoAfastamento.iniAfastamento.perAquis.dtFim = evento?.iniAfastamento?.perAquis.dtFim;
                    }
                }
            }

            // Returned even when no period dates were copied.
            return aux;
        }

        //**********************************************************************


    }

    #endregion

}
