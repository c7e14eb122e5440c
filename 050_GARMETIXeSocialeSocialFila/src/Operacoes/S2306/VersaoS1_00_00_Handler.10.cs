/*
 * Builds the position-or-function block of the contract-change event from the worker data in a
 * dynamic event object, filling only one of the two name-and-code pairs depending on the worker
 * category.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao PreencherCargoFuncao(dynamic eventoProcessar)
        {
            eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao ret = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao();
            // Every category other than 410 takes the position pair; only 410 takes the function
            // pair.
            if (eventoProcessar?.trabalhador?.codCateg != 410)
            {
                ret.nmCargo = eventoProcessar?.trabalhador?.nmCargo;
                // The occupation code is copied only alongside a non-empty name, so a code without
                // a name is dropped.
                if (!String.IsNullOrEmpty(ret.nmCargo))
                    ret.CBOCargo = eventoProcessar?.trabalhador?.CBOCargo;
            }
            else
            {
                ret.nmFuncao = eventoProcessar?.trabalhador?.nmFuncao;
                if (!String.IsNullOrEmpty(ret.nmFuncao))
                    ret.CBOFuncao = eventoProcessar?.trabalhador?.CBOFuncao;
            }

            // The pair of the branch not taken stays unset in the returned object.
            return ret;
        }
    }
}
