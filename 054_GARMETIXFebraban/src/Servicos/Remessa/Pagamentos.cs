/*
 * Payment service that exposes one lote. Remessa.ObterLotes finds the service because it
 * implements IServico, and scans its lote properties whose type derives from Lote.
 */
using GARMETIX.Febraban.Arquivos;
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.Lotes.Remessa;

namespace GARMETIX.Febraban.Servicos.Remessa
{
    public class Pagamentos : PagamentosBase, IServico
    {
        public Pagamentos(Banco banco, Empresa empresa, EmpresaEndereco enderecoEmpresa) : base(banco, empresa, enderecoEmpresa)
        {
            // Passes the shared company and address objects on, so the lote reads the same
            // instances that Remessa validates.
            PagtoCredCcChequeOpDocPagtoAutenticacao = new PagtoCredCcChequeOpDocPagtoAutenticacao(banco, empresa, enderecoEmpresa);
        }

        public PagtoCredCcChequeOpDocPagtoAutenticacao PagtoCredCcChequeOpDocPagtoAutenticacao { get; set; }
    }
}
