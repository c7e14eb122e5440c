/*
 * Declares the duration fields. dtTerm and tpContr are value types, so when unset they read as
 * DateTime.MinValue and 0.
 */
using Newtonsoft.Json;
using System;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    public interface ITDadosContratoDuracao
    {
        string objDet { get; set; }
        string clauAssec { get; set; }
        DateTime dtTerm { get; set; }
        byte tpContr { get; set; }
    }
}
