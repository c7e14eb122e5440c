/*
 * Holds a single settable string, nrProcJud, for the alvaraJudicial block.
 */
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    public interface ITDadosContratoAlvaraJudicial
    {
        string nrProcJud { get; set; }
    }    
}
