/*
 * Declares five string properties, cpfCtt, email, foneCel, foneFixo and nmCtt, under a fixed COM
 * Guid, so any format rules belong to implementers.
 */
using System;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("ED0305D2-98A0-4D17-BB3F-E911B7361EB5")]
    public interface ITInfoEmpregadorContato
    {
        string cpfCtt { get; set; }
        string email { get; set; }
        string foneCel { get; set; }
        string foneFixo { get; set; }
        string nmCtt { get; set; }
    }
}
