/*
 * Contract of NrInsc, TpInsc, IniValid and VersaoLayout; ChaveR1000 supplies VersaoLayout through
 * ChaveEventoBase.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Chaves.CP
{
    public interface IChaveR1000
    {
        string NrInsc { get; set; }
        int TpInsc { get; set; }
        DateTime IniValid { get; set; }
        EnumVersaoLayout VersaoLayout { get; set; }
    }
}
