/*
 * Declares idePeriodo and infoCadastro, matching Alteracao except that it lacks novaValidade.
 */
using System;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("4AC7F5EB-E84E-4D1F-BCE7-20787D6E709B")]
    public interface IeSocialEvtInfoEmpregadorInfoEmpregadorInclusao
    {
        TIdePeriodo idePeriodo { get; set; }
        TInfoEmpregador infoCadastro { get; set; }
    }
}
