/*
 * Declares an Id string plus three nested objects, ideEmpregador, ideEvento and infoEmpregador,
 * all typed with concrete classes, behind a fixed COM Guid.
 */
using System;
using System.Runtime.InteropServices;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("80E1220B-9AB0-4D6D-9315-EEE6BF96228A")]
    public interface IeSocialEvtInfoEmpregador
    {
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeCadastro ideEvento { get; set; }
        eSocialEvtInfoEmpregadorInfoEmpregador infoEmpregador { get; set; }
    }
}
