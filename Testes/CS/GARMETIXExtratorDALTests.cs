/*
 * The queue tests build rows with the Evento helper, which serializes each key, and pass them to
 * DAOFila's key methods through FilaEmMemoria, whose one query returns every row of the event
 * type. The parameter tests fill ParametrosEmMemoria with key-value pairs and call the date
 * readers, whose key lookup Find answers by reflection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados.Bancos;
using Xunit;

namespace Testes.ExtratorDAL
{
    // Only the logic that runs without SQL Server: the in-memory key filtering of the queue and the
    // start-date readers of the parameters table. The two DAOs below replace only the one virtual
    // query each rests on with rows held in memory.
    public class FilaEmMemoria : DAOFila
    {
        /// <summary>
        /// Rows that a test adds before calling the DAO; the query override reads them on each
        /// call.
        /// </summary>
        public List<EventoNaFila> Linhas = new List<EventoNaFila>();

        public FilaEmMemoria() : base("Data Source=nenhum;Initial Catalog=Extrator") { }

        /// <summary>
        /// Matches the event type by name, as Evento stores it, and ignores tpInsc and nrInsc, so
        /// any narrowing by employer or key that the tests expect has to come from DAOFila itself.
        /// </summary>
        public override IEnumerable<EventoNaFila> ObterPorTipoEventos(EnumEvento enumEvento, int tpInsc = 0, string nrInsc = "")
        {
            return Linhas.Where(e => e.Nm_Evento == enumEvento.ToString()).ToList();
        }
    }

    public class ParametrosEmMemoria : DAOESocialParametrosExtrator
    {
        public Dictionary<string, string> Valores = new Dictionary<string, string>();

        public ParametrosEmMemoria() : base(new BancoBase("Data Source=nenhum;Initial Catalog=Extrator")) { }

        public override IEnumerable<ESocialParametrosExtrator> Find(string whereClausula, object param = null)
        {
            // The DAO's parameter object must carry a Chave property; the where clause is not
            // read, so that key alone decides the match.
            string chave = (string)param.GetType().GetProperty("Chave").GetValue(param, null);
            return Valores.Where(v => v.Key == chave).Select(v => new ESocialParametrosExtrator { Chave = v.Key, Valor = v.Value }).ToList();
        }
    }

    public class DAOFilaTests
    {
        /// <summary>
        /// The defaults are a sent inclusion, so a row counts as valid unless a test changes its
        /// status or operation.
        /// </summary>
        static EventoNaFila Evento(long id, ChaveEventoBaseGP chave, StatusEventoFilaESocial status = StatusEventoFilaESocial.EnvioConcluido,
                                   EnumOperacaoEvento operacao = EnumOperacaoEvento.Inclusao)
        {
            return new EventoNaFila
            {
                ID = id,
                Nm_Evento = chave.EnumEvento.ToString(),
                Tp_Inscricao = chave.TpInsc,
                Nr_Inscricao = chave.NrInsc,
                Chave_Evento = ChaveEventoExtensions.Serialize(chave),
                Status = status,
                Operacao_evento = operacao
            };
        }

        /// <summary>
        /// Each field except the one a test changes keeps its default, so Estab(10) and Estab(11)
        /// differ only in cdCodigo.
        /// </summary>
        static ChaveS1005 Estab(int cdCodigo, string nrInsc = "12345678", int cdEmpresa = 1)
        {
            return new ChaveS1005 { TpInsc = 1, NrInsc = nrInsc, CdEmpresa = cdEmpresa, cdCodigo = cdCodigo };
        }

        [Fact]
        public void FiltrarPorChave_ListaMista_MantemSoEventosDoTipoEChaveDaChave()
        {
            var lista = new List<EventoNaFila>
            {
                Evento(1, Estab(10)),
                Evento(2, Estab(11)),
                Evento(3, new ChaveS1010 { TpInsc = 1, NrInsc = "12345678", CdEmpresa = 1, CdVerba = 10 }),
                Evento(4, Estab(10, cdEmpresa: 2)),
            };

            // Row 2 differs in cdCodigo, row 3 has a key of another class, and row 4 differs in
            // CdEmpresa, so only row 1 matches Estab(10).
            var filtrados = new FilaEmMemoria().FiltrarPorChave(lista, Estab(10)).ToList();

            Assert.Equal(new long[] { 1 }, filtrados.Select(e => e.ID).ToArray());
        }

        [Fact]
        public void ObterUltimoEventoValidoDaChave_IgnoraExcluidosObsoletosEExclusoes()
        {
            var dao = new FilaEmMemoria();
            dao.Linhas.Add(Evento(5, Estab(10)));
            dao.Linhas.Add(Evento(9, Estab(10), operacao: EnumOperacaoEvento.Alteracao));
            dao.Linhas.Add(Evento(12, Estab(10), StatusEventoFilaESocial.Obsoleto));
            dao.Linhas.Add(Evento(13, Estab(10), operacao: EnumOperacaoEvento.Exclusao));
            dao.Linhas.Add(Evento(14, Estab(11)));

            // Row 12 is obsolete, 13 is an exclusion and 14 has another key, which leaves 5 and 9;
            // the later one, 9, is expected. A key with no rows gives null instead of throwing.
            Assert.Equal(9, dao.ObterUltimoEventoValidoDaChave(Estab(10)).ID);
            Assert.Null(dao.ObterUltimoEventoValidoDaChave(Estab(99)));
        }

        [Fact]
        public void ObterEventoAExcluir_SoDoEmpregadorDaChaveENaoRegerados()
        {
            var dao = new FilaEmMemoria();
            dao.Linhas.Add(Evento(1, Estab(10)));
            dao.Linhas.Add(Evento(2, Estab(10), StatusEventoFilaESocial.EventoRegerado));
            dao.Linhas.Add(Evento(3, Estab(10, nrInsc: "99999999")));

            // Row 2 was regenerated and row 3 belongs to another inscription, so only row 1 is
            // expected.
            Assert.Equal(new long[] { 1 }, dao.ObterEventoAExcluir(Estab(10)).Select(e => e.ID).ToArray());
        }
    }

    public class DAOESocialParametrosExtratorTests
    {
        [Theory]
        [InlineData(EnumAmbienteESocial.Producao, "2021-07-19")]
        [InlineData(EnumAmbienteESocial.ProducaoRestrita, "2020-01-02")]
        public void ObterDataInicioTabelas_LeAChaveDoAmbiente(EnumAmbienteESocial ambiente, string esperado)
        {
            var dao = new ParametrosEmMemoria();
            dao.Valores["DataInicioTabelas_Producao"] = "2021-07-19";
            dao.Valores["DataInicioTabelas_Restrito"] = "2020-01-02";

            // ProducaoRestrita is read under the suffix "_Restrito", not under the enum's name;
            // the two keys hold different dates, so the result shows which one was read.
            Assert.Equal(DateTime.Parse(esperado), dao.ObterDataInicioTabelas(ambiente));
        }

        [Theory]
        [InlineData(null)]
        [InlineData("não é data")]
        public void ObterDataInicioPeriodicos_SemValorOuInvalido_DaMinValue(string valor)
        {
            var dao = new ParametrosEmMemoria();
            if (valor != null) dao.Valores["DataInicioPeriodicos_Producao"] = valor;

            // A missing key and a value that does not parse both give DateTime.MinValue, which
            // Data.EhDataValida treats as a date not filled in.
            Assert.Equal(DateTime.MinValue, dao.ObterDataInicioPeriodicos(EnumAmbienteESocial.Producao));
        }
    }
}
