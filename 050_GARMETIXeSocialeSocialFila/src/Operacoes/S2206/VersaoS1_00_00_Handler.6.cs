/*
 * Builds the contract-duration block of an S-2206 event from a dynamic input, filling the end date
 * or objDet depending on the contract type.
 */
#pragma warning disable 1591

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206;
    using GARMETIX.eSocial.Utils;
    using GARMETIX.GP.Utils;
    using System;
    using static Layouts.v_S_01_00_00.S2206.eSocialEvtAltContratualAltContratualInfoContratoDuracao;

    /// <summary>
    /// Processa versão S1.00.00 do evento S-2206 Alteração de Contrato de Trabalho
    /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Reads only eventoProcessar.trabalhador, whose members are resolved at run time.
        /// </summary>
        private eSocialEvtAltContratualAltContratualInfoContratoDuracao PreencherObjetoDuracao(dynamic eventoProcessar)
        {
            // The checks below use tpContr after its cast to sbyte.
            eSocialEvtAltContratualAltContratualInfoContratoDuracao objetoDuracao = new eSocialEvtAltContratualAltContratualInfoContratoDuracao
            {
                tpContr = (sbyte)eventoProcessar.trabalhador.tpContr,
            };

            // O campo <dtTerm> deve ser informado caso tpContr == 2 e a dataTermino for diferente de DateTime.MinValue
            if (objetoDuracao.tpContr == 2)
            {
                // For tpContr 2, DateTime.MinValue is treated like null, so dtTerm stays unset.
                if (eventoProcessar.trabalhador.dtTerm != null && eventoProcessar.trabalhador.dtTerm != DateTime.MinValue)
                {
                    objetoDuracao.dtTerm = eventoProcessar.trabalhador.dtTerm;
                }
            }

            // Empty or whitespace-only text leaves objDet unset.
            if (objetoDuracao.tpContr == 3 && !string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.objDet))
            {
                objetoDuracao.objDet = eventoProcessar.trabalhador.objDet;
            }

            // Fields not set above keep their defaults.
            return objetoDuracao;
        }
    }
}
#pragma warning restore 1591
