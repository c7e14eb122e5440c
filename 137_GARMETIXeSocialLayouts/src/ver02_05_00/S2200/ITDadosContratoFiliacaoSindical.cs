/*
 * Holds a single settable string member, cnpjSindTrab.
 */
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    public interface ITDadosContratoFiliacaoSindical
    {
        string cnpjSindTrab { get; set; }
    }    
}
