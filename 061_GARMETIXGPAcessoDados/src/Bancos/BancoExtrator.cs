/*
 * Extractor database connection; adds nothing to the parsed base connection string.
 */
namespace GARMETIX.GP.AcessoDados.Bancos
{
    public class BancoExtrator : BancoBase
    {
        public BancoExtrator(string connectionString)
            : base(connectionString)
        {
        }
    }
}
