/*
 * Maps a dynamic event's worker-link data into a TIdeVinculoNisObrig, keeping the CPF only when it
 * validates and defaulting missing values to empty strings.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.Utils;

using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private TIdeVinculoNisObrig PreencherIdeVinculo(dynamic eventoProcessar)
        {
            var retorno = new TIdeVinculoNisObrig();
            retorno.cpfTrab = "";
            if (eventoProcessar?.ideVinculo?.cpfTrab != null)
            {
                // A blank or invalid CPF leaves cpfTrab as the empty string set above, not null.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.ideVinculo.cpfTrab.ToString()) && GPUtils.EhCPFValido(eventoProcessar.ideVinculo.cpfTrab.ToString()))
                {
                    retorno.cpfTrab = FormatUtils.FormataCPF(eventoProcessar.ideVinculo.cpfTrab.ToString(), true);
                }

            }

            // A missing ideVinculo or matricula yields an empty string; otherwise it is trimmed.
            retorno.matricula = eventoProcessar?.ideVinculo?.cdMatriculaESocial == null ? "" : eventoProcessar.ideVinculo.cdMatriculaESocial.Trim();

            return retorno;
        }
    }
}
