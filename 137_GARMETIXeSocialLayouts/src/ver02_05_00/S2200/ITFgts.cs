/*
 * Pairs opcFGTS, a string, with dtOpcFGTS, a DateTime that defaults to DateTime.MinValue.
 */
using System;
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    public interface ITFgts
    {
        DateTime dtOpcFGTS { get; set; }
        string opcFGTS { get; set; }
    }    
}
