/*
 * Contract holding dtTermAfast, a DateTime that cannot be null and defaults to DateTime.MinValue.
 */
using System;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{

    public interface IeSocialEvtAfastTempInfoAfastamentoFimAfastamento
    {
        DateTime dtTermAfast { get; set; }
    }
}
