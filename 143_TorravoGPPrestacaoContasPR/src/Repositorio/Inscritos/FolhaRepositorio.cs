/*
 * Builds the single header row of a payroll return: origin entity, payroll-type control code,
 * month, year, payment date and the responsible person's CPF. It reads that row over ODBC with
 * Dapper. The constructor stores the configuration, and BuscarDados assembles the SQL from its
 * FolhaParametros. TipoFolha selects the TCPR_TIPO_FOLHA row, and the start and end dates fill the
 * filters. Type 2 takes a separate path that unions two candidate rows and keeps one of them.
 */
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;
using Dapper;

namespace Torravo.GP.PrestacaoContas.PR.Repositorio.Inscritos
{
    public class FolhaRepositorio : IRepositorio<PrestacaoContas.PR.Dominio.Folha.FolhaDominio>
    {
        /// <summary>
        /// Supplies the connection string and the payroll parameters, which are read again on each
        /// BuscarDados call.
        /// </summary>
        private readonly IParametrosParana _configuracao;

        public FolhaRepositorio(IParametrosParana configuracao)
        {
            _configuracao = configuracao;
        }

        /// <summary>
        /// Método responsável por criar a sql de busca para o Folha, onde retorna o primeiro registro.
        /// </summary>
        /// <returns></returns>
        public List<PrestacaoContas.PR.Dominio.Folha.FolhaDominio> BuscarDados()
        {
            var dominioFolha = new List<PrestacaoContas.PR.Dominio.Folha.FolhaDominio>();
            // These DateTime values feed nrMes and nrAno, which come only from the start date; a
            // start in March gives nrMes 3 whatever the end date is.
            var dataInicio = _configuracao.ObjetosParametros.FolhaParametros.DataInicio;
            var dataFim = _configuracao.ObjetosParametros.FolhaParametros.DataFim;

            // These text copies in yyyy-MM-dd form are quoted inside the SQL for the date
            // comparisons.
            var dtInicio = _configuracao.ObjetosParametros.FolhaParametros.DataInicio.ToString("yyyy-MM-dd");
            var dtFim = _configuracao.ObjetosParametros.FolhaParametros.DataFim.ToString("yyyy-MM-dd");

            // FROM is a cross product of payroll types, installation, payment dates and financial
            // records. RESPONSAVEL is left-joined on process 6, so the CPF is NULL when no such
            // row exists. TOP 1 without ORDER BY takes whichever row the database returns first.
            // For types 1 and 3, dtPagamentoFolha is the latest DATAPAGAMENTO date with code 9 at
            // the start competence. For type 2 it is the latest DATAPAGAMENTO date with code 10,
            // or the latest code 2 financial record in the period.
            string sqlWhere = $@"SELECT TOP 1
                                  TI.idPessoa AS idEntidadeOrigem,                       --Código da Entidade de Origem
                                  TCTF.CD_CONTROLE_TIPO_FOLHA AS cdControleTipoFolha, 
                                  {dataInicio.Month.ToString()} AS nrMes,          --Mês de geração da folha: Parâmetro_Tela
                                  {dataInicio.Year.ToString()} AS nrAno,           --Ano de geração da folha: Parâmetro_Tela 
                                  CASE 
                                     WHEN TCTF.ID IN (1, 3) THEN
                                        (SELECT MAX(DtPagamento) 
                                           FROM DATAPAGAMENTO 
                                          WHERE tpCalculo = 9 AND dtCompetencia = '{dtInicio}'  ) 
                                     WHEN TCTF.ID = 2 THEN
										CASE WHEN DP.tpCalculo = 10 THEN 
											(SELECT MAX(DtPagamento) 
											   FROM DATAPAGAMENTO 
											  WHERE tpCalculo = 10
												AND DtPagamento BETWEEN '{dtInicio}' AND '{dtFim}' ) 
                                        ELSE
											(SELECT TOP 1 dtPagamento FROM FICHAFINANCEIRA WHERE TPCALCULO = 2 AND DtPagamento 
                                                    BETWEEN '{dtInicio}' AND '{dtFim}' ORDER BY dtPagamento DESC ) 
										END 
                                  END AS dtPagamentoFolha,   
                                  R.nrCPF AS nrCpfResponsavelGeracao --CPF do responsável pela geração da folha 
                             FROM TCPR_TIPO_FOLHA TCTF, TCPR2Instalacao TI, DATAPAGAMENTO DP
                             LEFT JOIN RESPONSAVEL R ON R.cdProcesso = 6
                             , FICHAFINANCEIRA 
                             WHERE TCTF.ID = {_configuracao.ObjetosParametros.FolhaParametros.TipoFolha.ToString()} --Código de Controle do Tipo de Folha: Parâmetro_Tela
                               ";

            // TipoFolha is compared as text, so only a value whose string form is exactly "2"
            // takes the union path. Appended fragments start after the line break that ends the
            // last SQL line, which carries a -- comment; text added on that same line would be
            // commented out.
            if (_configuracao.ObjetosParametros.FolhaParametros.TipoFolha.ToString() != "2")
            {
                sqlWhere += $@" AND ( TCTF.ID <> 2 )";
            }
            else
            {
                // Trazer folhas de ambos os tipos
                sqlWhere += $@" AND ( DP.TPCALCULO = 10 and FICHAFINANCEIRA.tpCalculo = DP.TPCALCULO  
                           AND (COALESCE(DP.DtPagamento, '12/31/2999') BETWEEN '{dtInicio}' AND '{dtFim}') ) ";

                // The second branch looks for code 2 financial records paid in the period, again
                // reading a missing payment date as 12/31/2999. UNION drops rows that repeat
                // between the branches, so up to two rows remain.
                sqlWhere += $@"UNION 
                                SELECT TOP 1
                                  TI.idPessoa AS idEntidadeOrigem,                       --Código da Entidade de Origem
                                  TCTF.CD_CONTROLE_TIPO_FOLHA AS cdControleTipoFolha, 
                                  {dataInicio.Month.ToString()} AS nrMes,          --Mês de geração da folha: Parâmetro_Tela
                                  {dataInicio.Year.ToString()} AS nrAno,           --Ano de geração da folha: Parâmetro_Tela 
                                  CASE 
                                     WHEN TCTF.ID IN (1, 3) THEN
                                        (SELECT MAX(DtPagamento) 
                                           FROM DATAPAGAMENTO 
                                          WHERE tpCalculo = 9 AND dtCompetencia = '{dtInicio}'  ) 
                                     WHEN TCTF.ID = 2 THEN
										CASE WHEN DP.tpCalculo = 10 THEN 
											(SELECT MAX(DtPagamento) 
											   FROM DATAPAGAMENTO 
											  WHERE tpCalculo = 10
												AND DtPagamento BETWEEN '{dtInicio}' AND '{dtFim}' ) 
                                        ELSE
											(SELECT TOP 1 dtPagamento FROM FICHAFINANCEIRA WHERE TPCALCULO = 2 AND DtPagamento 
                                                    BETWEEN '{dtInicio}' AND '{dtFim}' ORDER BY dtPagamento DESC ) 
										END 
                                  END AS dtPagamentoFolha,   
                                  R.nrCPF AS nrCpfResponsavelGeracao --CPF do responsável pela geração da folha 
                             FROM TCPR_TIPO_FOLHA TCTF, TCPR2Instalacao TI, DATAPAGAMENTO DP
                             LEFT JOIN RESPONSAVEL R ON R.cdProcesso = 6
                             , FICHAFINANCEIRA 
                             WHERE TCTF.ID = {_configuracao.ObjetosParametros.FolhaParametros.TipoFolha.ToString()} --Código de Controle do Tipo de Folha: Parâmetro_Tela
                                   AND ( FICHAFINANCEIRA.TPCALCULO = 2
                                         AND  (COALESCE(FICHAFINANCEIRA.DtPagamento, '12/31/2999') BETWEEN '{dtInicio}' AND '{dtFim}' )
                                       )      ";
                
                // Each branch has its own TOP 1, so wrapping the union in a derived table and
                // applying TOP 1 again leaves at most one row, with no ORDER BY deciding which.
                sqlWhere = $@"SELECT TOP 1
                                  idEntidadeOrigem,                       --Código da Entidade de Origem
                                  cdControleTipoFolha, 
                                  nrMes,          --Mês de geração da folha: Parâmetro_Tela
                                  nrAno,           --Ano de geração da folha: Parâmetro_Tela
                                  dtPagamentoFolha,
                                  nrCpfResponsavelGeracao  --CPF do responsável pela geração da folha 
                                FROM ( " + sqlWhere + " ) AS TESTE " ;
            }

            using (var conn = new OdbcConnection(_configuracao.ConnectionString))
            {
                // Runs with no parameters and Dapper's default command timeout; the list is empty
                // when no row matches.
                dominioFolha = conn.Query<PrestacaoContas.PR.Dominio.Folha.FolhaDominio>(sqlWhere).ToList();
            }

            return dominioFolha;
        }

    }
}
