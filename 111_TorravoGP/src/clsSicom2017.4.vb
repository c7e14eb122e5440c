' Sums the monthly values of a payroll detail table for each contract and each remuneration code,
' then adds every nonzero sum to the vlDesc_99 and vlrDeducoes columns of a work table. The
' subroutine builds one SQL text of eighteen SELECT branches joined by UNION, one branch for each
' CD_TIPOREMUNERACAOTCE code from 1 to 17 and for 99. Every branch applies the same
' competence-date, calculation-type and payment-type filters. supCreateRecordset runs the combined
' query, and the loop issues one additive UPDATE per nonzero result row, keyed by matricula,
' contract and calculation type. If any query fails, the routine reopens the company database
' through AbreDatabaseEmpresa and stops.
Imports SULibrary
Imports VBLibrary

Partial Friend Class clsSicom2017
    Implements ISicomGera

    ''' <summary>
    ''' parTipoCalculo is used three ways: it filters ff2.tpcalculo, it picks the indtipopagamento
    ''' filter, and it keys the UPDATE. parlocData must be readable as a date by Format6. The two
    ''' table-name parameters are spliced into the SQL text as they are. The result exists only in
    ''' the database. Because every UPDATE adds to the current column values, two calls with the
    ''' same arguments add each sum twice.
    ''' </summary>
    Private Sub subAtualizaTotalDeducoes_RemuneracoesNegativas(ByVal parTipoCalculo As Short,
                                                   ByVal parlocData As String,
                                                   ByVal parLOCTABELAFICHA As String,
                                                   ByVal parlocTabelaSICOMWork As String)

        ' Filled by the supCreateRecordset call that runs the UNION query and read forward once by
        ' the loop. Only vlRem_Negativo, cdMatricula and Sqcontrato are read from it.
        Dim rsGPBasicoTemp As DAORecordset
        ' Holds only the SELECT text, which grows by concatenation across all eighteen branches.
        ' The UPDATE statements are built in the shared glbSQL instead, so locSQL stays intact
        ' while the loop runs.
        Dim locSQL As String

        ' First branch. ff2 is the detail table named by parLOCTABELAFICHA. T maps each cdverba to
        ' a remuneration code per competence. fun is the work table, joined on matricula plus
        ' contract. TC is joined by comma and linked through the WHERE clause. The two parameter
        ' tables are qualified as database.DBO.table inside NomeDatabaseGPWork, while the TCMG_
        ' tables have no qualifier and resolve in the connection's own database. COALESCE turns a
        ' sum over only-null VLMENSAL values into 0.
        locSQL = " Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "   sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 ",0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        ' The competence date is written month-first between # signs. For example, if parlocData
        ' holds 31 January 2017, the text becomes #01/31/2017#. Only ff2 rows whose DTCOMPETENCIA
        ' equals that literal contribute.
        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        ' Ties the T mapping to the same competence, through T.FK_TCMG_COMPETENCIA = TC.ID. A
        ' verba counts only under the code it was given for this date. If TCMG_Competencia has no
        ' row for the date, the branch returns nothing and no UPDATE follows.
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        ' CInt renders the Short as a bare integer. For example, 5 yields "and ff2.tpcalculo =
        ' 5", so the column is compared numerically with no quotes.
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        ' Only calculation types 1, 5 and 9 add a payment-type restriction, as 'E', 'D' and 'M'
        ' respectively. Any other parTipoCalculo value adds no indtipopagamento clause, so all
        ' payment types are summed. indtipopagamento has no table alias, so it resolves to
        ' whichever joined table carries that column.
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        ' Only detail rows whose INRETIFICACAO is 'D' are summed. Rows with any other flag, or a
        ' null flag, are left out of every branch.
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        ' Requires a positive sqHabilitacao. Rows with zero, a negative value or null never reach
        ' the sum.
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Limits this branch to code 1. The code is also selected and grouped, so each branch
        ' yields rows that differ from other branches' rows in that column.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 1 "
        ' Only work-table rows with TIPOREGISTRO 10 join. A contract that has no such row in the
        ' work table drops out of the result, even when it has matching detail rows.
        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        ' The grouping lists every non-aggregate column of the SELECT, in the same order. This
        ' makes the branch return one row per distinct combination of work-table attributes and
        ' code, with VLMENSAL summed over the detail rows of that combination. If a column is
        ' added to the SELECT list without being added here, the query fails.
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"
        ' UNION removes duplicate rows. No row can be dropped here, because CD_TIPOREMUNERACAOTCE
        ' differs between branches and the grouping already makes rows unique within a branch.
        ' Each surviving row therefore gets its own UPDATE.
        locSQL = locSQL & " UNION "
        ' Second branch. UNION requires the same column count, order and compatible types in every
        ' branch, so this list must stay aligned with the first branch's list.
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( "

        ' The second branch's aggregate text is split across two statements. The concatenation
        ' produces the same expression as in the other branches, so the vlRem_Negativo alias is
        ' identical in all of them.
        locSQL = locSQL & "  sum( FF2.VLMENSAL)" &
                      "   AS  DECIMAL(18,2) ) " &
                      " ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                      " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                      " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                      " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                      "   , TCMG_Competencia TC" &
                      " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        ' Each branch formats parlocData again. All eighteen branches therefore compare against
        ' the same literal, and a change to the date format has to be repeated in all thirty-six
        ' Format6 calls.
        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        ' The calculation-type filter is repeated per branch. A branch that lacks it would sum
        ' detail rows of every calculation type under that code.
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 2. Only the number in this clause distinguishes this branch from the first.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 2 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        ' Identical grouping to the first branch. This keeps each branch's rows in the same shape
        ' for the UNION.
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        ' Third branch, same columns and joins. Its rows are appended to the result set after the
        ' earlier branches' rows have been merged.
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL,  coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 " ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 3. Worked case: a contract with detail rows mapped to code 1 summing 40.00 and to
        ' code 3 summing 15.00 yields two result rows. The loop then raises vlDesc_99 by 40.00 and
        ' by 15.00, 55.00 in total.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 3 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL,  coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 " ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 4. A verba whose code-4 mapping belongs to another competence is excluded, because
        ' the T row must point at the TC row carrying parlocData.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 4 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL,  coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 ",0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 5. This is a remuneration-code filter on T, independent of the calculation type 5
        ' tested in the Select Case above.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 5 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 "      ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 6. Adding or removing a code means adding or removing a whole branch. Every filter
        ' must be copied exactly, or that code's sums would be chosen under different rules from
        ' the rest.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 6 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum( FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 "    ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 7. Worked sum: three qualifying detail rows of one contract with VLMENSAL 10.00,
        ' 5.50 and -2.00 give vlRem_Negativo 13.50. The value is added with whatever sign it
        ' carries.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 7 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL)" &
                 "   AS  DECIMAL(18,2) ) " &
                 ",0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 8. Detail rows of a contract that has no TIPOREGISTRO 10 row in the work table are
        ' lost at the inner join. Such a contract never gets an UPDATE.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 8 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL)" &
                 "   AS  DECIMAL(18,2) ) " &
                 "  ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 9. Matching is exact on the number, so a verba mapped to any code outside the
        ' listed set is never summed by this routine.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 9 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum( FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 "   ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 10. This literal has no trailing space, but the next appended fragment begins with
        ' one, so the words stay separated in the final text.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 10"

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum( FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 "   ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 11. The query has no ORDER BY, so rows arrive in whatever order the database
        ' returns. Because every UPDATE is additive, the final totals do not depend on that order.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 11 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 " ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 12. A detail row whose cdverba has no T row at all is removed by the inner join,
        ' whatever its value.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 12 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 "  ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 13. CD_TIPOREMUNERACAOTCE appears in the output but is not read by the loop. It
        ' keeps the per-code rows distinct, so their sums are added separately rather than merged.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 13 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 "  ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 14. Because the mapping is looked up per competence, the same verba can fall under
        ' a different code, or under none, when parlocData changes.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 14 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 "  ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 15. By this point fifteen branches and fourteen UNION keywords have been appended.
        ' The finished text has eighteen branches and seventeen UNIONs.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 15 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 "  ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 16. The whole SQL text is rebuilt on every call from the current parameters, so one
        ' routine serves any competence, calculation type and pair of tables.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 16 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 "  ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 17. The Select Case is evaluated again in each branch. Since parTipoCalculo does
        ' not change during the call, all branches receive the same payment-type clause.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 17 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        locSQL = locSQL & " UNION "
        locSQL = locSQL & "  Select CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
                 " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
                 " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
                 " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
                 " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
                 " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
                 "NOME, " &
                 " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, coalesce(" &
                 "    CAST ( " &
                 "  sum(FF2.VLMENSAL )" &
                 "   AS  DECIMAL(18,2) ) " &
                 "  ,0) as vlRem_Negativo , T.CD_TIPOREMUNERACAOTCE " &
                 " from " & NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2" &
                 " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)" &
                 " inner join " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork & " fun ON (FUN.CDMATRICULA = FF2.CDMATRICULA AND FUN.SQCONTRATO = FF2.SQCONTRATO) " &
                 "   , TCMG_Competencia TC" &
                 " Where T.FK_TCMG_COMPETENCIA = TC.ID "

        locSQL = locSQL & " and FF2.DTCOMPETENCIA = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and TC.dt_competencia  = #" & VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " and ff2.tpcalculo =  " & CInt(parTipoCalculo)
        Select Case parTipoCalculo
            Case 1
                locSQL = locSQL & " and indtipopagamento = 'E'"
            Case 5
                locSQL = locSQL & " and indtipopagamento = 'D'"
            Case 9
                locSQL = locSQL & " and indtipopagamento = 'M'"
        End Select
        locSQL = locSQL & " and FF2.INRETIFICACAO = 'D'"
        locSQL = locSQL & " and ff2.sqHabilitacao > 0 "
        ' Code 99, the last branch. Codes 1 to 17 and 99 are covered, and no code from 18 to 98
        ' has a branch.
        locSQL = locSQL & " and T.CD_TIPOREMUNERACAOTCE = 99 "

        locSQL = locSQL & " and FUN.TIPOREGISTRO = 10 "
        ' Closes the final branch, which is not followed by a UNION, so the complete statement
        ' ends here and is sent as one query.
        locSQL = locSQL & " Group by CDEMPRESA, TIPOREGISTRO, FUN.CDMATRICULA, FUN.SQCONTRATO, DATEXCLUSÃO, " &
        " DATEFETEXERCICIO, CDDESLIGAMENTO, DATCONCESSAOAPOSENTADORIAPENSAO, CDCI, " &
        " INCONTRIBUIINSS, DTFIMCONTRATO, DTCALCRESCISAO, INDSITUACAOSERVIDORPENSIONISTA, " &
        " CDFUNCAOCARGO, INDADMISSAO, NRPROCESSOJUDICIALADMISSAO, INDSEXO, CDCARGO, DSCCARGO, " &
        " CD_SIGLA_TCMG, TP_REQ_TCMG, DS_SIGLA_TCMG," &
        " DSCLOTACAO, CODREDUZIDOPESSOA, DATANASCIMENTO, NUMCPF, NRODOCUMENTO, TIPODOCUMENTO ," &
        "NOME, " &
        " INDTIPOPAGAMENTO, FUN.TPCALCULO, VLRCARGAHORARIASEMANAL, CD_TIPOREMUNERACAOTCE"

        ' Runs the UNION as a Dynaset and fills rsGPBasicoTemp. On failure, the company database
        ' is reopened with glbCdEmpresa and the routine returns before any UPDATE, so the work
        ' table is unchanged.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsGPBasicoTemp) Then
            Call AbreDatabaseEmpresa(glbCdEmpresa)
            Exit Sub

        End If

        ' Walks every result row once. An empty result, such as a date with no qualifying detail
        ' rows, skips the loop and leaves the work table untouched.
        Do While Not rsGPBasicoTemp.EOF

            ' Skips rows whose sum is exactly zero, including sums made zero by COALESCE from null
            ' values and groups whose positive and negative amounts cancel, such as 25.00 and
            ' -25.00.
            If rsGPBasicoTemp("vlRem_Negativo").Value <> 0 Then


                ' The UPDATE is built in the shared glbSQL, which is overwritten for each row.
                ' After the call, glbSQL holds the text of the last UPDATE issued.
                glbSQL = " UPDATE " & NomeDatabaseGPWork & ".DBO." & parlocTabelaSICOMWork
                ' Increments rather than replaces. If vlDesc_99 holds 100.00 and the row's sum is
                ' 13.50, the column becomes 113.50. The number passes through
                ' supConverteNumeroFormatoAmericano before being spliced into the text.
                glbSQL = glbSQL & " SET vlDesc_99 =  vlDesc_99 + " & supConverteNumeroFormatoAmericano(rsGPBasicoTemp("vlRem_Negativo").Value)
                ' The same amount is added to vlrDeducoes, so both columns change by an identical
                ' value on every row processed.
                glbSQL = glbSQL & " , vlrDeducoes =  vlrDeducoes + " & supConverteNumeroFormatoAmericano(rsGPBasicoTemp("vlRem_Negativo").Value)
                ' Matricula and contract are spliced without quotes, so the work-table columns are
                ' compared as numbers.
                glbSQL = glbSQL & " Where cdMatricula = " & rsGPBasicoTemp("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato = " & rsGPBasicoTemp("Sqcontrato").Value
                ' Val turns the Short into a number. For example, 9 gives "tpCalculo = 9". The
                ' WHERE clause does not filter TIPOREGISTRO, so every work-table row with this
                ' matricula, contract and calculation type receives the increment.
                glbSQL = glbSQL & " and tpCalculo = " & Val(parTipoCalculo)

                ' Executes the UPDATE with no recordset returned. On failure, the database is
                ' reopened and the routine exits: increments already applied stay in place and the
                ' remaining result rows are not processed.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

                    Call AbreDatabaseEmpresa(glbCdEmpresa)
                    Exit Sub

                End If

            End If

            ' Advancing the cursor is what ends the loop. Without MoveNext, EOF would never be
            ' reached and the same row would be added again and again.
            Call rsGPBasicoTemp.MoveNext()

        Loop

        ' Reached only after every row has been handled. Both failure paths return earlier through
        ' Exit Sub.
        rsGPBasicoTemp.Close()


    End Sub


End Class
