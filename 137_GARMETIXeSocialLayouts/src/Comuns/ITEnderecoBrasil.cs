/*
 * Contract of eight settable string properties, including cep and codMunic, which are held as
 * text, not numbers.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITEnderecoBrasil
    {
        string bairro { get; set; }

        string cep { get; set; }

        string codMunic { get; set; }

        string complemento { get; set; }

        string dscLograd { get; set; }

        string nrLograd { get; set; }

        string tpLograd { get; set; }

        string uf { get; set; }
    }
}
