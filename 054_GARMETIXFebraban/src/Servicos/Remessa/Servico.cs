/*
 * Root of the remittance services. Remessa scans those of its properties whose type implements
 * IServico, such as Pagamentos.
 */
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Servicos.Remessa
{
    public class Servico : ServicoBase
    {
        public Servico(Banco banco, Empresa empresa, EmpresaEndereco enderecoEmpresa) : base(banco, empresa, enderecoEmpresa)
        {
            Pagamentos = new Pagamentos(banco, empresa, enderecoEmpresa);
        }

        public Pagamentos Pagamentos { get; set; }
    }
}
