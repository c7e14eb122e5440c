/*
 * Declares idePeriodo, infoCadastro and novaValidade, and is the only one of the three sibling
 * shapes that carries novaValidade.
 */
using System;
using System.Runtime.InteropServices;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("29F25B05-434A-49BC-B6F7-1DCE6CF972C0")]
    public interface IeSocialEvtInfoEmpregadorInfoEmpregadorAlteracao
    {
        TIdePeriodo idePeriodo { get; set; }
        TInfoEmpregador infoCadastro { get; set; }
        TPeriodoValidade novaValidade { get; set; }
    }
}
