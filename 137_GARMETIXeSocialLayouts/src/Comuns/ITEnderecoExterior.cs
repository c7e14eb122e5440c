/*
 * Contract of seven settable string properties, with no behaviour of its own.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITEnderecoExterior
    {
        string bairro { get; set; }

        string codPostal { get; set; }

        string complemento { get; set; }

        string dscLograd { get; set; }

        string nmCid { get; set; }

        string nrLograd { get; set; }

        string paisResid { get; set; }
    }
}
