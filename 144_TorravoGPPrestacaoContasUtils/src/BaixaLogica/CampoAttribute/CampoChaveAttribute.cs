using System;

namespace Torravo.GP.PrestacaoContas.Utils.BaixaLogica.CampoAttribute
{
    /// <summary>
    /// Marks a property of a layout as part of the key that identifies the record from one month
    /// to the next in the logical write-off (DS_CHAVE), e.g. CPF and registration of an employee.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
    public class CampoChaveAttribute : Attribute
    {
    }
}
