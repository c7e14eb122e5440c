/*
 * Adds IniValid, and redeclares TpInsc and NrInsc, over what ChaveEventoBase provides.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Chaves.CP
{
    public class ChaveR1000 : ChaveEventoBase, IChaveR1000
    {
        public int TpInsc { get; set; }
        public string NrInsc { get; set; }
        public DateTime IniValid { get; set; }
    }
}
