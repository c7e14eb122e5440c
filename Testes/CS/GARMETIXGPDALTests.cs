/*
 * Checks that DAOIdeEmpregadorGP reads the employer's registration from a company database's
 * EMPRESA table and cuts it according to the legal-nature code. Each case recreates EMPRESA with
 * one row in the company database on a local SQL Server. It then asks the DAO through a ConexoesGP
 * that holds the GPG bank (code 0) and that company (code 1).
 */
using System.Collections.Generic;
using Dapper;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.AcessoDados.DatabaseUtils;
using GARMETIX.GP.DAL.eSocial.Eventos.Comuns;
using Xunit;

namespace Testes.GPDAL
{
    // The GP DAL on the SQL Server stand-in (stubs/SqlServer): the employer block of the events
    // read from the company's EMPRESA table.
    public class GARMETIXGPDALTests
    {
        [Theory]
        [InlineData("1015", "00012345000199")]  // federal executive body: the whole CNPJ
        [InlineData("1244", "00012345")]        // municipality: the CNPJ's root
        public void ObterDadosIdeEmpregador_DaRaizOuOCnpjPelaNaturezaJuridica(string natureza, string nrInsc)
        {
            var empresa = new BancoGP(DBUtils.MontarConnectionString("127.0.0.1", "GPDAL_EMP1", "sa", "abc"), 1);
            var conexoes = new ConexoesGP("GPCETIL.INI")
            {
                Conexoes = new List<BancoGP> { new BancoGP(DBUtils.MontarConnectionString("127.0.0.1", "GPDAL", "sa", "abc"), 0, true), empresa }
            };
            // Dropping and recreating the table lets each theory case start from exactly one row.
            using (var cn = empresa.Connection)
            {
                cn.Open();
                cn.Execute("DROP TABLE IF EXISTS EMPRESA");
                cn.Execute("CREATE TABLE EMPRESA (cdEmpresa INT, TpInscricao SMALLINT, NrInscricao NUMERIC(14, 0), cdNaturezaJuridica CHAR(4))");
                // 12345000199 has 11 digits. The expected values show it padded to 14 as
                // 00012345000199, and its 8-digit root is 00012345.
                cn.Execute("INSERT INTO EMPRESA VALUES (1, 1, 12345000199, @natureza)", new { natureza });
            }

            // Company code 1 matches both the BancoGP code above and the cdEmpresa of the inserted
            // row.
            var ideEmpregador = new DAOIdeEmpregadorGP(conexoes).ObterDadosIdeEmpregador(1);

            Assert.Equal(1, ideEmpregador.tpInsc);
            Assert.Equal(nrInsc, ideEmpregador.nrInsc);
        }
    }
}
