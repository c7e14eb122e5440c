/*
 * Builds the S2306 layout's InfoMandElet object from dynamic source data, setting each field only
 * when the worker's CBO code or category matches.
 */
using System;

using Dapper;

using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306;

public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico {
    private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306.eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoMandElet PreencherInfoMandElet(dynamic infoTSVAlteracao, dynamic eventoProcessar) {
        GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306.eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoMandElet infoComplementares = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306.eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoMandElet();

        // indRemunCargo is copied only when infoMandElet exists and the CBO code is one of the
        // three listed; otherwise it stays unset.
        if (infoTSVAlteracao?.infoMandElet != null && (eventoProcessar?.trabalhador?.CBOCargo == "111120" ||
                                                        eventoProcessar?.trabalhador?.CBOCargo == "111250" ||
                                                        eventoProcessar?.trabalhador?.CBOCargo == "111255"))
            infoComplementares.indRemunCargo = (string)infoTSVAlteracao.infoMandElet.indRemunCargo;

        // tpRegPrev goes through Convert.ToSByte, so a value outside -128 to 127 throws
        // OverflowException.
        if (eventoProcessar.trabalhador.codCateg == 304)
            infoComplementares.tpRegPrev = (int)Convert.ToSByte(infoTSVAlteracao.infoMandElet.tpRegPrev);
        // When neither condition matches, the object is returned with only its default field
        // values.
        return infoComplementares;
    }
}
