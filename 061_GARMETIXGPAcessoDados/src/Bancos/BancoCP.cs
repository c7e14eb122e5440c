/*
 * Adds a competency year and a module to a base SQL Server connection, so CP connections can be
 * told apart by year and module.
 */
namespace GARMETIX.GP.AcessoDados.Bancos
{
    public class BancoCP: BancoBase
    {
        public int AnoCompetencia { get; set; }

        public EnumModulos Modulo { get; set; }

        public BancoCP()
        {
        }


        public BancoCP(string connectionString, int anoCompetencia, EnumModulos modulo)
            :base(connectionString)
        {
            AnoCompetencia = anoCompetencia;
            Modulo = modulo;
        }
    }



    public enum EnumModulos
    {
        ModuloPrincipal = 0,
        Modulo1 = 1,
        Modulo2 = 2,
        ModuloN = 3
    }
}
