/*
 * Gathers the data for an employee's termination (desligamento). One method picks the payroll
 * reference date for a termination. The other builds and runs a SQL query over rescission history,
 * employee, contract bond, person and the eSocial lookup tables in the GPG database. It returns
 * the rows through Dapper as dynamic objects. Both use the instance's `Conexoes`, and the first
 * also writes the shared `_tpCalculo` field.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2299 : DAOEventosNaoPeriodicosGP
    {
        

        /// <summary>
        /// Returns `dtRefFolha` unchanged unless two lookups both succeed: the employee has a
        /// rescission date, and the financial-sheet search for it returns a date. DateTime.MinValue
        /// means "not found" in both.
        /// </summary>
        private DateTime ObterDataRescisaoFuncionarioSemFichaRescisao(ChaveFuncionario chave, DAOFichaFinanceira daoFichaFinanceira, DateTime dtRefFolha)
        {
            DAOFuncionario daoFunc = new DAOFuncionario(Conexoes, ConnectionFactory.ConexoesExtrator);
            DateTime dtRescisao = daoFunc.ObterDtRescisaoFuncionario(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato);

            if (dtRescisao !=DateTime.MinValue)
            {
                DateTime dtFolhaRescisao = daoFichaFinanceira.BuscarFuncionarioSemFichaFinanceiraRescisao(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato, dtRescisao);
                if(dtFolhaRescisao != DateTime.MinValue)
                {
                    // `_tpCalculo` is an instance field, so the value 9 stays on the object after
                    // this method returns.
                    _tpCalculo = 9; //tipo calculo
                    dtRefFolha = dtFolhaRescisao;
                }
            }
            return dtRefFolha;
        }


        /// <summary>
        /// Returns one dynamic object per matching HistoricoRescisao row, with property names taken
        /// from the SQL aliases (cpfTrab, dtDeslig, ideDmDev and so on). Declared virtual so
        /// subclasses can replace the query.
        /// </summary>
        protected virtual List<dynamic> ObterDadosDesligamento(ChaveFuncionario chave)
        {
            var sb = new StringBuilder();
            DAOEmpresa daoEmpresa = new DAOEmpresa(Conexoes);
            // The company is loaded only for its eSocial environment, which selects the start date
            // of non-periodic events used as the query's lower bound.
            Empresa empresa = daoEmpresa.ObterDadosEmpresa(chave.CdEmpresa);

            //Incluido um left join no TD para trazer o registro mesmo que não haja nenhum registro correspondente no TD
            sb.AppendLine("SELECT  ");
            // The company code is written into the SQL as a constant column, because no joined
            // table supplies it.
            sb.AppendLine(" " + chave.CdEmpresa.ToString() + " cdEmpresa ");
            // Pads the CPF to 11 digits, for example 1234567 becomes 00001234567.
            sb.AppendLine("    ,FORMAT(P.nrCPF, '00000000000') as  cpfTrab ");
            sb.AppendLine("	,F.cdMatricula");
            sb.AppendLine("	,F.cd_Matricula_esocial as cdMatriculaESocial");
            sb.AppendLine("    ,F.sqContrato");
            sb.AppendLine("	,EMD.CD_MOTIVO_Desligamento as mtvDeslig");
            sb.AppendLine("	,HRESC.DtRescisao as  dtDeslig");
            // Only 'I' gives 'S'; every other value, NULL included, gives 'N'.
            sb.AppendLine("	,CASE HRESC.TpAvisoPrevio");
            sb.AppendLine("      WHEN 'I' THEN  'S'");
            sb.AppendLine("      ELSE 'N' ");
            sb.AppendLine("    END as indPagtoAPI");
            sb.AppendLine("	,HRESC.dtAvisoPrevio as dtProjFimAPI ");
            sb.AppendLine("	,HRESC.nrdiasavisoprevio as nrDiasAvisoPrevio ");
            sb.AppendLine("	,HRESC.NrDiasAdicionaisAvisoPrevio as NrDiasAdicionaisAvisoPrevio ");
            sb.AppendLine("	,HRESC.PerPensaoAlimenticiaFGTS as percAliment ");
            sb.AppendLine("	,P.DtObito as dtObito");
            sb.AppendLine("	,HRESC.nrProcTrab  as nrProcTrab");
            sb.AppendLine("	,HRESC.dsObservacao as observacao");
            // Falls back to 1 when no regular calculation (tpCalculo = 1) exists in the
            // rescission's month and year.
            sb.AppendLine("    ,ISNULL(rec.nrReciboPagto,1) as ideDmDev");
            sb.AppendLine("	,eGEAN.CD_GRAUEXPOSICAOAGENTENOCIVO as grauExp");
            sb.AppendLine("    ,VE.tpRegimeContrato tpRegTrab");//0	Estatutário; 1	CLT
            sb.AppendLine(" FROM HistoricoRescisao HRESC");
            sb.AppendLine("    INNER JOIN FUNCIONARIO (nolock) F ON F.CDMATRICULA = HRESC.CDMATRICULA AND F.SQCONTRATO = HRESC.SQCONTRATO");
            sb.AppendLine("    INNER JOIN VinculoEmpregaticio VE ON VE.cdvinculoempregaticio = F.cdvinculoempregaticio");
            sb.AppendLine("	LEFT JOIN TipoDesligamento TD ON TD.CdDesligamento = HRESC.CdDesligamento");
            // The lookup tables live in the GPG database, so they are referenced by its full name.
            sb.AppendLine("	LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_Motivo_Desligamento EMD ON EMD.CD_MOTIVO_Desligamento = TD.cdMtvDeslig_eSocial ");
            sb.AppendLine("	LEFT JOIN AGENTENOCIVO AN ON AN.cdAgenteNocivo = F.cdAgenteNocivo ");
            sb.AppendLine("	LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_GrauExposicaoAgenteNocivo eGEAN ON eGEAN.CD_GRAUEXPOSICAOAGENTENOCIVO = AN.id_GrauExposicaoAgenteNocivo ");
            sb.AppendLine("    INNER JOIN PESSOA P ON P.cdPessoa = F.cdPessoa");
            // OUTER APPLY keeps the row when no calculation header matches. If several headers
            // match that month, the row is returned once per header.
            sb.AppendLine("    OUTER APPLY (SELECT nrReciboPagto FROM FichaFinanceiraHeaderCalculo FFC ");
            sb.AppendLine("                  WHERE FFC.cdMatricula = HRESC.cdMatricula ");
            sb.AppendLine("                    AND FFC.sqContrato = HRESC.sqContrato ");
            sb.AppendLine("                    AND Month(dtCompetencia) = Month(HRESC.dtRescisao) ");
            sb.AppendLine("                    AND Year(dtCompetencia) = Year(HRESC.dtRescisao) ");
            sb.AppendLine("                    AND tpCalculo = 1) as rec ");
            sb.AppendLine("  Where HRESC.cdMatricula = @cdMatricula ");
            sb.AppendLine("     AND HRESC.sqContrato = @sqContrato ");
            // The comparison is strict, so a rescission dated exactly on the start date is left
            // out.
            sb.AppendLine("     AND HRESC.DtRescisao > @dataInicioNaoPeriodicos ");

            // The connection is chosen per company and disposed by `using`. `ToList()` reads every
            // row before that happens.
            using (IDbConnection conn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                conn.Open();
                return conn.Query<dynamic>(
                    sb.ToString(),
                    new
                    {
                        chave.CdMatricula,
                        chave.SqContrato,
                        dataInicioNaoPeriodicos = daoESocialParametrosExtrator.ObterDataInicioNaoPeriodicos(empresa.AmbienteESocial)
                    }
                ).ToList();

            }
        }
    }
}
