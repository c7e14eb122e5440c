/*
 * Checks a dynamic event and returns false when its work-regime code maps to 2 or its reason code
 * is in a fixed list, otherwise true.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using System.Dynamic;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {      
		private bool ValidaRegrasVerbasRescisorias(dynamic evt) 
        {
            // Only the first character of tpRegTrab is mapped, and a null tpRegTrab skips this
            // check.
            if (evt.ideVinculo.tpRegTrab != null && EventoUtils.RetornaTipoRegimeTrabalho(((string)evt.ideVinculo.tpRegTrab)[0]) == 2)
            {
                return false;
            }
            
            // A null or minimum-value mtvDeslig skips the list check and yields true.
            if (evt.infoDeslig.mtvDeslig != null && !IntExtensions.IsNullOrMinValue((int)evt.infoDeslig.mtvDeslig))
            {
                int mtvdeslig = (int)evt.infoDeslig.mtvDeslig;
                if (new List<int> { 11, 12, 13, 25, 28, 29, 30, 34, 36 }.Contains(mtvdeslig))
                {
                    return false;
                }
            }
            // With regime not 2, mtvDeslig 11 gives false but 10 gives true.
            return true;
        }
    }

}
