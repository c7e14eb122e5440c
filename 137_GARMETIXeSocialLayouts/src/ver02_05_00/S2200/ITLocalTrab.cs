/*
 * Declares descComp and nrInsc as strings and tpInsc as a byte, limited to 0 through 255.
 */
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    public interface ITLocalTrab
    {
        string descComp { get; set; }
        string nrInsc { get; set; }
        byte tpInsc { get; set; }
    }    
}
