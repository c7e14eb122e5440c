/*
 * Declares eight string fields, tpRubr as an int, and three lists of process entries, one each for
 * the CP, FGTS and IRRF element types.
 */
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface ITDadosRubrica
    {
        string dscRubr { get; set; }
        string natRubr { get; set; }
        int tpRubr { get; set; }
        string codIncCP { get; set; }
        string codIncIRRF { get; set; }
        string codIncFGTS { get; set; }

        string codIncCPRP {get;set;}
        string tetoRemun {get;set;}
        string observacao {get;set;}



        /// <summary>
        /// The three lists are independent of each other, and each may be empty or hold several
        /// entries.
        /// </summary>
        List<TDadosRubricaIdeProcessoCP> ideProcessoCP { get; set; }
        List<TDadosRubricaIdeProcessoFGTS> ideProcessoFGTS { get; set; }
        List<TDadosRubricaIdeProcessoIRRF> ideProcessoIRRF { get; set; }
    }
}
