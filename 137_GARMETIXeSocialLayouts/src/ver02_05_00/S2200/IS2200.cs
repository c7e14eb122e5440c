/*
 * Declares one settable evtAdmissao property, the same member that IeSocial in this namespace
 * declares.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    public interface IS2200
    {
        eSocialEvtAdmissao evtAdmissao { get; set; }
    }    
}
