/*
 * Contract of seven settable properties: three strings, one DateTime and three sbyte codes, with
 * no behaviour.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITCessaoTrab
    {
        string categOrig { get; set; }

        string cnpjCednt { get; set; }

        DateTime dtAdmCed { get; set; }

        sbyte infOnus { get; set; }

        string matricCed { get; set; }

        sbyte tpRegPrev { get; set; }

        sbyte tpRegTrab { get; set; }
    }
}
