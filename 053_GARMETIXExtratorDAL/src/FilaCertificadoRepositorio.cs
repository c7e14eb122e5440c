/*
 * Gives data access for FilaCertificadoModel records through the generic repository's operations,
 * and keeps its own private reference to the same BancoBase it passes to the base constructor.
 */
using Dapper;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;

namespace GARMETIX.Extrator.DAL
{
    public class FilaCertificadoRepositorio : RepositorioGenerico<FilaCertificadoModel>
    {
        private BancoBase BancoGP { get; set; }
        public FilaCertificadoRepositorio(BancoBase bancoGP) : base(bancoGP)
        {
            BancoGP = bancoGP;
        }
    }
}
