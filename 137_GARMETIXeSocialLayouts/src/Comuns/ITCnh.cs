/*
 * Contract of six settable properties: three strings and three DateTime values, with no behaviour.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITCnh
    {
        string categoriaCnh { get; set; }

        DateTime dtExped { get; set; }

        DateTime dtPriHab { get; set; }

        DateTime dtValid { get; set; }

        string nrRegCnh { get; set; }

        string ufCnh { get; set; }
    }
}
