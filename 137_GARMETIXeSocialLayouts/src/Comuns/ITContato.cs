/*
 * Contract of four settable string properties, with no behaviour of its own.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITContato
    {
        string emailAlternat { get; set; }

        string emailPrinc { get; set; }

        string foneAlternat { get; set; }

        string fonePrinc { get; set; }
    }
}
