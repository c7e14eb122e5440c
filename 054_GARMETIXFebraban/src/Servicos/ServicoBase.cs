/*
 * Abstract base for the service root. Its constructor takes the bank, company and address but
 * stores none of them.
 */
using GARMETIX.Febraban.Arquivos;
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Servicos
{
    public abstract class ServicoBase
    {
        public ServicoBase(Banco banco, Empresa empresa, EmpresaEndereco enderecoEmpresa)
        {

        }
    }
}
