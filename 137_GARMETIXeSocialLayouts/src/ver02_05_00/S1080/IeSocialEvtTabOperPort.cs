/*
 * Declares the settable members of the S1080 event root: ideEmpregador, ideEvento, the
 * infoOperPortuario block and a string Id, each typed as a concrete type rather than an interface.
 */
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080
{
    public interface IeSocialEvtTabOperPort
    {

        TEmpregador ideEmpregador { get; set; }

        TIdeCadastro ideEvento { get; set; }

        eSocialEvtTabOperPortInfoOperPortuario infoOperPortuario { get; set; }

        string Id { get; set; }
    }
}
