/*
 * Builds the data for S-2300 events with Dapper queries against the company's GP database.
 * ObterDadosEvento loads the company into _empresa, fetches the workers, and produces one dynamic
 * object per worker holding the event Id, ideEvento, ideEmpregador, the worker row and
 * infoTSVInicio. ObterDadosInfTrabCedido reads _empresa to pick its connection, so it depends on
 * ObterDadosEvento having run first. buscarDataDesligamento separately returns the latest
 * rescission date in a contract's reintegration history.
 */
using Dapper;
using GARMETIX.eSocial;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using GARMETIX.Extrator.DAL;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2300 : DAOEventosNaoPeriodicosGP
    {
        private readonly DAOESocialParametrosExtrator daoESocialParametrosExtrator;
        private DAOS2200 _DAOS2200 { get; set; }
        private readonly IConexoesExtrator conexoesExtrator;
        /// <summary>
        /// Set on each call to ObterDadosEvento and read later by ObterDadosInfTrabCedido to open
        /// its connection, so it is null until ObterDadosEvento has run.
        /// </summary>
        private Empresa _empresa { get; set; }
        public DAOS2300(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator) : base(conexoes)
        {
            // The parameters DAO and the DAOS2200 instance are created once here and kept for the
            // object's lifetime.
            daoESocialParametrosExtrator = new DAOESocialParametrosExtrator(conexoesExtrator.BancoExtrator);
            _DAOS2200 = new DAOS2200(conexoes, conexoesExtrator);
            this.conexoesExtrator = conexoesExtrator;
        }

        /// <summary>
        /// Returns one entry per worker found, so an empty worker list yields an empty result
        /// rather than null.
        /// </summary>
        public virtual List<object> ObterDadosEvento(ChaveFuncionario chave, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original)
        {
            var listaDados = new List<object>();

            var _DAOEmpresa = new DAOEmpresa(Conexoes);
            _empresa = _DAOEmpresa.ObterDadosEmpresa(chave.CdEmpresa);
            var lstTrabs = new List<object>();

            // Only when both keys are non-positive are they replaced by 0, 0; a key such as
            // CdMatricula -1 with SqContrato 3 goes to the else branch and is passed unchanged.
            if (chave.CdMatricula <= 0 && chave.SqContrato <= 0)
            {
                lstTrabs = ObterDadosTrabalhador(_empresa, 0, 0);
            }
            else
            {
                lstTrabs = ObterDadosTrabalhador(_empresa, chave.CdMatricula, chave.SqContrato);
            }

            foreach (dynamic item in lstTrabs)
            {
                dynamic dados = new ExpandoCustom();

                // Id and ideEvento are requested again for every worker, so each entry carries its
                // own identifiers.
                dados.Id = ObterIdEvento(chave.CdEmpresa);

                dados.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                // The enum is stored as an int, which is why the check below compares against the
                // number 1.
                dados.ideEvento.indRetif = (int)indRetif;

                if (indRetif == IndicacaoRetificacao.Retificacao)
                {
                    // A retification entry gets this fixed receipt number instead of one looked up
                    // for the worker.
                    dados.ideEvento.nrRecibo = "00000000000000000000";
                }

                dados.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
                dados.trabalhador = item;
                dados.infoTSVInicio = ObterInfoTSVInicio(item.cdMatricula, item.sqContrato);
                // Only when the stored indicator equals 1 is the matricula in infoTSVInicio
                // replaced by the worker's cdMatriculaESocial.
                if (dados.ideEvento.indRetif == 1)
                    dados.infoTSVInicio.matricula = dados.trabalhador.cdMatriculaESocial;

                listaDados.Add(dados);
            }

            return listaDados;
        }
        public DateTime buscarDataDesligamento(ChaveS2300 chave) {
            var dataDesligamento = new DateTime();

            var sqlStr = new StringBuilder();
            // MAX collapses every reintegration row for the contract into the single latest
            // rescission date.
            sqlStr.AppendLine(@" select max(dtRescisao) as dtRescisao from HISTORICO_REINTEGRACAO where cdMatricula = @cdMatricula and sqContrato = @sqContrato");
            using (IDbConnection _conexao = this.Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                _conexao.Open();
                // SingleOrDefault yields default(DateTime) when no row comes back, replacing the
                // initial value either way.
                dataDesligamento = _conexao.Query<DateTime>(sqlStr.ToString(), new {
                    cdMatricula = chave.CdMatricula,
                    sqContrato = chave.SqContrato
                }).SingleOrDefault();
            }

            return dataDesligamento;
        }
        /// <summary>
        /// Method responsável por obter dados de um trabalhador cedido ou ativação do vínculo trabalhista.
        /// </summary>
        private object ObterDadosInfTrabCedido(int cdMatricula, int sqContrato)
        {
            var strSQLTrabCedido = new StringBuilder();
            strSQLTrabCedido.AppendLine(@"SELECT HC.inCedido as TpMvto ");
            strSQLTrabCedido.AppendLine(@"      ,EE.nrInscricao as cnpjCednt ");
            strSQLTrabCedido.AppendLine(@"      ,HC.cd_matricula_esocial as matricCed ");
            strSQLTrabCedido.AppendLine(@"      ,VincEmp.tpRegimeContrato as tpRegTrab ");
            strSQLTrabCedido.AppendLine(@"      ,VincEmp.tpInss as tpRegPrev ");
            strSQLTrabCedido.AppendLine(@"      ,HC.inPagamento as inPagamento ");
            strSQLTrabCedido.AppendLine(@"      ,HC.dt_admissao_esocial as dtAdmCed ");
            strSQLTrabCedido.AppendLine(@"      ,HC.cd_categoria_esocial categOrig ");
            strSQLTrabCedido.AppendLine(@" FROM HistoricoCedencia HC ");
            strSQLTrabCedido.AppendLine(@" LEFT JOIN  ENTIDADEEXTERNA EE on EE.CdEntidade = HC.cdEntidade ");
            strSQLTrabCedido.AppendLine(@" INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = HC.cdMatricula ");
            strSQLTrabCedido.AppendLine(@"                           AND FUNC.SqContrato = HC.sqContrato ");
            strSQLTrabCedido.AppendLine(@" LEFT JOIN VinculoEmpregaticio VincEmp on VincEmp.cdVinculoEmpregaticio = func.CdVinculoEmpregaticio ");
            // The {0} placeholder is filled below with the full GPG database name, so the category
            // table is read from that database.
            strSQLTrabCedido.AppendLine(@" LEFT JOIN {0}.dbo.eSocial_Categoria_Trabalhador CT ON CT.PKID = VincEmp.cdCategoriaTrabalhador_eSocial ");
            strSQLTrabCedido.AppendLine(@" WHERE HC.cdMatricula = @cdMatricula ");
            strSQLTrabCedido.AppendLine(@"   AND HC.sqContrato = @sqContrato ");
            // Uses the company loaded by ObterDadosEvento; calling this before that method leaves
            // _empresa null.
            using (IDbConnection _conexao = this.Conexoes.ObterConexao(_empresa.CdEmpresa).Connection)
            {

                var sql = string.Format(strSQLTrabCedido.ToString(), this.Conexoes.ConexaoGPG.NomeCompletoBanco);

                _conexao.Open();

                var lstTrabCedidoInfo = _conexao.Query<dynamic>(sql, new { cdMatricula = cdMatricula, sqContrato = sqContrato }).ToList();
                // With several cession rows the last one in returned order is used; the query has
                // no ORDER BY, so that order is whatever the database returns. No rows gives null.
                if (lstTrabCedidoInfo.Count != 0)
                {
                    return lstTrabCedidoInfo.Last();
                }
                return null;
            }
        }
    }
}
