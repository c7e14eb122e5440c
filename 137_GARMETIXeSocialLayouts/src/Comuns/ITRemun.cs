/*
 * Declares dscSalVar as text, undSalFixo as an unsigned byte and vrSalFx as a decimal.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITRemun
    {
        string dscSalVar { get; set; }
        Byte undSalFixo { get; set; }
        decimal vrSalFx { get; set; }
    }
}
