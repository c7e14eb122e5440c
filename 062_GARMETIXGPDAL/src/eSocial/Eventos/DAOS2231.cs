/*
 * Loads a worker's cession records from the payroll database for one employee contract and turns
 * each row into a nested dynamic object shaped like an eSocial S-2231 event. ObterDadosEvento
 * reads the company, builds the shared SELECT with ObterConsultaCedencia, then hands that
 * StringBuilder to one of two loaders. The loader appends its own filter and runs the query with
 * Dapper. The base query must be built before a loader runs, because each loader only adds clauses
 * to it. The retification choice is kept in a field for the length of a call.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using GARMETIX.Extrator.DAL;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public class DAOS2231 : DAOEventosNaoPeriodicosGP
    {
        private readonly IDAOESocialParametrosExtrator daoESocialParametrosExtrator;
        /// <summary>
        /// Holds the retification choice of the most recent ObterDadosEvento call and is read back
        /// while the events are built.
        /// </summary>
        private GARMETIX.GP.Utils.IndicacaoRetificacao _indRetif;
        public DAOS2231(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator)
            : base(conexoes)
        {
            // Builds the parameters DAO from the extractor database connection; the other
            // constructor lets the caller pass one in.
            daoESocialParametrosExtrator = new DAOESocialParametrosExtrator(conexoesExtrator.BancoExtrator);
        }
        public DAOS2231(IConexoesGP conexoes, IDAOESocialParametrosExtrator daoESocialParametrosExtrator)
            : base(conexoes)
        {
            this.daoESocialParametrosExtrator = daoESocialParametrosExtrator;
        }

        public virtual List<object> ObterDadosEvento(ChaveS2231 chave, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original, bool heCargaInicial = false)
        {
            _indRetif = indRetif;
            DAOEmpresa daoEmpresa = new DAOEmpresa(Conexoes);
            List<object> list;
                Empresa empresa = daoEmpresa.ObterDadosEmpresa(chave.CdEmpresa);

                List<object> registros = new List<object>();
            // An initial load takes every cession that ends after the company's payroll month.
            // Otherwise only the cession whose start date equals the key's date is taken.
            if (heCargaInicial)
                {
                    list = ObterDadosCedenciaCargaInicial(chave, ObterConsultaCedencia(chave), empresa);
            }
                else
                {
                    list = ObterDadosCedencia(chave, ObterConsultaCedencia(chave));
            }

            // Each row becomes one event object. An empty result gives an empty list.
            foreach (dynamic getValue in list)
            {
                dynamic dynCedencia = new ExpandoCustom();
                dynCedencia.Id = ObterIdEvento(chave.CdEmpresa);
                dynCedencia.ideEvento = ObterIdeEvento(chave.CdEmpresa);
                // The enum is stored as its integer value.
                dynCedencia.ideEvento.indRetif = (int)this._indRetif;
                dynCedencia.HeCargaInicial = heCargaInicial;
                dynCedencia.CdEmpresa = chave.CdEmpresa;
                dynCedencia.dtFolha = empresa.DtFolha;
                // Only retifications get nrRecibo; for an original the property is never set.
                if (indRetif == IndicacaoRetificacao.Retificacao)
                {
                    dynCedencia.nrRecibo = "00000000000000000000";

                }
                // ideVinculo carries the eSocial registration and also the internal cdMatricula
                // and sqContrato, which are needed to identify the contract.
                dynCedencia.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);
                dynCedencia.ideVinculo = new ExpandoCustom();
                dynCedencia.ideVinculo.cpfTrab = getValue.cpfTrab;
                dynCedencia.ideVinculo.matricula = getValue.cdMatriculaESocial;
                dynCedencia.ideVinculo.cdMatricula = getValue.cdMatricula;
                dynCedencia.ideVinculo.sqContrato = getValue.sqContrato;

                dynCedencia.infoCessao = new ExpandoCustom();
                dynCedencia.infoCessao.iniCessao = new ExpandoCustom();
                dynCedencia.infoCessao.iniCessao.dtIniCessao = getValue.dtIniCessao;
                dynCedencia.infoCessao.iniCessao.cnpjCess = getValue.cnpjCess;
                dynCedencia.infoCessao.iniCessao.respRemun = getValue.respRemun;
                // fimCessao is always created and takes whatever dtFim the row holds.
                dynCedencia.infoCessao.fimCessao = new ExpandoCustom();
                dynCedencia.infoCessao.fimCessao.dtTermCessao = getValue.dtTermCessao;

                registros.Add(dynCedencia);
            }
            return registros;
        }

        private StringBuilder ObterConsultaCedencia(ChaveS2231 chave)
        {
            StringBuilder query = new StringBuilder();
            // The company code is written into the SQL text as a constant column rather than
            // passed as a parameter.
            query.AppendLine("SELECT " + chave.CdEmpresa + " cdEmpresa ");
            // FORMAT pads to 11 digits, so a stored 1234567 comes out as 00001234567.
            query.AppendLine("       ,FORMAT(PESSOA.NrCpf, '00000000000') as cpfTrab ");
            query.AppendLine("       ,FORMAT(PESSOA.NrPis, '00000000000') as nisTrab ");
            query.AppendLine("       ,FUNC.cd_Matricula_esocial as cdMatriculaESocial ");
            query.AppendLine("       ,FUNC.cdMatricula  ");
            query.AppendLine("\t      ,FUNC.sqContrato\t ");
            query.AppendLine("\t      ,histCedencia.dtInicio AS dtIniCessao");
            query.AppendLine("       ,EE.NrInscricao as cnpjCess");
            // respRemun is 'S' when inPagamento is 0 and 'N' for any other value.
            query.AppendLine("\t      ,(CASE histCedencia.inPagamento  WHEN 0 THEN 'S' ELSE 'N' END)  as respRemun ");
            query.AppendLine("\t      ,histCedencia.dtFim as dtTermCessao  ");
            query.AppendLine("  FROM  HistoricoCedencia AS histCedencia  WITH(NOLOCK)");
            query.AppendLine(" INNER JOIN ENTIDADEEXTERNA AS EE WITH(NOLOCK) on EE.CdEntidade = histCedencia.cdEntidade");
            // FUNCIONARIO is joined on the parameters, not on histCedencia columns. The WHERE
            // clause below ties histCedencia to the same contract.
            query.AppendLine(" INNER JOIN FUNCIONARIO AS FUNC WITH(NOLOCK) ON  FUNC.cdMatricula = @cdMatricula");
            query.AppendLine("                             AND FUNC.SqContrato = @SqContrato ");
            query.AppendLine(" INNER JOIN PESSOA WITH(NOLOCK) ON PESSOA.CdPessoa = FUNC.CdPessoa ");
            query.AppendLine(" WHERE histCedencia.inCedido = 0 ");
            query.AppendLine("   AND histCedencia.cdMatricula = @cdMatricula ");
            // The text stops without ORDER BY so that the loaders can append further AND
            // conditions.
            query.AppendLine("   AND histCedencia.SqContrato = @sqContrato  ");

            return query;
        }
        private List<object> ObterDadosCedencia(ChaveS2231 chave, StringBuilder query)
        {
            // Keeps only the cession that starts exactly on the key's date.
            query.AppendLine("   AND histCedencia.dtInicio = @dtInicioAfastamento ");
            using (IDbConnection conn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                conn.Open();
                // string.Format puts the full database name in place of any {0} item in the text,
                // so literal braces in the SQL would be read as format items.
                string dynamicQuery = string.Format(query.ToString(), Conexoes.ConexaoGPG.NomeCompletoBanco);
                // The anonymous object's property names must match the @ parameters. The dynamic
                // rows expose the column aliases that ObterDadosEvento reads.
                return conn.Query(dynamicQuery,
                    new
                    {
                        cdMatricula = chave.CdMatricula,
                        sqContrato = chave.SqContrato,
                        dtInicioAfastamento = chave.DataInicioCedencia
                    }, null, true).ToList();
            }
        }
        private List<object> ObterDadosCedenciaCargaInicial(ChaveS2231 chave, StringBuilder query, Empresa empresa)
        {
            // With DtFolha in March 2024, rows ending in 2025 or later pass, and so do rows ending
            // April to December 2024. A NULL dtFim makes both comparisons unknown, so that row is
            // dropped.
            query.AppendLine(" AND ((YEAR(histCedencia.dtFim) > @anoFolha) OR (YEAR(histCedencia.dtFim) = @anoFolha AND MONTH(histCedencia.dtFim) > @mesFolha)) ");
            // ORDER BY goes after the last filter, so events come out in order of cession start.
            query.AppendLine(" ORDER BY histCedencia.dtInicio");
            using (IDbConnection conn = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
            {
                conn.Open();
                string dynamicQuery = string.Format(query.ToString(), Conexoes.ConexaoGPG.NomeCompletoBanco);
                return conn.Query(dynamicQuery,
                    new
                    {
                        mesFolha = empresa.DtFolha.Month,
                        anoFolha = empresa.DtFolha.Year,
                        cdMatricula = chave.CdMatricula,
                        sqContrato = chave.SqContrato
                    }, null, true).ToList();
            }
        }
    }
}
