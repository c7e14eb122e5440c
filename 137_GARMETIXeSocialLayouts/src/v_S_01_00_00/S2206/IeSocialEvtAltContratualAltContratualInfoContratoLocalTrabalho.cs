/*
 * Contract with two location members: localTrabDom, typed TEnderecoBrasil, and localTrabGeral,
 * typed TLocalTrab.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    public interface IeSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho
    {
        TEnderecoBrasil localTrabDom { get; set; }
        TLocalTrab localTrabGeral { get; set; }
    }
}
