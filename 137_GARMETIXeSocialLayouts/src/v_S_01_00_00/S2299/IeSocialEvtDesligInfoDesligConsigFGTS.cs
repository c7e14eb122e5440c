/*
 * Entry of the consigFGTS list, with two strings, insConsig and nrContr.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{
    public interface IeSocialEvtDesligInfoDesligConsigFGTS
    {
        string insConsig { get; set; }
        string nrContr { get; set; }
    }
}
