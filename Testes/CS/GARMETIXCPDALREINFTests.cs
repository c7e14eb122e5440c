using GARMETIX.CP.DAL.REINF.Eventos.Comuns;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using Xunit;

namespace Testes.CPDALREINF
{
    // The CP's REINF events repository on the SQL Server stand-in (stubs/SqlServer), through the
    // CP connections it is given: the event header and the employer block that reports carry.
    public class GARMETIXCPDALREINFTests
    {
        class ConexoesCPDoTeste : IConexoesCP
        {
            const string Banco = "Server=127.0.0.1;Database=CPREINF;User Id=sa;Password=abc;";
            public BancoCP ObterConexao(int anoCompetencia) { return new BancoCP(Banco, anoCompetencia, EnumModulos.ModuloPrincipal); }
            public BancoCP ObterPorAlgumaOutraRegra() { return ObterConexao(0); }
        }

        [Fact]
        public void IdeEventoEIdeEmpregador_LidosDoBancoDoCP()
        {
            var conexoes = new ConexoesCPDoTeste();

            var ideEvento = new DAOIdeEventoCP(conexoes).ObterDadosIdeEvento(1);
            var ideEmpregador = new DAOIdeEmpregadorCP(conexoes).ObterDadosIdeEmpregador(1);

            Assert.Equal(new object[] { "5190101", 2, 1 }, new object[] { ideEvento.verProc, ideEvento.tpAmb, ideEvento.procEmi });
            Assert.Equal(new object[] { 1, "00000000000000" }, new object[] { ideEmpregador.tpInsc, ideEmpregador.nrInsc });
        }
    }
}
