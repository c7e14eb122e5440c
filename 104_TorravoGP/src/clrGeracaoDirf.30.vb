'*********************************************************************************
'** Atencao: DEVE SER MANTIDA A MESMA ESTRUTURA DESTA CLASSE PARA EVITAR ERRO EM **
'**          TEMPO DE EXECUCAO AO CARREGAR A CLASSE VIA SELECAO -SURUN901- DE    **
'**          METODOS EM PRODUCAO. SE HOUVER QUALQUER ALTERACAO DEVERA SER FEITA  **
'**          A IMPLANTACAO SEGUINDO A SEQUENCIA CORRETA:                         **
'**          - COMPACTA NO CLIENTE                                               **
'**          - EXPORTA NO CLIENTE                                                **
'**          - COPIA PARA AS FABRICAS                                            **
'**          - DESCOMPACTA                                                       **
'**          - COMPILA                                                           **
'*********************************************************************************
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary

Partial Public Class clrGeracaoDirf
    Inherits SUControlador

    ''' <summary>
    ''' Builds the RTPA/ESPA rows for the beneficiaries of the current snpDirf person and writes
    ''' them to file number 1. It tries up to five progressively looser queries until one returns
    ''' rows. It then walks the result, ordered by CPF, birth date and month, writing a header line
    ''' per beneficiary and a value line of pipe-separated monthly amounts, with month 13 last. Any
    ''' failed query ends the Sub without writing, and so does an empty fifth result.
    ''' parIdentificadorRegistro opens each header line.
    ''' </summary>
    Private Sub MontaIdentificadorINFPA(ByVal parIdentificadorRegistro As String,
                                        ByVal parIdentificador As String)

        ' Reused for every attempt; each supCreateRecordset call replaces it, so after the cascade
        ' it holds the first non-empty result, or the fifth result whether empty or not.
        Dim mvarRecordset As DAORecordset

        ' Loop counter for the query builders; in each pass it picks the vlMesN column read and
        ' the month the DIRFACERTO exclusion checks.
        Dim mvarMes As Short
        Dim mvarDtDemissao As Date
        ' Receives the filler string returned by funCompletaIdentificadorValores before it is
        ' appended to the current line.
        Dim mvarIdentificador As String
        Dim mvarSQL As String
        ' True while the rows come from one of the first four queries. It is set False only before
        ' the fifth, which turns off header lines and turns on the split of value lines when the
        ' amount changes.
        Dim mvarF As Boolean

        ' Month of the last amount appended to the current value line, 0 before any row; every
        ' filler count is computed from it, and it is not reset when a new beneficiary starts.
        Dim mvarPrimeirMes As Short
        ' Holds the CPF of the beneficiary whose line is open, 0 before the first row; comparing
        ' it with each row decides when a new beneficiary starts.
        Dim mvarValor As Double
        ' Last amount appended, held as a whole number; read only by the amount-change split used
        ' for fifth-query rows.
        Dim mvarUltimoValor As Integer

        ' Birth date of the open beneficiary; with CPF 0 it is the only value that tells two
        ' beneficiaries apart.
        Dim mvarDtNasc As String

        mvarDtDemissao = "00:00:00"

        mvarIdentificador = ""
        mvarF = True

        ' First attempt, read from the yearly DIRFVALOR table. Every inner block is summed per
        ' CPF, birth date, name, record type, month and dependency degree by the outer query
        ' closed with ') as teste' further down.
        mvarSQL = " SELECT nrcpf, dtnascimento, NMBENEFICIARIO, cdTipoRegistro,  nrmes, sum(valor) AS valor, cdGrauDependencia FROM ("

        ' Months 1 to 12: each block reads column vlMesN and tags it with nrMes N, turning the
        ' twelve month columns of one DIRFVALOR row into separate month rows.
        For mvarMes = 1 To 12
            ' The name is upper-cased in every block of this query, so spellings that differ only
            ' in case fall into the same outer group.
            mvarSQL = mvarSQL & " SELECT b.nrcpf, b.dtnascimento, UCASE(b.NMBENEFICIARIO) AS NMBENEFICIARIO, cdTipoRegistro, " & mvarMes & " as nrMes, "
            mvarSQL = mvarSQL & " vlMes" & mvarMes & " as valor , b.cdGrauDependencia"
            ' The table name carries the base year, e.g. glfAnoBase 2023 reads DIRFVALOR2023.
            mvarSQL = mvarSQL & " FROM DIRFVALOR" & glfAnoBase & " FF"
            mvarSQL = mvarSQL & "        inner join  BENEFICIARIO b on (b.cdMatricula = ff.cdMatricula and b.sqContrato = ff.sqcontrato and b.cdbeneficiario = ff.cdbeneficiario )"
            ' Joining the work table restricts the rows to the person, registration and contract
            ' listed there for the current cddirf.
            mvarSQL = mvarSQL & "              inner join " & NomeDatabaseGPWork & ".DBO." & glfNomeTabela & " TBL ON (TBL.CDPESSOA = FF.CDPESSOA AND TBL.cdMatricula = ff.cdMatricula"
            mvarSQL = mvarSQL & "                            AND TBL.sqContrato = ff.sqcontrato )"
            mvarSQL = mvarSQL & "  Where "
            ' Only record types RTPA and ESPA are read, here and in every other branch of this
            ' method.
            mvarSQL = mvarSQL & "         ff.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
            ' cddirf and cdPessoa are concatenated straight from the current snpDirf row, so
            ' snpDirf must be positioned on the person being processed before the call.
            mvarSQL = mvarSQL & "        AND TBL.CDDIRF = " & snpDirf("cddirf").Value
            mvarSQL = mvarSQL & "        AND ff.cdPessoa = " & snpDirf("cdPessoa").Value
            ' Topic 5 is left out of the monthly blocks; the second loop collects it under month
            ' 13.
            mvarSQL = mvarSQL & "        AND FF.cdTopico <> 5"
            ' A beneficiary is kept when it has the 12/31/2499 inclusion with no limit, when its
            ' inclusion or limit date falls within the base year, or when it was included by 31
            ' December and has either no limit or a limit after that day.
            mvarSQL = mvarSQL & "     AND (  "
            mvarSQL = mvarSQL & "              (B.dtInclusao = '12/31/2499' and B.dtLimite IS NULL)"
            ' Dates are written month-first between # marks, built with Format6 from day-first
            ' text for 1 January and 31 December of glfAnoBase.
            mvarSQL = mvarSQL & "     OR ( (B.dtInclusao Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
            mvarSQL = mvarSQL & "        or (B.dtLimite Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
            mvarSQL = mvarSQL & "        or (B.dtLimite is null"
            mvarSQL = mvarSQL & "        and B.dtInclusao <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
            mvarSQL = mvarSQL & "        or (B.dtLimite >  #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#"
            mvarSQL = mvarSQL & "        and B.dtInclusao <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#) )"
            mvarSQL = mvarSQL & "          ) "
            ' A month is dropped when DIRFACERTO has a row for the same base year, registration,
            ' contract, topic, subtopic, beneficiary and month; that month's amount is then left
            ' to the adjustment rows added below when glfTemAlgumAcertoPensao is set.
            mvarSQL = mvarSQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & glfAnoBase
            mvarSQL = mvarSQL & "                        AND CDMATRICULA = TBL.cdMatricula "
            mvarSQL = mvarSQL & "                        AND SQCONTRATO = TBL.Sqcontrato "
            mvarSQL = mvarSQL & "                        AND CDtopico = FF.cdtopico"
            mvarSQL = mvarSQL & "                        AND CDsubtopico = FF.cdsubtopico "
            mvarSQL = mvarSQL & "                        AND CDBENEFICIARIO = FF.CDBENEFICIARIO "
            mvarSQL = mvarSQL & "                        AND CDMES = " & mvarMes & " )   "
            mvarSQL = mvarSQL & " GROUP BY b.nrcpf, dtnascimento, b.nmBeneficiario,  vlMes" & mvarMes & ", cdTipoRegistro ,  CdGrauDependencia"
            ' Every monthly block ends with UNION, including the twelfth, which therefore joins
            ' straight onto the first month-13 block.
            mvarSQL = mvarSQL & " Union"

        Next

        ' Second pass over the same twelve columns, restricted to topic 5, labelling every block
        ' nrMes 13. The outer SUM folds them into one month-13 amount, e.g. 1,000.00 in vlMes11
        ' and 500.00 in vlMes12 give a single month-13 row of 1,500.00.
        For mvarMes = 1 To 12
            'd) Da mesma forma, devem ser informadas, no mês 13, quando existirem, as retenções
            'sofridas sobre os rendimentos de retroativos para recálculo de benefício, que não ofereceram
            'meios de rastreamento para declaração em conjunto com as retenções sobre os
            'rendimentos ordinários, de forma que o resultado da aplicação da tabela progressiva seja,
            'obrigatoriamente, na declaração correspondente à competência efetiva do binômio fonte
            'pagadora/beneficiário;

            mvarSQL = mvarSQL & " SELECT b.nrcpf, b.dtnascimento, UCASE(b.nmBeneficiario) AS NMBENEFICIARIO, cdTipoRegistro, 13 as nrMes, "
            ' The column read is still vlMesN, so the DIRFACERTO check below uses the real month N
            ' although the row is labelled 13.
            mvarSQL = mvarSQL & " vlMes" & mvarMes & " as valor , b.cdGrauDependencia"
            mvarSQL = mvarSQL & " FROM DIRFVALOR" & glfAnoBase & " FF"
            mvarSQL = mvarSQL & "        inner join  BENEFICIARIO b on (b.cdMatricula = ff.cdMatricula and b.sqContrato = ff.sqcontrato and b.cdbeneficiario = ff.cdbeneficiario )"
            mvarSQL = mvarSQL & "              inner join " & NomeDatabaseGPWork & ".DBO." & glfNomeTabela & " TBL ON (TBL.CDPESSOA = FF.CDPESSOA AND TBL.cdMatricula = ff.cdMatricula"
            mvarSQL = mvarSQL & "                            AND TBL.sqContrato = ff.sqcontrato )"
            mvarSQL = mvarSQL & "  Where "
            mvarSQL = mvarSQL & "         ff.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
            mvarSQL = mvarSQL & "        AND TBL.CDDIRF = " & snpDirf("cddirf").Value
            mvarSQL = mvarSQL & "        AND ff.cdPessoa = " & snpDirf("cdPessoa").Value
            ' Topic 5 only, the complement of the first loop's filter.
            mvarSQL = mvarSQL & "        AND FF.cdTopico = 5"
            ' Unlike the first loop, there is no alternative here for inclusion 12/31/2499 with no
            ' limit, so a beneficiary passes only through the remaining date conditions.
            mvarSQL = mvarSQL & "     and ( (B.dtInclusao Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
            mvarSQL = mvarSQL & "        or (B.dtLimite Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
            mvarSQL = mvarSQL & "        or (B.dtLimite is null"
            mvarSQL = mvarSQL & "        and B.dtInclusao <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
            mvarSQL = mvarSQL & "        or (B.dtLimite >  #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#"
            mvarSQL = mvarSQL & "        and B.dtInclusao <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#) )"
            mvarSQL = mvarSQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & glfAnoBase
            mvarSQL = mvarSQL & "                        AND CDMATRICULA = TBL.cdMatricula "
            mvarSQL = mvarSQL & "                        AND SQCONTRATO = TBL.Sqcontrato "
            mvarSQL = mvarSQL & "                        AND CDtopico = FF.cdtopico"
            mvarSQL = mvarSQL & "                        AND CDsubtopico = FF.cdsubtopico "
            mvarSQL = mvarSQL & "                        AND CDBENEFICIARIO = FF.CDBENEFICIARIO "
            mvarSQL = mvarSQL & "                        AND CDMES = " & mvarMes & " )   "
            mvarSQL = mvarSQL & " GROUP BY b.nrcpf, dtnascimento, b.nmBeneficiario, vlMes" & mvarMes & ", cdTipoRegistro ,  CdGrauDependencia"
            ' The connector is left off after month 12 so that either the adjustment branch, which
            ' opens with its own UNION, or the closing ') as teste' follows directly; a trailing
            ' connector there would leave the statement unparsable.
            If mvarMes < 12 Then
                mvarSQL = mvarSQL & " Union all"
            End If
        Next

        ' With glfTemAlgumAcertoPensao set, DIRFACERTO amounts are added as extra rows. Topics
        ' other than 5 keep their own cdMes, while topic 5 goes under month 13.
        If glfTemAlgumAcertoPensao = True Then
            mvarSQL = mvarSQL & " Union "
            ' DIRFVERBATOPICO is joined to the adjustments by base year only, so DISTINCT is what
            ' keeps one row when several topic pay codes pass the beneficiary test.
            mvarSQL = mvarSQL & " SELECT distinct b.nrcpf, b.dtnascimento, UCASE(b.NMBENEFICIARIO) AS NMBENEFICIARIO, cdTipoRegistro,  cdMes as nrMes, coalesce(vlDirfAcerto,0) as valor , b.cdGrauDependencia"
            mvarSQL = mvarSQL & " FROM   DIRFACERTO FF"
            mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
            mvarSQL = mvarSQL & "                ON ( FF.dtanobase = DVT.dtanobase )"
            mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
            mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
            mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
            mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
            mvarSQL = mvarSQL & "        inner join  BENEFICIARIO b on (b.cdMatricula = ff.cdMatricula and b.sqContrato = ff.sqcontrato and b.cdBeneficiario = ff.cdBeneficiario)"
            mvarSQL = mvarSQL & " Where ff.DTanobase = " & glfAnoBase
            mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
            mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
            mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
            ' Adjustment rows are chosen by the snpDirf registration and contract rather than
            ' through the work table.
            mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
            mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
            ' Topics other than 5 are matched to the beneficiary through its cdverba or
            ' cdVerbaFerias.
            mvarSQL = mvarSQL & " AND (  DVT.cdverba = b.cdverba"
            mvarSQL = mvarSQL & "        OR DVT.cdverba = b.cdVerbaFerias )"
            mvarSQL = mvarSQL & " and  ff.cdTopico <> 5 "
            mvarSQL = mvarSQL & " Union "
            mvarSQL = mvarSQL & " SELECT distinct b.nrcpf, b.dtnascimento, UCASE(b.NMBENEFICIARIO) AS NMBENEFICIARIO, cdTipoRegistro,  13 as nrMes, coalesce(vlDirfAcerto,0) as valor , b.cdGrauDependencia"
            mvarSQL = mvarSQL & " FROM   DIRFACERTO FF"
            mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
            mvarSQL = mvarSQL & "                ON ( FF.dtanobase = DVT.dtanobase )"
            mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
            mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
            mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
            mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
            mvarSQL = mvarSQL & "        inner join  BENEFICIARIO b on (b.cdMatricula = ff.cdMatricula and b.sqContrato = ff.sqcontrato and b.cdBeneficiario = ff.cdBeneficiario)"
            mvarSQL = mvarSQL & " Where ff.DTanobase = " & glfAnoBase
            mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
            mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
            mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
            mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
            mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
            ' Topic 5 adjustments are matched only through the beneficiary's cdverba13slr.
            mvarSQL = mvarSQL & " AND  DVT.cdverba = b.cdverba13slr "
            mvarSQL = mvarSQL & " and  ff.cdTopico = 5 "
        End If


        ' Outer aggregation: all branches are summed per CPF, birth date, name, record type, month
        ' and degree. The result is ordered by CPF, birth date and month, the order the writing
        ' loop needs to detect a new beneficiary and to keep month 13 at the end of each line.
        mvarSQL = mvarSQL & "  ) as teste"
        mvarSQL = mvarSQL & " GROUP  BY  nrcpf,"
        mvarSQL = mvarSQL & "           dtnascimento,"
        mvarSQL = mvarSQL & "           cdTipoRegistro"
        mvarSQL = mvarSQL & "         ,  NMBENEFICIARIO, cdTipoRegistro, nrmes, cdGrauDependencia"
        mvarSQL = mvarSQL & " ORDER  BY nrcpf ,dtnascimento , nrmes "

        ' The negated result compared with 0 holds when supCreateRecordset reports success; on
        ' failure the Sub exits at once, writing nothing and leaving glfTemIdentificadorRTINFPA
        ' untouched.
        If (Not supCreateRecordset(mvarSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, mvarRecordset)) = 0 Then
            ' An empty first result falls back to the pay-slip data in FichaFinanceira; a
            ' non-empty one skips every fallback and goes straight to writing.
            If mvarRecordset.EOF Then
                ' Tenta Contracheque Contábil
                mvarSQL = " SELECT nrcpf, dtnascimento, NMBENEFICIARIO, cdTipoRegistro,  nrmes, sum(valor) AS valor, cdGrauDependencia FROM ("
                ' Monthly amounts are summed by the month of dtCompetencia.
                mvarSQL = mvarSQL & " SELECT b.nrcpf, b.dtnascimento, b.NMBENEFICIARIO, cdTipoRegistro, Month(dtCompetencia) as nrMes, "
                mvarSQL = mvarSQL & " SUM(coalesce(vlMensal,0)) as valor , b.cdGrauDependencia"
                mvarSQL = mvarSQL & " FROM FichaFinanceira ff"
                mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                mvarSQL = mvarSQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
                mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                ' Beneficiaries are joined by registration and contract only; the pay-code test
                ' below ties each FichaFinanceira entry to a particular beneficiary.
                mvarSQL = mvarSQL & "        inner join  BENEFICIARIO b on (b.cdMatricula = ff.cdMatricula and b.sqContrato = ff.sqcontrato)"
                ' LEFT JOIN keeps beneficiaries without pension history; for them the HBP columns
                ' are null, so only the beneficiary's own pay codes can match.
                mvarSQL = mvarSQL & "        left join HISTORICOBENEFICIARIOPENSAO HBP on (HBP.cdMatricula = ff.cdMatricula and hbp.sqContrato = ff.sqcontrato)"
                mvarSQL = mvarSQL & "  Where Year(DtCompetencia) = " & glfAnoBase
                mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
                ' Calculation types 3, 5, 6 and 7 are kept out of the monthly part; 6 and 7 are
                ' summed under month 13 in the second part, while 3 and 5 appear in neither.
                mvarSQL = mvarSQL & "        AND ff.tpCalculo not in (5, 6,7, 3)"

                ' Only entries with sqhabilitacao above 0 count, here and in every later
                ' FichaFinanceira block.
                mvarSQL = mvarSQL & "        AND ff.sqhabilitacao > 0 "
                mvarSQL = mvarSQL & "     and ( (B.dtInclusao Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "        or (B.dtLimite Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "        or (B.dtLimite is null"
                mvarSQL = mvarSQL & "        and B.dtInclusao <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "        or (B.dtLimite >  #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#"
                mvarSQL = mvarSQL & "        and B.dtInclusao <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#) )"

                ' A pay entry belongs to the beneficiary when its code equals the beneficiary's
                ' cdverba, cdVerbaFerias or cdverba13slr. It also belongs when a pension history
                ' entry valid in the base year, under the same date rules as the beneficiary, has
                ' one of its three codes equal to it.
                mvarSQL = mvarSQL & " AND  ( ( (ff.cdverba = b.cdverba"
                mvarSQL = mvarSQL & " OR ff.cdverba = b.cdVerbaFerias"
                mvarSQL = mvarSQL & " OR ff.cdverba = b.cdverba13slr )"
                mvarSQL = mvarSQL & " OR ( (HBP.DtInicio Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "   or (HBP.DtFim Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "   or (HBP.DtFim is null"
                mvarSQL = mvarSQL & "   and HBP.DtInicio <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "   or (HBP.DtFim >  #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#"
                mvarSQL = mvarSQL & "   and HBP.DtInicio <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#) )"
                mvarSQL = mvarSQL & " AND (ff.cdverba = HBP.cdverba"
                mvarSQL = mvarSQL & " OR ff.cdverba = HBP.cdVerbaFerias"
                mvarSQL = mvarSQL & " OR ff.cdverba = HBP.cdverba13slr) ) "
                mvarSQL = mvarSQL & "     )"

                ' Unlike the DIRFVALOR query, this exclusion ignores the month. Any DIRFACERTO row
                ' for the contract's topic and subtopic in the base year removes that topic from
                ' the pay-slip sum for the whole year.
                mvarSQL = mvarSQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & glfAnoBase
                mvarSQL = mvarSQL & "                        AND CDMATRICULA = " & snpDirf("cdMatricula").Value
                mvarSQL = mvarSQL & "                        AND SQCONTRATO = " & snpDirf("sqContrato").Value
                mvarSQL = mvarSQL & "                        AND CDtopico = dt.cdtopico"
                mvarSQL = mvarSQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                ' Grouping by dtcompetencia keeps one row per competence date; dates that fall in
                ' the same month are merged by the outer SUM.
                mvarSQL = mvarSQL & " GROUP BY nrcpf, dtnascimento, b.nmBeneficiario, nrmes, cdTipoRegistro , dtcompetencia, CdGrauDependencia"
                mvarSQL = mvarSQL & " Union"
                ' Second part: calculation types 6 and 7 are summed under month 13 with no topic
                ' restriction, e.g. 800.00 of type 6 in December gives a month-13 row of 800.00.
                mvarSQL = mvarSQL & " SELECT b.nrcpf, b.dtnascimento, b.NMBENEFICIARIO, cdTipoRegistro, 13 as nrMes, "
                mvarSQL = mvarSQL & " SUM(coalesce(vlMensal,0)) as valor , b.cdGrauDependencia"
                mvarSQL = mvarSQL & " FROM FichaFinanceira ff"
                mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                mvarSQL = mvarSQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
                mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                mvarSQL = mvarSQL & "        inner join  BENEFICIARIO b on (b.cdMatricula = ff.cdMatricula and b.sqContrato = ff.sqcontrato)"
                mvarSQL = mvarSQL & "        left join HISTORICOBENEFICIARIOPENSAO HBP on (HBP.cdMatricula = ff.cdMatricula and hbp.sqContrato = ff.sqcontrato)"
                mvarSQL = mvarSQL & "  Where Year(DtCompetencia) = " & glfAnoBase
                mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
                mvarSQL = mvarSQL & "        AND ff.tpCalculo in (6,7)"
                mvarSQL = mvarSQL & "        AND ff.sqhabilitacao > 0 "
                mvarSQL = mvarSQL & "     and ( (B.dtInclusao Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "        or (B.dtLimite Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "        or (B.dtLimite is null"
                mvarSQL = mvarSQL & "        and B.dtInclusao <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "        or (B.dtLimite >  #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#"
                mvarSQL = mvarSQL & "        and B.dtInclusao <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#) )"
                mvarSQL = mvarSQL & " AND ( ( (ff.cdverba = b.cdverba"
                mvarSQL = mvarSQL & " OR ff.cdverba = b.cdVerbaFerias"
                mvarSQL = mvarSQL & " OR ff.cdverba = b.cdverba13slr )"
                mvarSQL = mvarSQL & " OR ( (HBP.DtInicio Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "   or (HBP.DtFim Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "   or (HBP.DtFim is null"
                mvarSQL = mvarSQL & "   and HBP.DtInicio <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                mvarSQL = mvarSQL & "   or (HBP.DtFim >  #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#"
                mvarSQL = mvarSQL & "   and HBP.DtInicio <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#) )"
                mvarSQL = mvarSQL & " AND (ff.cdverba = HBP.cdverba"
                mvarSQL = mvarSQL & " OR ff.cdverba = HBP.cdVerbaFerias"
                mvarSQL = mvarSQL & " OR ff.cdverba = HBP.cdverba13slr) ) "
                mvarSQL = mvarSQL & "     )"

                mvarSQL = mvarSQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & glfAnoBase
                mvarSQL = mvarSQL & "                        AND CDMATRICULA = " & snpDirf("cdMatricula").Value
                mvarSQL = mvarSQL & "                        AND SQCONTRATO = " & snpDirf("sqContrato").Value
                mvarSQL = mvarSQL & "                        AND CDtopico = dt.cdtopico"
                mvarSQL = mvarSQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                mvarSQL = mvarSQL & " GROUP BY nrcpf, dtnascimento, b.nmBeneficiario, nrmes, cdTipoRegistro , dtcompetencia, CdGrauDependencia"
                ' This adjustment branch links beneficiaries without the beneficiary code, tests
                ' pay codes through DIRFVERBATOPICO, and has no topic-5 split, so every adjustment
                ' keeps its own cdMes.
                If glfTemAlgumAcertoPensao = True Then
                    mvarSQL = mvarSQL & " Union"

                    mvarSQL = mvarSQL & " SELECT b.nrcpf, b.dtnascimento, b.NMBENEFICIARIO, cdTipoRegistro,  cdMes as nrMes, coalesce(vlDirfAcerto,0) as valor , b.cdGrauDependencia"
                    mvarSQL = mvarSQL & " FROM   DIRFACERTO FF"
                    mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                    mvarSQL = mvarSQL & "                ON ( FF.dtanobase = DVT.dtanobase )"
                    mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                    mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                    mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
                    mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                    mvarSQL = mvarSQL & "        inner join  BENEFICIARIO b on (b.cdMatricula = ff.cdMatricula and b.sqContrato = ff.sqcontrato)"
                    mvarSQL = mvarSQL & "        left join HISTORICOBENEFICIARIOPENSAO HBP on (HBP.cdMatricula = b.cdMatricula and hbp.sqContrato = b.sqcontrato)"
                    mvarSQL = mvarSQL & " Where ff.DTanobase = " & glfAnoBase
                    mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                    mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                    mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                    mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                    mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
                    mvarSQL = mvarSQL & "     and ( (B.dtInclusao Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                    mvarSQL = mvarSQL & "        or (B.dtLimite Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                    mvarSQL = mvarSQL & "        or (B.dtLimite is null"
                    mvarSQL = mvarSQL & "        and B.dtInclusao <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                    mvarSQL = mvarSQL & "        or (B.dtLimite >  #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#"
                    mvarSQL = mvarSQL & "        and B.dtInclusao <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#) )"
                    mvarSQL = mvarSQL & " AND ("
                    mvarSQL = mvarSQL & "        ( (DVT.cdverba = b.cdverba"
                    mvarSQL = mvarSQL & "        OR DVT.cdverba = b.cdVerbaFerias"
                    mvarSQL = mvarSQL & "        OR DVT.cdverba = b.cdverba13slr )"
                    mvarSQL = mvarSQL & "     OR ( (HBP.DtInicio Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                    mvarSQL = mvarSQL & "        or (HBP.DtFim Between #" & Format6("01/01/" & glfAnoBase, "mm/dd/yyyy") & "# and #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                    mvarSQL = mvarSQL & "        or (HBP.DtFim is null"
                    mvarSQL = mvarSQL & "        and HBP.DtInicio <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#)"
                    mvarSQL = mvarSQL & "        or (HBP.DtFim >  #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#"
                    mvarSQL = mvarSQL & "        and HBP.DtInicio <= #" & Format6("31/12/" & glfAnoBase, "mm/dd/yyyy") & "#) )"
                    mvarSQL = mvarSQL & "        AND (dvt.cdverba = HBP.cdverba"
                    mvarSQL = mvarSQL & "        OR dvt.cdverba = HBP.cdVerbaFerias"
                    mvarSQL = mvarSQL & "        OR dvt.cdverba = HBP.cdverba13slr) ) "
                    mvarSQL = mvarSQL & "     )"

                End If

                ' Same outer sum and ordering as the first query, so the writing loop sees the
                ' same row shape whichever query answered.
                mvarSQL = mvarSQL & "  ) as teste"
                mvarSQL = mvarSQL & " GROUP  BY  nrcpf,"
                mvarSQL = mvarSQL & "           dtnascimento,"
                mvarSQL = mvarSQL & "           cdTipoRegistro"
                mvarSQL = mvarSQL & "         ,  NMBENEFICIARIO, cdTipoRegistro, nrmes, cdGrauDependencia"
                mvarSQL = mvarSQL & " ORDER  BY  nrcpf ,dtnascimento , nrmes "
                ' Same success test as before; an empty result moves on to the third attempt.
                If (Not supCreateRecordset(mvarSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, mvarRecordset)) = 0 Then
                    If mvarRecordset.EOF Then
                        ' Ainda não achou, vai passando os historicos
                        mvarSQL = " SELECT  nrcpf, dtnascimento, NMBENEFICIARIO, cdTipoRegistro,  nrmes, sum(valor) AS valor, cdGrauDependencia FROM ("
                        ' Third attempt: the same pay-slip sums, restricted to beneficiaries whose
                        ' inclusion date is 12/31/2499, with no history or date-range test; the
                        ' monthly part also drops topic 5.
                        mvarSQL = mvarSQL & " SELECT b.nrcpf, b.dtnascimento, b.NMBENEFICIARIO, cdTipoRegistro, Month(dtCompetencia) as nrMes, "
                        mvarSQL = mvarSQL & " SUM(coalesce(vlMensal,0)) as valor , b.cdGrauDependencia"
                        mvarSQL = mvarSQL & "  FROM   FICHAFINANCEIRA FF"
                        mvarSQL = mvarSQL & "        INNER JOIN BENEFICIARIO B ON ( b.cdmatricula = ff.cdmatricula and b.sqcontrato = ff.sqcontrato)"
                        mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                        mvarSQL = mvarSQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                        mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                        mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                        mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
                        mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                        mvarSQL = mvarSQL & "  Where Year(DtCompetencia) = " & glfAnoBase
                        mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                        mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                        mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                        mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                        mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
                        mvarSQL = mvarSQL & "        AND ff.sqHabilitacao > 0 "
                        ' The fixed date 31/12/2499 is formatted month-first and compared with
                        ' dtInclusao.
                        mvarSQL = mvarSQL & "        AND B.dtInclusao = #" & Format6("31/12/2499", "MM/DD/YYYY") & "#"
                        mvarSQL = mvarSQL & "        AND dt.cdtopico <> 5"
                        ' Calculation types are split as in the second attempt: types 3, 5, 6 and
                        ' 7 are kept out of the months, and types 6 and 7 go to month 13.
                        mvarSQL = mvarSQL & "        AND ff.tpCalculo not in (5, 6,7,3)"
                        mvarSQL = mvarSQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & glfAnoBase
                        mvarSQL = mvarSQL & "                        AND CDMATRICULA = " & snpDirf("cdMatricula").Value
                        mvarSQL = mvarSQL & "                        AND SQCONTRATO = " & snpDirf("sqContrato").Value
                        mvarSQL = mvarSQL & "                        AND CDtopico = dt.cdtopico"
                        mvarSQL = mvarSQL & "                        AND CDsubtopico = dt.cdsubtopico  ) "
                        mvarSQL = mvarSQL & " GROUP BY nrcpf, dtnascimento, b.nmBeneficiario, nrmes, cdTipoRegistro , dtcompetencia, CdGrauDependencia"
                        mvarSQL = mvarSQL & " Union"
                        mvarSQL = mvarSQL & " SELECT b.nrcpf, b.dtnascimento, b.NMBENEFICIARIO, cdTipoRegistro, 13 as nrMes, "
                        mvarSQL = mvarSQL & " SUM(coalesce(vlMensal,0)) as valor , b.cdGrauDependencia"
                        mvarSQL = mvarSQL & "  FROM   FICHAFINANCEIRA FF"
                        mvarSQL = mvarSQL & "        INNER JOIN BENEFICIARIO B ON ( b.cdmatricula = ff.cdmatricula and b.sqcontrato = ff.sqcontrato)"
                        mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                        mvarSQL = mvarSQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                        mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                        mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                        mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
                        mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                        mvarSQL = mvarSQL & "  Where Year(DtCompetencia) = " & glfAnoBase
                        mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                        mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                        mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                        mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                        mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
                        mvarSQL = mvarSQL & "        AND ff.tpCalculo in (6,7)"
                        mvarSQL = mvarSQL & "        AND ff.sqHabilitacao > 0 "
                        mvarSQL = mvarSQL & "        AND B.dtInclusao = #" & Format6("31/12/2499", "MM/DD/YYYY") & "#"
                        mvarSQL = mvarSQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & glfAnoBase
                        mvarSQL = mvarSQL & "                        AND CDMATRICULA = " & snpDirf("cdMatricula").Value
                        mvarSQL = mvarSQL & "                        AND SQCONTRATO = " & snpDirf("sqContrato").Value
                        mvarSQL = mvarSQL & "                        AND CDtopico = dt.cdtopico"
                        mvarSQL = mvarSQL & "                        AND CDsubtopico = dt.cdsubtopico    )"
                        mvarSQL = mvarSQL & " GROUP BY nrcpf, dtnascimento, b.nmBeneficiario, nrmes, cdTipoRegistro , dtcompetencia, CdGrauDependencia"
                        If glfTemAlgumAcertoPensao = True Then
                            mvarSQL = mvarSQL & " Union"
                            ' Here DIRFTOPICO is joined directly on the adjustment's own topic and
                            ' subtopic with no pay-code test, and each adjustment keeps cdMes as
                            ' its month.
                            mvarSQL = mvarSQL & " SELECT nrcpf, dtnascimento, NMBENEFICIARIO, cdTipoRegistro,  cdMes as nrMes, coalesce(vlDirfAcerto,0) as valor , cdGrauDependencia"
                            mvarSQL = mvarSQL & " FROM   DIRFACERTO FF"
                            mvarSQL = mvarSQL & "        INNER JOIN BENEFICIARIO B ON (B.CDMATRICULA = FF.CDMATRICULA AND B.SQCONTRATO = FF.SQCONTRATO and b.cdbeneficiario = ff.cdbeneficiario )"
                            mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                            mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = ff.dtAnoBase"
                            mvarSQL = mvarSQL & "                     AND DT.cdTopico = ff.cdTopico"
                            mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = ff.cdSubTopico )"
                            mvarSQL = mvarSQL & " Where ff.DTanobase = " & glfAnoBase
                            mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                            mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                            mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                            mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                            mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value

                        End If

                        mvarSQL = mvarSQL & " ) as teste"
                        mvarSQL = mvarSQL & " GROUP  BY  nrcpf,"
                        mvarSQL = mvarSQL & "           dtnascimento,"
                        mvarSQL = mvarSQL & "           cdTipoRegistro"
                        mvarSQL = mvarSQL & "         ,  NMBENEFICIARIO, cdTipoRegistro, nrmes,  cdGrauDependencia"
                        mvarSQL = mvarSQL & " ORDER  BY  nrcpf ,dtnascimento , nrmes "
                        ' Same success test; an empty result moves on to the fourth attempt.
                        If (Not supCreateRecordset(mvarSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, mvarRecordset)) = 0 Then
                            If mvarRecordset.EOF Then
                                mvarSQL = " SELECT  nrcpf, dtnascimento, NMBENEFICIARIO, cdTipoRegistro,  nrmes, sum(valor) AS valor, cdGrauDependencia FROM ("
                                ' Fourth attempt: no BENEFICIARIO join. The contract's pay-slip
                                ' amounts are summed per record type and month under placeholder
                                ' columns (CPF 0, birth date 0, empty name, degree 0), so all of
                                ' them form one group with no beneficiary data.
                                mvarSQL = mvarSQL & "  SELECT  0 as nrcpf, 0 as dtnascimento, '' as NMBENEFICIARIO, cdTipoRegistro, Month(dtCompetencia) as nrMes, sum(coalesce(vlMensal,0)) as valor , 0 as cdGrauDependencia"
                                mvarSQL = mvarSQL & "  FROM   FICHAFINANCEIRA FF"
                                mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                                mvarSQL = mvarSQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                                mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                                mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                                mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
                                mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                                mvarSQL = mvarSQL & "  Where Year(DtCompetencia) = " & glfAnoBase
                                mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                                mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                                mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                                mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                                mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
                                mvarSQL = mvarSQL & "        AND ff.sqhabilitacao > 0 "
                                mvarSQL = mvarSQL & "        AND ff.tpCalculo not in (5, 6,7,3)"
                                mvarSQL = mvarSQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & glfAnoBase
                                mvarSQL = mvarSQL & "                        AND CDMATRICULA = " & snpDirf("cdMatricula").Value
                                mvarSQL = mvarSQL & "                        AND SQCONTRATO = " & snpDirf("sqContrato").Value
                                mvarSQL = mvarSQL & "                        AND CDtopico = dt.cdtopico"
                                mvarSQL = mvarSQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                                ' Groups by record type and month of dtCompetencia, e.g. three
                                ' entries of 100.00 dated in March give one row with nrMes 3 and
                                ' valor 300.00.
                                mvarSQL = mvarSQL & " GROUP BY cdTipoRegistro, Month (dtCompetencia) "
                                mvarSQL = mvarSQL & " Union"
                                mvarSQL = mvarSQL & "  SELECT  0 as nrcpf, 0 as dtnascimento, '' as NMBENEFICIARIO, cdTipoRegistro, 13 as nrMes, sum(coalesce(vlMensal,0)) as valor , 0 as cdGrauDependencia "
                                mvarSQL = mvarSQL & "  FROM   FICHAFINANCEIRA FF"
                                mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                                mvarSQL = mvarSQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                                mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                                mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                                mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
                                mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                                mvarSQL = mvarSQL & "  Where Year(DtCompetencia) = " & glfAnoBase
                                mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                                mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                                mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                                mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                                mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
                                mvarSQL = mvarSQL & "        AND ff.tpCalculo in (6,7)"
                                mvarSQL = mvarSQL & "        AND ff.sqhabilitacao > 0 "
                                mvarSQL = mvarSQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & glfAnoBase
                                mvarSQL = mvarSQL & "                        AND CDMATRICULA = " & snpDirf("cdMatricula").Value
                                mvarSQL = mvarSQL & "                        AND SQCONTRATO = " & snpDirf("sqContrato").Value
                                mvarSQL = mvarSQL & "                        AND CDtopico = dt.cdtopico"
                                mvarSQL = mvarSQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                                mvarSQL = mvarSQL & " GROUP BY cdTipoRegistro, Month (dtCompetencia)   "
                                If glfTemAlgumAcertoPensao = True Then
                                    mvarSQL = mvarSQL & " Union"
                                    ' The adjustment rows here still join BENEFICIARIO by
                                    ' beneficiary code, so they carry the real CPF, birth date,
                                    ' name and degree instead of the placeholders.
                                    mvarSQL = mvarSQL & " SELECT B.nrcpf, B.dtnascimento, b.NMBENEFICIARIO, cdTipoRegistro,  cdMes as nrMes, coalesce(vlDirfAcerto,0) as valor , b.cdGrauDependencia "
                                    mvarSQL = mvarSQL & " FROM   DIRFACERTO FF"
                                    mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                                    mvarSQL = mvarSQL & "                ON ( FF.dtanobase = DVT.dtanobase )"
                                    mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                                    mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                                    mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
                                    mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                                    mvarSQL = mvarSQL & "        inner join BENEFICIARIO B on (B.CdBeneficiario = FF.cdBeneficiario"
                                    mvarSQL = mvarSQL & "                     and b.CdMatricula = ff.cdMatricula and b.SqContrato = ff.sqContrato )"
                                    mvarSQL = mvarSQL & " Where ff.DTanobase = " & glfAnoBase
                                    mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                                    mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                                    mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                                    mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                                    mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
                                End If

                                mvarSQL = mvarSQL & " ) as teste"
                                mvarSQL = mvarSQL & " GROUP  BY   nrcpf , dtnascimento, NMBENEFICIARIO, cdTipoRegistro, nrmes,   cdGrauDependencia"
                                mvarSQL = mvarSQL & " ORDER  BY   nrcpf ,dtnascimento , nrmes     "
                                ' Same success test; an empty result leads to the fifth and last
                                ' attempt.
                                If (Not supCreateRecordset(mvarSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, mvarRecordset)) = 0 Then
                                    If mvarRecordset.EOF Then
                                        ' From here on no header lines are written, and the loop
                                        ' starts a new value line whenever the amount changes.
                                        mvarF = False

                                        mvarSQL = " SELECT  * FROM ("
                                        ' Fifth attempt: the same placeholder sums, with
                                        ' NMBENEFICIARIO set to 0. The outer query is SELECT *
                                        ' grouped by every column, valor included, so identical
                                        ' rows collapse into one instead of being added.
                                        mvarSQL = mvarSQL & "  SELECT  0 as nrcpf, 0 as dtnascimento, 0 as NMBENEFICIARIO, cdTipoRegistro, Month(dtCompetencia) as nrMes, sum(coalesce(vlMensal,0)) as valor , 0 as cdGrauDependencia"
                                        mvarSQL = mvarSQL & "  FROM   FICHAFINANCEIRA FF"
                                        mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                                        mvarSQL = mvarSQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                                        mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                                        mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                                        mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
                                        mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                                        mvarSQL = mvarSQL & "  Where Year(DtCompetencia) = " & glfAnoBase
                                        mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                                        mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                                        mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                                        mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                                        mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
                                        mvarSQL = mvarSQL & "        AND ff.sqHabilitacao > 0 "
                                        mvarSQL = mvarSQL & "        AND ff.tpCalculo not in (5, 6,7,3)"
                                        mvarSQL = mvarSQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & glfAnoBase

                                        mvarSQL = mvarSQL & "                        AND CDMATRICULA = " & snpDirf("cdMatricula").Value
                                        mvarSQL = mvarSQL & "                        AND SQCONTRATO = " & snpDirf("sqContrato").Value
                                        mvarSQL = mvarSQL & "                        AND CDtopico = dt.cdtopico"
                                        mvarSQL = mvarSQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                                        ' Grouping by dtcompetencia keeps one row per competence
                                        ' date, so two dates in the same month with different
                                        ' amounts stay as two rows with the same nrMes.
                                        mvarSQL = mvarSQL & " GROUP BY nrmes, cdTipoRegistro , dtcompetencia"
                                        mvarSQL = mvarSQL & " Union"
                                        mvarSQL = mvarSQL & "  SELECT  0 as nrcpf, 0 as dtnascimento, 0 as NMBENEFICIARIO, cdTipoRegistro, 13 as nrMes, sum(coalesce(vlMensal,0)) as valor , 0 as cdGrauDependencia "
                                        mvarSQL = mvarSQL & "  FROM   FICHAFINANCEIRA FF"
                                        mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                                        mvarSQL = mvarSQL & "                ON ( FF.CDVERBA = DVT.CDVERBA )"
                                        mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                                        mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                                        mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
                                        mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                                        mvarSQL = mvarSQL & "  Where Year(DtCompetencia) = " & glfAnoBase
                                        mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                                        mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                                        mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                                        mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                                        mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
                                        mvarSQL = mvarSQL & "        AND ff.sqHabilitacao > 0 "
                                        mvarSQL = mvarSQL & "        AND ff.tpCalculo in (6,7)"
                                        mvarSQL = mvarSQL & "        AND NOT EXISTS (SELECT TOP 1 * FROM DIRFACERTO WHERE DTANOBASE = " & glfAnoBase
                                        mvarSQL = mvarSQL & "                        AND CDMATRICULA = " & snpDirf("cdMatricula").Value
                                        mvarSQL = mvarSQL & "                        AND SQCONTRATO = " & snpDirf("sqContrato").Value
                                        mvarSQL = mvarSQL & "                        AND CDtopico = dt.cdtopico"
                                        mvarSQL = mvarSQL & "                        AND CDsubtopico = dt.cdsubtopico )   "
                                        mvarSQL = mvarSQL & " GROUP BY nrmes, cdTipoRegistro , dtcompetencia"
                                        ' Flag-controlled adjustments with placeholder columns and
                                        ' no BENEFICIARIO join, restricted only by year, record
                                        ' type, INIRRF and contract.
                                        If glfTemAlgumAcertoPensao Then
                                            mvarSQL = mvarSQL & " Union"
                                            mvarSQL = mvarSQL & " SELECT 0 as nrcpf, 0 as dtnascimento, 0 as NMBENEFICIARIO, cdTipoRegistro,  cdMes as nrMes, coalesce(vlDirfAcerto,0) as valor , 0 as cdGrauDependencia "
                                            mvarSQL = mvarSQL & " FROM   DIRFACERTO FF"
                                            mvarSQL = mvarSQL & "        INNER JOIN DIRFVERBATOPICO DVT"
                                            mvarSQL = mvarSQL & "                ON ( FF.dtanobase = DVT.dtanobase )"
                                            mvarSQL = mvarSQL & "        INNER JOIN DIRFTOPICO DT"
                                            mvarSQL = mvarSQL & "                ON ( DT.dtAnoBase = DVT.dtAnoBase"
                                            mvarSQL = mvarSQL & "                     AND DT.cdTopico = DVT.cdTopico"
                                            mvarSQL = mvarSQL & "                     AND DT.cdSubTopico = DVT.cdSubTopico )"
                                            mvarSQL = mvarSQL & " Where ff.DTanobase = " & glfAnoBase
                                            mvarSQL = mvarSQL & "        AND DT.cdTipoRegistro IN ( 'RTPA', 'ESPA' )"
                                            mvarSQL = mvarSQL & "        AND DT.dtAnoBase = " & glfAnoBase
                                            mvarSQL = mvarSQL & "        AND INIRRF = 'S'"
                                            mvarSQL = mvarSQL & "        AND ff.CDMATRICULA = " & snpDirf("cdMatricula").Value
                                            mvarSQL = mvarSQL & "        AND ff.SQCONTRATO = " & snpDirf("sqContrato").Value
                                        End If

                                        mvarSQL = mvarSQL & " ) as teste"
                                        mvarSQL = mvarSQL & " GROUP  BY   nrcpf , dtnascimento, NMBENEFICIARIO, cdTipoRegistro, nrmes, valor,  cdGrauDependencia"
                                        mvarSQL = mvarSQL & " ORDER  BY   nrcpf ,dtnascimento , nrmes "

                                        ' A failure here exits. An empty result continues to the
                                        ' writing loop, which stops at its EOF check with nothing
                                        ' written.
                                        If (Not supCreateRecordset(mvarSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, mvarRecordset)) <> 0 Then
                                            Exit Sub
                                        End If

                                    End If
                                Else
                                    Exit Sub
                                End If
                            End If
                        Else
                            Exit Sub
                        End If
                    End If
                Else
                    Exit Sub
                End If
            End If
        Else
            Exit Sub
        End If

        ' Initial loop state: no open beneficiary (CPF 0), no month written (0) and no last amount
        ' (0); the birth date starts at a fixed value so the first comparison has a date to test.
        mvarDtNasc = "01/01/1900"

        mvarPrimeirMes = 0
        mvarValor = 0
        mvarUltimoValor = 0
        ' An empty result ends the Sub before anything is written, before
        ' glfTemIdentificadorRTINFPA is set and before the glfSelecaoBPFDEC insert.
        If mvarRecordset.EOF Then
            Exit Sub
        End If
        ' Each row appends one amount to glfLinhaBordero. A line goes to file 1 when the
        ' beneficiary changes, when the amount changes for fifth-query rows, or once after the
        ' loop.
        While Not mvarRecordset.EOF

            ' A new beneficiary starts when the row's CPF differs from the held one. It also
            ' starts when both CPFs are 0 and the birth dates, formatted the same way on both
            ' sides, differ.
            If mvarValor <> mvarRecordset("nrCPF").Value & "" _
                    Or (mvarDtNasc <> "" And Val(mvarValor) = mvarRecordset("nrCPF").Value And Val(mvarValor) = 0 And Format6(mvarRecordset("DtNascimento").Value, "YYYYDDMM") <> Format6(mvarDtNasc, "YYYYDDMM")) Then

                ' Closes the previous beneficiary's line; nothing is flushed while the held CPF is
                ' 0, which is the state at the first row. If this row's month is more than 1 past
                ' the last month written, filler for that difference is appended; otherwise filler
                ' for 13 minus the last month is appended.
                If mvarValor <> 0 And mvarRecordset("nrMes").Value - mvarPrimeirMes > 1 Then

                    ' A last month of 0 is treated as 1 before the filler count is taken.
                    If mvarPrimeirMes = 0 Then
                        mvarPrimeirMes = 1
                    End If
                    ' funCompletaIdentificadorValores receives the count of month positions to
                    ' fill; its trimmed result is appended only when it is not blank.
                    mvarIdentificador = funCompletaIdentificadorValores(Val(mvarRecordset("nrMes").Value - mvarPrimeirMes))

                    If Trim(mvarIdentificador) > "" Then
                        glfLinhaBordero = glfLinhaBordero & Trim(mvarIdentificador)
                    End If
                    ' FilePrintLine6 writes to file number 1, which must already be open when this
                    ' Sub runs.
                    FilePrintLine6(1, glfLinhaBordero)

                ElseIf mvarValor <> 0 Then

                    ' E.g. a line whose last amount was month 10 gets filler for 3, and one that
                    ' ended in month 13 gets filler for 0.
                    mvarIdentificador = funCompletaIdentificadorValores(13 - mvarPrimeirMes)
                    If Trim(mvarIdentificador) > "" Then
                        glfLinhaBordero = glfLinhaBordero & Trim(mvarIdentificador)
                    End If
                    FilePrintLine6(1, glfLinhaBordero)

                End If

                ' From here the held CPF and birth date belong to the new beneficiary, while
                ' mvarPrimeirMes still holds the previous beneficiary's last month until the
                ' value-line logic below adjusts it.
                mvarValor = mvarRecordset("nrCPF").Value
                mvarDtNasc = mvarRecordset("DtNascimento").Value

                ' A header is written only for results of the first four queries. It is skipped
                ' for a row with CPF 0, an empty name and a birth date that IsDate6 rejects, the
                ' shape of the fourth query's placeholder rows.
                If mvarF AndAlso Not (Not IsDate6(mvarRecordset("DtNascimento").Value) And mvarValor = 0 And mvarRecordset("nmBeneficiario").Value = "") Then 'Se tiver achado no primeiro select

                    ' Header layout: parIdentificadorRegistro|CPF|birth date as
                    ' YYYYMMDD|name|degree code|.
                    glfLinhaBordero = parIdentificadorRegistro

                    glfLinhaBordero = glfLinhaBordero & "|"
                    ' The CPF is written when DateDiff6 in years, from the birth date to 31
                    ' December of the year in mskdtAnoBase, is at least 18, or when the CPF is not
                    ' zero. A zero CPF for a younger beneficiary leaves the field empty, giving
                    ' two adjacent pipes. This base year comes from the mskdtAnoBase control, not
                    ' from glfAnoBase.
                    If DateDiff6("yyyy", Format6(mvarRecordset("DtNascimento").Value, "DD/MM/YYYY"), Format6(Format6("31/12/" & Val(CType(mskdtAnoBase, SUControls.ISUControl).Text), "DD/MM/YYYY"), "DD/MM/YYYY")) >= 18 Or Format6(mvarValor, "00000000000") <> "00000000000" Then
                        ' Format6 pads to 11 digits, e.g. CPF 1234567890 is written as
                        ' 01234567890.
                        glfLinhaBordero = glfLinhaBordero & Format6(mvarValor, "00000000000")
                    End If
                    glfLinhaBordero = glfLinhaBordero & "|"
                    glfLinhaBordero = glfLinhaBordero & Format6(mvarRecordset("DtNascimento").Value, "YYYYMMDD")
                    glfLinhaBordero = glfLinhaBordero & "|"
                    ' The name goes through funTiraAcentuacao, then LimpaDados with 1 and Trim,
                    ' all held in glbItemSelect, and TrocaCaracteres(".", " ") is called while it
                    ' sits there.
                    glbItemSelect = CStr(mvarRecordset("nmBeneficiario").Value)
                    glbItemSelect = CStr(funTiraAcentuacao(glbItemSelect))
                    glbItemSelect = Trim(LimpaDados(glbItemSelect, 1))
                    TrocaCaracteres(".", " ")

                    ' At most 60 characters of the trimmed name are written; a shorter name is
                    ' written whole.
                    glfLinhaBordero = glfLinhaBordero & Strings.Left(Trim(glbItemSelect), 60)

                    glfLinhaBordero = glfLinhaBordero & "|"
                    ' Dependency degree 11 is written as 03, 21 or 22 as 04, 31 as 08, and any
                    ' other value as 10, always two digits.
                    Select Case mvarRecordset("cdGrauDependencia").Value
                        Case 11
                            glfLinhaBordero = glfLinhaBordero & Format6(3, "00")
                        Case 21, 22
                            glfLinhaBordero = glfLinhaBordero & Format6(4, "00")
                        Case 31
                            glfLinhaBordero = glfLinhaBordero & Format6(8, "00")
                        Case Else
                            glfLinhaBordero = glfLinhaBordero & Format6(10, "00")
                    End Select
                    glfLinhaBordero = glfLinhaBordero & "|"
                    FilePrintLine6(1, glfLinhaBordero)

                End If
                ' The value line starts with the record type of the beneficiary's first row; later
                ' rows of the same beneficiary append to this line even when their cdTipoRegistro
                ' differs.
                glfLinhaBordero = mvarRecordset("cdTipoRegistro").Value

                glfLinhaBordero = glfLinhaBordero & "|"
                'Cada meses
                If mvarRecordset("nrMes").Value - mvarPrimeirMes > 1 Then

                    If mvarPrimeirMes = 0 Then
                        mvarPrimeirMes = 1
                    End If

                    mvarIdentificador = funCompletaIdentificadorValores(Val(mvarRecordset("nrMes").Value - mvarPrimeirMes))

                    If Trim(mvarIdentificador) > "" Then
                        glfLinhaBordero = glfLinhaBordero & Trim(mvarIdentificador)
                    End If

                ElseIf mvarValor <> 0 And mvarRecordset("nrMes").Value - mvarPrimeirMes < 1 Then

                    ' Taken only for a nonzero CPF whose first month does not pass the previous
                    ' line's last month. E.g. the previous line ended at 13 and this one starts at
                    ' 4: 4 - 13 < 1, so the base resets to 1 and filler for 3 is appended; a start
                    ' at month 1 gives filler for 0.
                    If mvarPrimeirMes >= mvarRecordset("nrMes").Value Then
                        mvarPrimeirMes = 1
                    End If

                    mvarIdentificador = funCompletaIdentificadorValores(Val(mvarRecordset("nrMes").Value - mvarPrimeirMes))

                    If Trim(mvarIdentificador) > "" Then
                        glfLinhaBordero = glfLinhaBordero & Trim(mvarIdentificador)
                    End If

                End If

            End If

            ' Only for fifth-query rows: when the amount differs from a previous nonzero amount,
            ' the line is closed with filler for 13 minus the last month, printed, and reopened
            ' with this row's record type. E.g. 100.00 in months 1 and 2, then 150.00 in month 3,
            ' closes the first line with filler for 11.
            If Not mvarF AndAlso (mvarUltimoValor <> mvarRecordset("Valor").Value And mvarUltimoValor > 0) Then
                'Cada meses
                mvarIdentificador = funCompletaIdentificadorValores(13 - mvarPrimeirMes)

                If Trim(mvarIdentificador) > "" Then
                    glfLinhaBordero = glfLinhaBordero & Trim(mvarIdentificador)
                End If
                FilePrintLine6(1, glfLinhaBordero)

                glfLinhaBordero = mvarRecordset("cdTipoRegistro").Value
                glfLinhaBordero = glfLinhaBordero & "|"
            End If

            ' Amounts are written in cents as a whole number with at least three digits, e.g.
            ' 1234.56 becomes 123456 and 0.05 becomes 005; CLng rounds any fraction of a cent to
            ' the nearest whole, halves to even.
            glfLinhaBordero = glfLinhaBordero & CLng(mvarRecordset("Valor").Value * 100).ToString("000")
            ' The month just written becomes the base for the next filler count.
            mvarPrimeirMes = mvarRecordset("nrMes").Value
            ' Stored as a whole number, e.g. 150.75 is held as 151.
            mvarUltimoValor = mvarRecordset("Valor").Value

            glfLinhaBordero = glfLinhaBordero & "|"
            ' Every amount is followed by a pipe, so each value line ends with one.
            mvarRecordset.MoveNext()
        End While

        'Cada meses
        mvarIdentificador = funCompletaIdentificadorValores(13 - mvarPrimeirMes)

        ' After the loop the open line is completed with filler for 13 minus the last month
        ' written and then printed; a line that ended at month 13 gets filler for 0.
        If Trim(mvarIdentificador) > "" Then
            glfLinhaBordero = glfLinhaBordero & Trim(mvarIdentificador)
        End If
        FilePrintLine6(1, glfLinhaBordero)

        ' Reached only when the result had rows, after the last line has been written.
        glfTemIdentificadorRTINFPA = True
        ' A new glfSelecaoBPFDEC row is added, and its dsLinha receives glfUltimoBPFDEC rather
        ' than any of the lines written here.
        glfSelecaoBPFDEC.Insert()

        glfSelecaoBPFDEC.FieldByName("dsLinha").AsString = glfUltimoBPFDEC

    End Sub

End Class
