/*
 * Result of a generation check: whether it may proceed and, if not, why.
 */
using System;

namespace Torravo.GP.PrestacaoContas.Utils.BaixaLogica
{
    public class BaixaLogicaDTO
    {
        public DateTime Competencia { get; set; }

        public string MenErro { get; set; }

        public bool PodeGerarBaixaLogica { get; set; }

    }
}
