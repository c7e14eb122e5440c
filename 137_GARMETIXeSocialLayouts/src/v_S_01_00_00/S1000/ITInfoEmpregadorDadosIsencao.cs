/*
 * Declares four DateTime and four string properties under a fixed COM Guid. pagDou is text rather
 * than a number, so leading zeros and non-digits are kept.
 */
using System;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("5C515735-40AA-402D-9534-A51487544711")]
    public interface ITInfoEmpregadorDadosIsencao
    {
        DateTime dtDou { get; set; }
        DateTime dtEmisCertif { get; set; }
        DateTime dtProtRenov { get; set; }
        DateTime dtVencCertif { get; set; }
        string ideMinLei { get; set; }
        string nrCertif { get; set; }
        string nrProtRenov { get; set; }
        string pagDou { get; set; }
    }
}
