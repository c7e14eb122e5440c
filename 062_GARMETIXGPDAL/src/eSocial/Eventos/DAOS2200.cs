/*
 * Builds eSocial S-2200 event payloads and reads reintegration dismissal dates. ObterDadosEvento
 * loads the company once, fetches either all its workers or one contract, and for each worker
 * assembles an ExpandoCustom item with event id, ideEvento, employer identification, worker data,
 * workday description and assignment data. buscarDataDesligamento returns the latest rescission
 * date in the reintegration history for one contract.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2200 : DAOEventosNaoPeriodicosGP
    {
        readonly DAOESocialParametrosExtrator daoESocialParametrosExtrator;
        readonly DAOAfastamentoESocial daoAfastamentoeSocial;
        readonly IConexoesExtrator conexoesExtrator;
        readonly IConexoesGP conexoesGP;
        public DAOS2200(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator) : base(conexoes)
        {
			daoESocialParametrosExtrator = new DAOESocialParametrosExtrator(conexoesExtrator.BancoExtrator);
            this.conexoesExtrator = conexoesExtrator;
            conexoesGP = conexoes;
            daoAfastamentoeSocial = new DAOAfastamentoESocial(conexoesGP, conexoesExtrator);
        }

        public List<object> ObterDadosEvento(ChaveFuncionario chave, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original)
        {

            var lista = new List<dynamic>();

			var daoEmpresa = new DAOEmpresa(Conexoes);
            var e = daoEmpresa.ObterDadosEmpresa(chave.CdEmpresa);

            List<dynamic> trabalhadores = new List<dynamic>();
            // All workers are loaded only when both keys are zero or negative; if either is
            // positive, the filtered call runs, e.g. CdMatricula 0 with SqContrato 3 passes 0 and
            // 3.
            if (chave.CdMatricula <= 0 && chave.SqContrato <= 0)
            {
                trabalhadores = ObterDadosTrabalhador(e);
            }    
            else
            {
                trabalhadores = ObterDadosTrabalhador(e, chave.CdMatricula, chave.SqContrato);
            }
            foreach (dynamic t in trabalhadores)
            {                
                dynamic item = new ExpandoCustom();

                item.Id = ObterIdEvento(chave.CdEmpresa);
                item.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                // The enum's numeric value is what goes into the event.
                item.ideEvento.indRetif = (int)indRetif;
                if (indRetif == IndicacaoRetificacao.Retificacao)
                    item.ideEvento.nrRecibo = "00000000000000000000";
                item.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
                
                item.trabalhador = t;

                #region dadosTrabalhador/dadosJornada
                // A null tpJornada is passed as 0.
                item.trabalhador.dscJorn = ObterValorCampodscJorn(e, t.nrDiasEscala, t.escalaDia, t.codHorContrat, t.tpJornada ?? 0);
                #endregion

                #region Cessao
                // The dynamic registration and contract values are cast to int before the
                // assignment lookup.
                item.Cessao = ObterCessao(e, (int)t.cdMatricula, (int)t.sqContrato);
                #endregion
                
                lista.Add(item);
            };
			
			return lista;
        }

        /// <summary>
        /// Busca data de desligamento do funcionario caso ele tenha sido desligado e reintegrado.
        /// </summary>
        public DateTime buscarDataDesligamento(ChaveS2200 chave)
        {
            DateTime dtRescisao = new();
            StringBuilder sql = new();
            sql.AppendLine(" select max(dtRescisao) as dtRescisao from HISTORICO_REINTEGRACAO where cdMatricula = @cdMatricula and sqContrato = @sqContrato");
            // The connection is chosen by the company code and disposed when the block ends.
            using (IDbConnection conn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                conn.Open();
                // The anonymous object's CdMatricula and SqContrato supply the @cdMatricula and
                // @sqContrato parameters.
                dtRescisao = conn.Query<DateTime>(sql.ToString(), new { chave.CdMatricula , chave.SqContrato}).SingleOrDefault();
            }
            return dtRescisao;
        }
    }
}
