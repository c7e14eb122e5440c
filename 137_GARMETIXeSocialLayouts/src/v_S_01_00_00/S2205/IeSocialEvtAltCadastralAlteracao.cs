/*
 * Contract pairing dadosTrabalhador with dtAlteracao, a DateTime that cannot be null and defaults
 * to DateTime.MinValue.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using System;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205
{
    public interface IeSocialEvtAltCadastralAlteracao
    {
        eSocialEvtAltCadastralAlteracaoDadosTrabalhador dadosTrabalhador { get; set; }
        DateTime dtAlteracao { get; set; }
    }
}
