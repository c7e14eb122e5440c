/*
 * Declares four settable properties, where tpInsc is a signed byte and vlrRemunOE is a decimal.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITRemunOutrasEmpresas
    {
        string codCateg { get; set; }
        string nrInsc { get; set; }
        sbyte tpInsc { get; set; }
        decimal vlrRemunOE { get; set; }
    }
}
