/*
 * Builds the worker-link identification for this event from a dynamic input, using empty strings
 * when the source CPF or registration is missing or unusable.
 */
using System;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.Utils;
using GARMETIX.GP.DAL;
using GARMETIX.eSocial.Model;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        private Layouts.Comuns.TIdeVinculoNisObrig PreencherIdeVinculo(dynamic eventoProcessar)
        {

            Layouts.Comuns.TIdeVinculoNisObrig cIdeVinculo = new Layouts.Comuns.TIdeVinculoNisObrig();
            // Starting from an empty string means a missing, blank or invalid CPF still yields a
            // non-null value.
            cIdeVinculo.cpfTrab = "";

            if (eventoProcessar != null && eventoProcessar.ideVinculo != null && eventoProcessar.ideVinculo.cpfTrab != null)
            {
                if (!string.IsNullOrWhiteSpace(eventoProcessar.ideVinculo.cpfTrab.ToString()))
                {
                    // Only a CPF that passes validation is formatted and stored; an invalid one is
                    // dropped without error.
                    if (GPUtils.EhCPFValido(eventoProcessar.ideVinculo.cpfTrab.ToString()))
                    {
                        cIdeVinculo.cpfTrab = FormatUtils.FormataCPF(eventoProcessar.ideVinculo.cpfTrab.ToString(), true);
                    }
                }
            }
            // The registration is trimmed; a null event, ideVinculo or cdMatriculaESocial gives an
            // empty string instead.
            cIdeVinculo.matricula = (eventoProcessar != null && eventoProcessar.ideVinculo != null && eventoProcessar.ideVinculo.cdMatriculaESocial != null) ? eventoProcessar.ideVinculo.cdMatriculaESocial.Trim() : "";

            return cIdeVinculo;
        }
   }
}
