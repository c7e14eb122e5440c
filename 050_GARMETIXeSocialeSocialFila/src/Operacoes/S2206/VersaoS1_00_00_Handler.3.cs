/*
 * Builds the S-2206 worker-link identification from a dynamic event payload, keeping the CPF only
 * when it is present and valid, and copying the registration number.
 */
using GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2206;
using System;
using GARMETIX.eSocial.eSocialFila.Operacoes;
using GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    /// <summary>
    /// Classe Responsavel por realizar o tratamento de validação orientado a versão do leiaute S-1.00.00
    /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        private TIdeVinculo PreencherIdeVinculo(dynamic eventoProcessar)
        {
            var toReturn = new TIdeVinculo();

            if (eventoProcessar?.trabalhador?.cpfTrab != null)
            {
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.cpfTrab.ToString()))
                {
                    // A blank or invalid CPF leaves cpfTrab unset. A valid one is stored as
                    // reformatted by FormataCPF.
                    if (GPUtils.EhCPFValido(eventoProcessar.trabalhador.cpfTrab.ToString()))
                        toReturn.cpfTrab = FormatUtils.FormataCPF(eventoProcessar.trabalhador.cpfTrab.ToString(), true);
                }
            }
            // The registration is taken from cdMatriculaESocial with surrounding whitespace
            // removed, whether or not the CPF was kept.
            toReturn.matricula = eventoProcessar.trabalhador.cdMatriculaESocial.Trim();

            return toReturn;
        }
    }

}
