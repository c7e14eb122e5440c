/*
 * Declares localTrabDom as TEnderecoBrasil and localTrabGeral as TLocalTrab. TLocalTrab resolves
 * to this namespace's own type ahead of any imported one.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    public interface ITDadosContratoLocalTrabalho
    {
        TEnderecoBrasil localTrabDom { get; set; }
        TLocalTrab localTrabGeral { get; set; }
    }    
}
