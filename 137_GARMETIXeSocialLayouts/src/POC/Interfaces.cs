/*
 * Declares three interfaces. IServidor refers to the concrete Cargo and CamposCritica classes
 * rather than to the other two interfaces.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.POC
{
    public interface ICargo
    {
        int IdCargo { get; set; }
        string NomeCargo { get; set; }
    }

    public interface IEndereco
    {
        string Rua { get; set; }
        string Numero { get; set; }
    }

    public interface IServidor
    {
        int Idade { get; set; }
        string Nome { get; set; }
        Cargo Cargo { get; set; }
        List<CamposCritica> Enderecos { get; set; }
        decimal Valor
        {
            // Valor is marshaled as COM Currency on both read and write, so at most four decimal
            // places cross the boundary.
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
            [param: MarshalAs(UnmanagedType.Currency)]
            set;
        }
        int MyProperty { get; set; }
    }
}
