/*
 * Declares localTrabDom, a Comuns.TEnderecoBrasil, and localTrabGeral, a TLocalTrab.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    public interface ITDadosContratoLocalTrabalho
    {
        Comuns.TEnderecoBrasil localTrabDom { get; set; }
        TLocalTrab localTrabGeral { get; set; }
    }
}
