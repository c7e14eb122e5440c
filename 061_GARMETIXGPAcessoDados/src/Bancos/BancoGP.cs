/*
 * A GP connection tagged with its company code; IsGPG marks the central database, which the
 * factory registers with code 0.
 */
namespace GARMETIX.GP.AcessoDados.Bancos
{
    public class BancoGP: BancoBase
    {
        public int CodigoEmpresa { get; set; }

        public bool IsGPG { get; set; }
        

        public BancoGP()
        {

        }

        public BancoGP(string connectionString, int cdEmpresa, bool isGPG = false)
            :base(connectionString)
        {
            CodigoEmpresa = cdEmpresa;
            this.IsGPG = isGPG;
        }
    }
}
