/*
 * Builds the worker-identification block of this contract-change event from a dynamic source
 * record: the CPF is kept only when valid, the registration number is copied, and the category
 * code is used only when that number is missing.
 */
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306;
using System;
using GARMETIX.GP.Utils;
using System.Xml.Serialization;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using Dapper;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVAltContrIdeTrabSemVinculo PreencherTrabSemVinculo(dynamic eventoProcessar)
        {
            var trabSemVinculo = new eSocialEvtTSVAltContrIdeTrabSemVinculo();

            // A missing, blank or invalid CPF leaves cpfTrab unset instead of raising an error.
            if (eventoProcessar?.trabalhador?.cpfTrab != null)
            {
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.cpfTrab.ToString()))
                {
                    if (GPUtils.EhCPFValido(eventoProcessar.trabalhador.cpfTrab.ToString()))
                    {
                        trabSemVinculo.cpfTrab = FormatUtils.FormataCPF(eventoProcessar.trabalhador.cpfTrab.ToString(), true);
                    }
                }
            }

            trabSemVinculo.matricula = eventoProcessar.trabalhador.cdMatriculaESocial;

            if (String.IsNullOrEmpty(trabSemVinculo.matricula))
            {
                // Runs only when matricula is null or empty; the category is left-padded to three
                // digits, so 1 becomes "001".
                trabSemVinculo.codCateg = eventoProcessar.trabalhador.codCateg.ToString().PadLeft(3, '0');
            }

            return trabSemVinculo;
        }
    }
}
