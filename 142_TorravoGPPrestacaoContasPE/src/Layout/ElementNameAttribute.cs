/*
 * Declares an empty attribute class with no members or constructor arguments.
 */
using System;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    class ElementNameAttribute : Attribute
    {
    }
}
