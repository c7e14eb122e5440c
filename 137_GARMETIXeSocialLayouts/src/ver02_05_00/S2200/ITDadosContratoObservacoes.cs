/*
 * Holds a single settable string, observacao.
 */
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    public interface ITDadosContratoObservacoes
    {
        string observacao { get; set; }
    }    
}
