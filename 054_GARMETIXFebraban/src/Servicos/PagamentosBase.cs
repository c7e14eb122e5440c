/*
 * Abstract base for payment services. Its constructor takes the bank, company and address but
 * stores none of them.
 */
using GARMETIX.Febraban.Arquivos;
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Servicos
{
    public abstract class PagamentosBase
    {
        public PagamentosBase(Banco banco, Empresa empresa, EmpresaEndereco enderecoEmpresa)
        {
        }
    }
}
