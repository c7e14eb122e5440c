/*
 * Contract holding one string member, cnpjSucessora.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{

    public interface IeSocialEvtDesligInfoDesligSucessaoVinc
    {
        string cnpjSucessora { get; set; }
    }
}
