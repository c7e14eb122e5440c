/*
 * Builds one large SQL text of UNIONed SELECTs over the contributor, cadastro, debt and change-log
 * tables, and reads the result as ContribuinteDTO rows. Separately, it records contributor codes
 * in BLOQUEIO_CONTRIBUINTE. ObterContribuintes has two shapes. When DataInicial falls in the fixed
 * start month the code tests, it adds blocks for contributors with no log rows and widens the log
 * window back to a far earlier date. Otherwise only the log-based blocks remain. Every block
 * projects the same seven aliased columns in the same order, so the UNION lines up. The
 * contributor query never reads BLOQUEIO_CONTRIBUINTE.
 */
using JALTENOR.AR.Dominio;
using Dapper;
using System.Collections.Generic;
using System;
using System.Linq;
using static Dapper.SqlMapper;

namespace JALTENOR.AR.DAL
{
    /// <summary>
    /// Holds no state. Each method reaches the database through the shared Database.Instancia()
    /// object and builds its SQL text fresh on every call.
    /// </summary>
    public class ContribuinteDAO
    {
        /// <summary>
        /// Both dates are inlined into the SQL as yyyy-MM-dd literals, and BETWEEN includes both
        /// ends. Debt launch filters (dtLancamento) use DataInicial, while log filters
        /// (dtAlteracao) use DataInicialDebitos. tipoCadastroRural is written next to type 1 in
        /// every IN list, so that type gets the same treatment as type 1 throughout. UNION merges
        /// rows that are equal in every column across blocks. The final ORDER BY sorts the whole
        /// result by Codigo.
        /// </summary>
        public IEnumerable<ContribuinteDTO> ObterContribuintes(DateTime DataInicial,
                                                               DateTime DataFinal,
                                                               short tipoCadastroRural)
        {

            // This table name is interpolated only into the blocks appended under the same
            // start-month condition further down. Those blocks join debts through it instead of
            // through Debito directly.
            string nomeTabela = (DataInicial.Month == 1 & DataInicial.Year == 2020) ? "TB_DebitoSituacaoEm" : "Debito";
            // Start of the window used for every dtAlteracao and log-based dtLancamento filter. In
            // the fixed start month it moves back to a far earlier constant date, so the whole log
            // history counts. In any other month it equals DataInicial; for example, a two-month
            // request looks only at log changes inside those two months.
            DateTime DataInicialDebitos = (DataInicial.Month == 1 & DataInicial.Year == 2020) ? new DateTime(1920, 1, 1) : DataInicial;
            // Each appended block ends with UNION except the last one, which ends with ORDER BY
            // Codigo. The blocks must therefore be concatenated in this order, with the
            // unconditional final block last.
            string SQL = $"";

            // Start-month only. The first block keeps contributors tied to a cadastro either by
            // code or by an equal nrCgcCpf; the nrCgcCpf>0 guard stops zero numbers from matching
            // each other. For type 1 or rural cadastros it also requires a listed inSituacao, or
            // else any TB_DebitoSituacaoEm row or a Debito launched in the range. The second block
            // returns type 1 or rural contributors that have no Debito in the window and no log
            // row at all, dated DataFinal.
            if (DataInicial.Month == 1 & DataInicial.Year == 2020)
                SQL = SQL + $@"--************************************************************************************************************* 
--Contribuintes de qualquer tipo de cadastro, que estejam relacionados ao Cadastro, carga inicial geral                
--************************************************************************************************************* 
 select c.cdContribuinte as Codigo,                             (SELECT max(convert(datetime, convert(varchar, lx.dtalteracao, 101) + ' ' + convert(varchar, hralteracao, 114)))            FROM logcontribuinte lx where             lx.cdcontribuinte = c.cdcontribuinte             AND lx.dtAlteracao between '{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}') as DataAtualizacao,  COALESCE(lc.inNaturezaJuridica, ' ') as NaturezaJuridica,  (CASE WHEN COALESCE(lc.inNaturezaJuridica, ' ') IN('F', 'J', 'O') THEN lc.nrCgcCpf ELSE 0 END) as NumeroCPFCNPJ,  lc.nmContribuinte as Nome,  'S' AS CadastroAtivo,      '' as NovoCodigo           FROM LOGCONTRIBUINTE lc  INNER JOIN CONTRIBUINTE C ON C.cdContribuinte=lc.cdContribuinte                                           WHERE EXISTS(select 1 from cadastro              where (c.cdContribuinte = cadastro.cdContribuinte or (c.nrCgcCpf>0 and c.nrCgcCpf = cadastro.nrCgcCpf)) " +
              $"             AND (cadastro.cdTipoCadastro not in (1, {tipoCadastroRural})" +
              $"              OR (cadastro.cdTipoCadastro in (1, {tipoCadastroRural}) AND (cadastro.inSituacao in (1, 4, 7, 9, 10, 11)" +
              $@"                  OR (cadastro.inSituacao NOT IN(1, 4, 7, 9, 10, 11)                                            AND EXISTS(                                                                                   SELECT TOP 1 1 FROM TB_DebitoSituacaoEm D                                                      WHERE cadastro.cdTipoCadastro = d.cdTipoCadastro                                               AND CADASTRO.nrCadastro = d.nrCadastro                                                         UNION                                                                                          SELECT TOP 1 1 FROM Debito D                                                                   WHERE cadastro.cdTipoCadastro = d.cdTipoCadastro                                               AND CADASTRO.nrCadastro = d.nrCadastro                                                         AND d.dtLancamento between '{DataInicial.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}')))))) AND                                                                                               convert(datetime,convert(varchar,lc.dtalteracao,101) + ' '+ convert(varchar,lc.hralteracao,114))    =(select                                                                                          max(convert(datetime,convert(varchar,lx.dtalteracao,101) + ' '+ convert(varchar,hralteracao,114))) from logcontribuinte lx where  lx.cdcontribuinte=c.cdcontribuinte                                                                                                AND lx.dtAlteracao between '{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}')  UNION 
 --*********************************************************************************************************** 
--Contribuintes de cadastro imobiliario, que não tenham débitos até 29/02/2020, e não tenham logcontribuinte: 
--*********************************************************************************************************** 
 SELECT c.cdContribuinte as Codigo, '{ DataFinal.ToString("yyyy-MM-dd")}' as DataAtualizacao, COALESCE(c.inNaturezaJuridica, ' ') as NaturezaJuridica,  (CASE WHEN c.inNaturezaJuridica IN ('F', 'J', 'O') THEN c.nrCgcCpf ELSE 0 END) as NumeroCPFCNPJ, c.nmContribuinte as Nome, 'S' AS CadastroAtivo, '' as NovoCodigo from contribuinte c WHERE EXISTS(SELECT 1 FROM Cadastro              WHERE (c.cdContribuinte = cadastro.cdContribuinte or (c.nrCgcCpf>0 and c.nrCgcCpf = cadastro.nrCgcCpf))               AND cadastro.inSituacao in (1, 4, 7, 9, 10, 11)  " +
              $"              AND cadastro.cdTipoCadastro IN (1, {tipoCadastroRural}))" +
                @" AND NOT EXISTS(select 1 from cadastro                                    INNER JOIN Debito d ON              cadastro.cdTipoCadastro = d.cdTipoCadastro                    and cadastro.nrCadastro = d.nrCadastro                        where (c.cdContribuinte = cadastro.cdContribuinte or (c.nrCgcCpf>0 and c.nrCgcCpf = cadastro.nrCgcCpf))              AND cadastro.inSituacao in (1, 4, 7, 9, 10, 11)               AND d.dtLancamento between " + $"'{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}' " +
              $"             AND cadastro.cdTipoCadastro IN (1, {tipoCadastroRural}))                 " + $@" and not exists (select top 1 1 from LOGCONTRIBUINTE LC WHERE c.cdContribuinte = LC.cdContribuinte)                                UNION 
 ";

            // Added in every mode: contributors from LOGCONTRIBUINTE (aliased c) with a type 1 or
            // rural cadastro in a listed inSituacao and no Debito launched in the log window. The
            // date is converted to style 101 text and the time to style 114 text, joined, and
            // turned back into datetime, so MAX finds the latest change. The equality then keeps
            // only the log row at that instant; two rows sharing it would both pass.
            SQL = SQL + $@"--*********************************************************************************************************** 
--Contribuintes de cadastro imobiliario que não tenham debitos e que tem logcontribuinte: 
--*********************************************************************************************************** 
 SELECT  c.cdContribuinte as Codigo,                                                                                  COALESCE((SELECT max(convert(datetime, convert(varchar, lx.dtalteracao, 101) + ' ' + convert(varchar, hralteracao, 114)))            FROM logcontribuinte lx where             lx.cdcontribuinte = c.cdcontribuinte             AND lx.dtAlteracao between '{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}'),  '{DataFinal.ToString("yyyy-MM-dd")}') as DataAtualizacao,  COALESCE(c.inNaturezaJuridica, ' ') as NaturezaJuridica,                                                                                         (CASE WHEN c.inNaturezaJuridica IN ('F', 'J', 'O') THEN c.nrCgcCpf ELSE 0 END) as NumeroCPFCNPJ,                    c.nmContribuinte as Nome, 'S' AS CadastroAtivo, '' as NovoCodigo  from LOGCONTRIBUINTE c  INNER JOIN CONTRIBUINTE CT ON C.cdContribuinte=CT.cdContribuinte                                           WHERE EXISTS (SELECT 1 FROM Cadastro                                                                       WHERE (c.cdContribuinte = cadastro.cdContribuinte or (c.nrCgcCpf>0 and c.nrCgcCpf = cadastro.nrCgcCpf))                             AND cadastro.inSituacao in (1, 4, 7, 9, 10, 11)  { $"                            AND cadastro.cdTipoCadastro IN (1, {tipoCadastroRural}) )" +
         $"                     " } AND NOT EXISTS (select 1 from cadastro                                                              INNER JOIN Debito d ON                                                           cadastro.cdTipoCadastro = d.cdTipoCadastro                                      and cadastro.nrCadastro = d.nrCadastro                                          where (c.cdContribuinte = cadastro.cdContribuinte or (c.nrCgcCpf>0 and c.nrCgcCpf = cadastro.nrCgcCpf))                      AND cadastro.inSituacao in (1, 4, 7, 9, 10, 11)                       AND d.dtLancamento between '{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}' " +
              $@"                     AND cadastro.cdTipoCadastro IN (1, {tipoCadastroRural}))                           " +
               $@" AND                                                                             convert(datetime,convert(varchar,c.dtalteracao,101) + ' '+ convert(varchar,c.hralteracao,114))                                    =(select                                                                                                                          max(convert(datetime,convert(varchar,lx.dtalteracao,101) + ' '+ convert(varchar,hralteracao,114))) from logcontribuinte lx where  lx.cdcontribuinte=c.cdcontribuinte                                                                                                AND lx.dtAlteracao between '{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}')            UNION 
";
            // Start-month only: co-owners found through ProprietarioCadastro on a type 1 or rural
            // cadastro in a listed inSituacao that have no log row at all, dated DataFinal. The
            // type filter reads P.cdTipoCadastro, which the join makes equal to the cadastro's own
            // type.
            if (DataInicial.Month == 1 & DataInicial.Year == 2020)
                SQL = SQL + $@"--*********************************************************************************************************** 
--Contribuintes co-proprietario de cadastro imobiliario que não tem logcontribuinte:--*********************************************************************************************************** 
 SELECT  c.cdContribuinte as Codigo,                                   '{ DataFinal.ToString("yyyy-MM-dd")}' as DataAtualizacao,  COALESCE(c.inNaturezaJuridica, ' ') as NaturezaJuridica,  (CASE WHEN COALESCE(c.inNaturezaJuridica, ' ') IN('F', 'J', 'O') THEN c.nrCgcCpf ELSE 0 END) as NumeroCPFCNPJ,        c.nmContribuinte as Nome,   'S' AS CadastroAtivo,       '' as NovoCodigo            FROM Contribuinte c         WHERE EXISTS(SELECT 1 FROM Cadastro                                           INNER JOIN ProprietarioCadastro P ON                          Cadastro.cdTipoCadastro = P.cdTipoCadastro                    AND Cadastro.nrCadastro = P.nrCadastro                        WHERE P.cdContribuinte = c.cdContribuinte                     AND cadastro.inSituacao in (1, 4, 7, 9, 10, 11)  { $"                 AND P.cdTipoCadastro IN (1, {tipoCadastroRural}))                    " } and not exists (select top 1 1 from LOGCONTRIBUINTE LC WHERE c.cdContribuinte = LC.cdContribuinte)                                UNION 
 ";

            // Added in every mode: the same co-owner link for contributors that do have log rows,
            // keeping only the latest change in the log window. Unlike the other blocks, it places
            // no condition on debts.
            SQL = SQL + $@"--*********************************************************************************************************** 
--Contribuintes co-proprietario de cadastro imobiliario que tem logcontribuinte: 
--*********************************************************************************************************** 
 select  c.cdContribuinte as Codigo,                                                                                  COALESCE((SELECT max(convert(datetime, convert(varchar, lx.dtalteracao, 101) + ' ' + convert(varchar, hralteracao, 114)))            FROM logcontribuinte lx where             lx.cdcontribuinte = c.cdcontribuinte             AND lx.dtAlteracao between '{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}'),  '{DataFinal.ToString("yyyy-MM-dd")}') as DataAtualizacao,  COALESCE(c.inNaturezaJuridica, ' ') as NaturezaJuridica,                                                                                         (CASE WHEN c.inNaturezaJuridica IN ('F', 'J', 'O') THEN c.nrCgcCpf ELSE 0 END) as NumeroCPFCNPJ,                    c.nmContribuinte as Nome, 'S' AS CadastroAtivo, '' as NovoCodigo       from LOGCONTRIBUINTE c  INNER JOIN CONTRIBUINTE CT ON C.cdContribuinte=CT.cdContribuinte  WHERE EXISTS (SELECT 1 FROM Cadastro                                                                 INNER JOIN ProprietarioCadastro P ON                                      Cadastro.cdTipoCadastro = P.cdTipoCadastro                                AND Cadastro.nrCadastro = P.nrCadastro                                    WHERE P.cdContribuinte = c.cdContribuinte                                 AND cadastro.inSituacao in (1, 4, 7, 9, 10, 11)  { $"                            AND P.cdTipoCadastro IN (1, {tipoCadastroRural}))                     " } AND                                                                       convert(datetime,convert(varchar,c.dtalteracao,101) + ' '+ convert(varchar,c.hralteracao,114))                                    =(select                                                                                                                          max(convert(datetime,convert(varchar,lx.dtalteracao,101) + ' '+ convert(varchar,hralteracao,114))) from logcontribuinte lx where  lx.cdcontribuinte=c.cdcontribuinte                                                                                                AND lx.dtAlteracao between '{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}')                                                                         UNION 
 ";
            // Start-month only, three blocks. First, contributors without log rows whose linked
            // cadastro has any row in nomeTabela, with no date limit, where non type 1 or rural
            // cadastros pass freely and type 1 or rural ones need a listed inSituacao. Second, the
            // same debt link for contributors with log rows, keeping the latest change. Third,
            // contributors without log rows that have a Debito launched between DataInicial and
            // DataFinal, dated DataFinal.
            if (DataInicial.Month == 1 & DataInicial.Year == 2020)
                SQL = SQL + $@"--*********************************************************************************************************** 
--Contribuintes de qualquer tipo de cadastro, que tem debitos até 31/12/2019 e não tem logcontribuinte: 
--*********************************************************************************************************** 
 select  c.cdContribuinte as Codigo,                                   '{ DataFinal.ToString("yyyy-MM-dd")}' as DataAtualizacao,  COALESCE(c.inNaturezaJuridica, ' ') as NaturezaJuridica,  (CASE WHEN COALESCE(c.inNaturezaJuridica, ' ') IN('F', 'J', 'O') THEN c.nrCgcCpf ELSE 0 END) as NumeroCPFCNPJ,        c.nmContribuinte as Nome,  'S' AS CadastroAtivo,      '' as NovoCodigo           from contribuinte c        WHERE EXISTS(select 1 from cadastro                                   INNER JOIN {nomeTabela} d ON                                       cadastro.cdTipoCadastro = d.cdTipoCadastro                 and cadastro.nrCadastro = d.nrCadastro                     where (c.cdContribuinte = cadastro.cdContribuinte or (c.nrCgcCpf>0 and c.nrCgcCpf = cadastro.nrCgcCpf)) { $"             AND (cadastro.cdTipoCadastro NOT IN (1, {tipoCadastroRural})" +
               $"              OR (cadastro.cdTipoCadastro IN (1, {tipoCadastroRural}) AND cadastro.inSituacao in (1, 4, 7, 9, 10, 11))))  " } and not exists (select top 1 1 from LOGCONTRIBUINTE LC WHERE c.cdContribuinte = LC.cdContribuinte)                                UNION 
 --*********************************************************************************************************** 
--Contribuintes de qualquer tipo de cadastro, que tem debitos até 31/12/2019 e não tem logcontribuinte: 
--*********************************************************************************************************** 
 select                                                                                                                            c.cdContribuinte as Codigo,                                                                                  COALESCE((SELECT max(convert(datetime, convert(varchar, lx.dtalteracao, 101) + ' ' + convert(varchar, hralteracao, 114)))            FROM logcontribuinte lx where             lx.cdcontribuinte = c.cdcontribuinte             AND lx.dtAlteracao between '{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}'),  '{DataFinal.ToString("yyyy-MM-dd")}') as DataAtualizacao,  COALESCE(c.inNaturezaJuridica, ' ') as NaturezaJuridica,   (CASE WHEN c.inNaturezaJuridica IN ('F', 'J', 'O') THEN c.nrCgcCpf ELSE 0 END) as NumeroCPFCNPJ,                    c.nmContribuinte as Nome, 'S' AS CadastroAtivo, '' as NovoCodigo  from LOGCONTRIBUINTE c  INNER JOIN CONTRIBUINTE CT ON C.cdContribuinte=CT.cdContribuinte   WHERE EXISTS (select 1 from cadastro                                                  INNER JOIN {nomeTabela} d ON                                             cadastro.cdTipoCadastro = d.cdTipoCadastro                        and cadastro.nrCadastro = d.nrCadastro                            where (c.cdContribuinte = cadastro.cdContribuinte or (c.nrCgcCpf>0 and c.nrCgcCpf = cadastro.nrCgcCpf)) { $"               AND (cadastro.cdTipoCadastro NOT IN (1, {tipoCadastroRural})" +
                $"                OR (cadastro.cdTipoCadastro IN (1, {tipoCadastroRural}) AND cadastro.inSituacao in (1, 4, 7, 9, 10, 11))))  " } AND  convert(datetime,convert(varchar,c.dtalteracao,101) + ' '+ convert(varchar,c.hralteracao,114))                                    =(select                                                                                                                          max(convert(datetime,convert(varchar,lx.dtalteracao,101) + ' '+ convert(varchar,hralteracao,114))) from logcontribuinte lx where  lx.cdcontribuinte=c.cdcontribuinte                                                                                                AND lx.dtAlteracao between '{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}')  UNION 
 --************************************************************************************************************* 
--Contribuintes de qualquer tipo de cadastro, que tem debitos no bimestre em questão e não tem logcontribuinte: 
--************************************************************************************************************* 
 select c.cdContribuinte as Codigo,                            '{ DataFinal.ToString("yyyy-MM-dd")}' as DataAtualizacao,  COALESCE(c.inNaturezaJuridica, ' ') as NaturezaJuridica,  (CASE WHEN COALESCE(c.inNaturezaJuridica, ' ') IN('F', 'J', 'O') THEN c.nrCgcCpf ELSE 0 END) as NumeroCPFCNPJ,  c.nmContribuinte as Nome,  'S' AS CadastroAtivo,      '' as NovoCodigo           from contribuinte c        WHERE EXISTS(select 1 from cadastro             INNER JOIN Debito d ON                                      cadastro.cdTipoCadastro = d.cdTipoCadastro                and cadastro.nrCadastro = d.nrCadastro                    where (c.cdContribuinte = cadastro.cdContribuinte or (c.nrCgcCpf>0 and c.nrCgcCpf = cadastro.nrCgcCpf)) { $"             AND (cadastro.cdTipoCadastro NOT IN (1, {tipoCadastroRural})" +
              $"              OR (cadastro.cdTipoCadastro IN (1, {tipoCadastroRural}) AND cadastro.inSituacao in (1, 4, 7, 9, 10, 11)))  " }             and d.dtLancamento between '{DataInicial.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}') and not exists (select top 1 1 from LOGCONTRIBUINTE LC WHERE c.cdContribuinte = LC.cdContribuinte)   UNION 
 ";

            // Added in every mode and always last: contributors with log rows whose linked
            // cadastro has a Debito launched between DataInicial and DataFinal, under the same
            // type and inSituacao rule, keeping the latest log change in the window. Outside the
            // start month, the text consists of just the three unconditional blocks. Its closing
            // ORDER BY applies to the combined UNION.
            SQL = SQL + $@"--************************************************************************************************************* 
--Contribuintes de qualquer tipo de cadastro, que tem debitos no bimestre em questão e tem logcontribuinte: 
--************************************************************************************************************* 
 select    c.cdContribuinte as Codigo,   COALESCE((SELECT max(convert(datetime, convert(varchar, lx.dtalteracao, 101) + ' ' + convert(varchar, hralteracao, 114)))            FROM logcontribuinte lx where             lx.cdcontribuinte = c.cdcontribuinte             AND lx.dtAlteracao between '{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}'),  '{DataFinal.ToString("yyyy-MM-dd")}') as DataAtualizacao,  COALESCE(c.inNaturezaJuridica, ' ') as NaturezaJuridica,  (CASE WHEN c.inNaturezaJuridica IN ('F', 'J', 'O') THEN c.nrCgcCpf ELSE 0 END) as NumeroCPFCNPJ,  c.nmContribuinte as Nome, 'S' AS CadastroAtivo, '' as NovoCodigo                                                                                             from LOGCONTRIBUINTE c   INNER JOIN CONTRIBUINTE CT ON C.cdContribuinte=CT.cdContribuinte  WHERE EXISTS (select 1 from cadastro                                                      INNER JOIN Debito d ON                                                 cadastro.cdTipoCadastro = d.cdTipoCadastro                            and cadastro.nrCadastro = d.nrCadastro                                where (c.cdContribuinte = cadastro.cdContribuinte or (c.nrCgcCpf>0 and c.nrCgcCpf = cadastro.nrCgcCpf)) { $"                     AND (cadastro.cdTipoCadastro NOT IN (1, {tipoCadastroRural})" +
              $"                      OR (cadastro.cdTipoCadastro IN (1, {tipoCadastroRural}) AND cadastro.inSituacao in (1, 4, 7, 9, 10, 11)))  " }                     and d.dtLancamento between '{DataInicial.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}')                     AND                                                                                               convert(datetime,convert(varchar,c.dtalteracao,101) + ' '+ convert(varchar,c.hralteracao,114))    =(select                                                                                          max(convert(datetime,convert(varchar,lx.dtalteracao,101) + ' '+ convert(varchar,hralteracao,114))) from logcontribuinte lx where  lx.cdcontribuinte=c.cdcontribuinte                                                                                                AND lx.dtAlteracao between '{DataInicialDebitos.ToString("yyyy-MM-dd")}' and '{DataFinal.ToString("yyyy-MM-dd")}')  ORDER BY Codigo";


            // Hands the finished text, with no parameters, to SelecionarDados on the shared
            // Database instance. The result rows carry the aliases Codigo through NovoCodigo.
            return Database.Instancia().SelecionarDados<ContribuinteDTO>(SQL);
        }

        /// <summary>
        /// Writes the given contributor codes into BLOQUEIO_CONTRIBUINTE as a single INSERT ...
        /// SELECT. A code is inserted only if it exists in CONTRIBUINTE and is not already in the
        /// block table, so calling again with the same codes adds nothing. Repeating a code in the
        /// array does not repeat it in the SELECT, because IN matches each CONTRIBUINTE row once.
        /// </summary>
        public void MarcarContribuintesEnviados(string[] pListaCodigoContribuinte)
        {

            // Keeps only entries that parse as long and joins them with commas; for example,
            // {"12","x","7"} becomes "12,7". A null array throws in Where. If the array is empty
            // or nothing parses, the IN list has nothing between its parentheses and the statement
            // fails on the server.
            string listaCodigoContribuinte = String.Join(",", pListaCodigoContribuinte.Where(codigo => long.TryParse(codigo, out _)));
            string SQLComparacaoContribuintesQueJaForamEnviados = $@"select cdContribuinte  
                                                                          from CONTRIBUINTE 
                                                                         where cdContribuinte in ({listaCodigoContribuinte}) 
                                                                           and not Exists (select top 1 1 
                                                                                             from BLOQUEIO_CONTRIBUINTE 
                                                                                            where BLOQUEIO_CONTRIBUINTE.COD_CONTRIBUINTE = CONTRIBUINTE.cdContribuinte)";


            // The SELECT's single cdContribuinte column supplies COD_CONTRIBUINTE for each
            // inserted row.
            string SQL = $@"insert into BLOQUEIO_CONTRIBUINTE (COD_CONTRIBUINTE) " + SQLComparacaoContribuintesQueJaForamEnviados;
            // Execute returns the affected row count, which is discarded. The call has no
            // parameters or transaction.
            _ = Database.Instancia().Conexao.Execute(SQL);


        }
    }
}
