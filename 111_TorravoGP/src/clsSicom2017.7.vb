' Builds the select list of a query that yields one row of record type 10 for each employee
' contract and payroll calculation type. RetornaSQLCampos joins literal SQL with values from its
' parameters, the selection's dtAte and glbDtRef, and reads the country table once to pick the
' foreign-document test. For calculation type 9 it takes the rest of the list from
' RetornaSQLCampos_TipoCalculo9 instead of building its own. For the other types it adds weekly
' hours, from fichafinanceira or the schedule tables, and correlated subqueries that sum
' fichafinanceira amounts by remuneration and discount code. The text refers to aliases
' Funcionario, P, C, L, TCMGC, ff and TC, so the statement it opens must define them.
Partial Friend Class clsSicom2017
    Implements ISicomGera

    ''' <summary>
    ''' Returns SQL text only and runs no payroll query itself. ParTpCalculo drives most branches: 9
    ''' hands off after the tpCalculo column, 5 and 10 change how weekly hours are found, and 1
    ''' widens every amount subquery to tpcalculo 1, 2, 3 and 10. parlocData must be a date string
    ''' that Format6 and DateAdd6 accept, because it is formatted into month-first literals and into
    ''' month and year numbers. parLOCTABELAFICHA is only passed on to the type 9 builder.
    ''' </summary>
    Private Function RetornaSQLCampos(ByVal ParTpCalculo As Short, ByVal parKEmp As Short, ByVal parlocData As String, ByVal parLOCTABELAFICHA As String, ByVal dadosSelecaoFuncionario As Seleciona) As String

        Dim stSQL As String = ""
        ' Stays zero until the country lookup below sets it to 105 or 1. It is only read after
        ' that lookup, so every path that uses it sees one of those two values.
        Dim iCodPais As Short = 0
        Dim RetornoSQlcampos As String = ""
        stSQL = ""
        ' The company code and the constant 10 are written as literals, so every row carries them
        ' whatever the tables hold. parKEmp is a Short, so its digits go in unquoted.
        stSQL = " Select " & parKEmp & " as cdEmpresa,  10 as tipoRegistro, "
        stSQL = stSQL & " Funcionario.cdMatricula , Funcionario.sqcontrato,"
        stSQL = stSQL & " Funcionario.dtRescisao as datExclusão, "
        stSQL = stSQL & " Funcionario.dtAdmissao as datEfetExercicio,"
        stSQL = stSQL & " Funcionario.CdDesligamento,"
        ' A row whose inSituacaoFuncional is 3 reports its admission date here. Otherwise a
        ' retired person (InAposentado 'S') whose retirement date is on or before the selection's
        ' end date reports that retirement date, and anyone else gets NULL. The same tests, in the
        ' same order, choose indSituacaoServidorPensionista below, so a change to one CASE must
        ' also be made to the other.
        stSQL = stSQL & " CASE WHEN Funcionario.inSituacaoFuncional = 3 THEN Funcionario.dtAdmissao "
        stSQL = stSQL & " ELSE CASE WHEN Funcionario.InAposentado = 'S' "
        ' dtAte is converted with CDate6 and written between # signs in month/day/year order. The
        ' whole query text uses this date literal form, including the second copy in
        ' indSituacaoServidorPensionista.
        stSQL = stSQL & "      AND Funcionario.DtAposentadoria <= #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"
        stSQL = stSQL & "      THEN Funcionario.DtAposentadoria"
        stSQL = stSQL & "      ELSE NULL END"
        stSQL = stSQL & " END    AS datConcessaoAposentadoriaPensao,"
        stSQL = stSQL & " Funcionario.cdCI,"
        stSQL = stSQL & " Funcionario.inContribuiINSS,"
        stSQL = stSQL & " Funcionario.dtFimContrato,"
        stSQL = stSQL & " Funcionario.dtCalcRescisao,"
        ' Maps the same three cases as datConcessaoAposentadoriaPensao to a letter: situation 3
        ' gives 'P', retired by dtAte gives 'I', and everyone else gets 'A'. Example: a retired
        ' person whose DtAposentadoria falls after dtAte is still 'A' and has a NULL concession
        ' date.
        stSQL = stSQL & " CASE WHEN Funcionario.inSituacaoFuncional = 3 THEN 'P' "
        stSQL = stSQL & " ELSE CASE WHEN Funcionario.InAposentado = 'S' "
        stSQL = stSQL & " AND Funcionario.DtAposentadoria <= #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"
        stSQL = stSQL & " THEN 'I' "
        stSQL = stSQL & " ELSE 'A' END  END AS indSituacaoServidorPensionista, "
        stSQL = stSQL & " Funcionario.cdFuncaoCargo,"
        stSQL = stSQL & " Funcionario.indAdmissao,"
        stSQL = stSQL & " Funcionario.nrProcessoJudicialAdmissao,"
        stSQL = stSQL & " P.TpSexo as indSexo,"
        stSQL = stSQL & " Funcionario.cdCargo AS cdCargo,"
        stSQL = stSQL & " C.dsCargo AS dscCargo,"
        stSQL = stSQL & " TCMGC.CD_SIGLA_TCMG AS CD_SIGLA_TCMG,"
        stSQL = stSQL & " TCMGC.TP_REQ_TCMG AS TP_REQ_TCMG,"
        stSQL = stSQL & " TCMGC.DS_SIGLA_TCMG AS DS_SIGLA_TCMG,"
        stSQL = stSQL & " L.nmLotacao as dscLotacao,"
        ' codReduzidoPessoa is one string built in SQL. It starts with the company zero-padded to
        ' four digits, then COMPLETA over cdMatricula and sqContrato, then the calculation type
        ' padded to two digits. The outer pieces are formatted in VB and wrapped in doubled
        ' quotes, so they reach the SQL as string literals joined with +. Example: parKEmp 7 and
        ' ParTpCalculo 5 give "0007" at the front and "05" at the end.
        stSQL = stSQL & """" & VBLibrary.VB6Methods.Format6(parKEmp, "0000", 0, 0) & """ + COMPLETA(Funcionario.cdMatricula, '0000000') + COMPLETA(Funcionario.sqContrato, '00') + """ & VBLibrary.VB6Methods.Format6(ParTpCalculo, "00", 0, 0) & """ as codReduzidoPessoa,"
        stSQL = stSQL & " P.dtNascimento as dataNascimento,"
        stSQL = stSQL & " P.NrCpf as numCPF,"
        'BUSCA CODIGO DO BRASIL
        Dim rdsPais As VBLibrary.DAORecordset
        ' The license check with argument 7 decides whether the Pais table is consulted at all.
        ' When the check passes and a row with cdPais 105 exists, iCodPais becomes 105. When the
        ' row is missing or the check fails, it becomes 1. The recordset is opened and closed only
        ' inside the passing branch.
        If SULibrary.modSULIB.supLeLicencaModulos(7, False) Then
            ' Only the existence of a row matters here: EOF being false means at least one Pais
            ' row has that code.
            SULibrary.modSUSQL.supConsultaSQL("select cdPais from Pais where cdPais = 105 ", 0, modComum.glbDatabaseEmpresaODBC, rdsPais)
            If rdsPais.EOF = False Then
                iCodPais = 105
            Else
                iCodPais = 1
            End If
            rdsPais.Close()
        Else
            iCodPais = 1
        End If

        ' nroDocumento uses nrIdentidadeEstrangeiro when it is non-empty and the birth-country
        ' test holds; otherwise it uses the CPF as text. The outer CAST gives both branches type
        ' VARCHAR(20). With iCodPais 105 the test is cdPaisNascimento <> 105 and > 0, so a code of
        ' 0 or 105 falls back to the CPF. With iCodPais 1 the test is cdPaisNascimento > 1, so 0
        ' and 1 fall back.
        stSQL = stSQL & " CAST(CASE WHEN P.nrIdentidadeEstrangeiro <> '' AND  P.cdPaisNascimento "
        If iCodPais = 105 Then
            stSQL = stSQL & " <> " & iCodPais & " AND P.CDPAISNASCIMENTO > 0 "
        Else
            ' The single comparison > 1 also rejects 0 and negative codes, so this form needs no
            ' separate lower bound.
            stSQL = stSQL & " >  " & iCodPais
        End If
        stSQL = stSQL & " THEN P.nrIdentidadeEstrangeiro ELSE CAST ( P.NrCpf AS VARCHAR(20)) END AS VARCHAR(20)) as nroDocumento,"
        ' tipoDocumento repeats the exact condition of nroDocumento, so 3 always goes with a
        ' foreign identity number and 1 with a CPF. Both If blocks must stay identical for the two
        ' columns to agree.
        stSQL = stSQL & " CASE WHEN P.nrIdentidadeEstrangeiro <> ''  AND  P.cdPaisNascimento "
        If iCodPais = 105 Then
            stSQL = stSQL & " <> " & iCodPais & " AND P.CDPAISNASCIMENTO > 0 "
        Else
            stSQL = stSQL & " >  " & iCodPais
        End If
        stSQL = stSQL & " THEN 3 ELSE 1 END AS tipoDocumento,"
        stSQL = stSQL & " P.nmPessoa as nome,"
        ' Writes indTipoPagamento and the numeric value that the following append names tpCalculo.
        ' Types 1, 3 and 10 share 'E', 5 gives 'D' and 9 gives 'M'. In each listed case the
        ' numeric literal equals ParTpCalculo.
        Select Case ParTpCalculo
            Case 1
                stSQL = stSQL & " 'E' as indTipoPagamento ,"
                stSQL = stSQL & " 1 "
            Case 3
                stSQL = stSQL & " 'E' as indTipoPagamento ,"
                stSQL = stSQL & " 3 "
            Case 5
                stSQL = stSQL & " 'D' as indTipoPagamento ,"
                stSQL = stSQL & " 5 "
            Case 9
                stSQL = stSQL & " 'M' as indTipoPagamento ,"
                stSQL = stSQL & " 9 "
            Case 10
                stSQL = stSQL & " 'E' as indTipoPagamento ,"
                stSQL = stSQL & " 10 "
            Case 2
            Case 4
        End Select
        ' The alias comes after the Select Case, so every listed type names its numeric literal
        ' tpCalculo with one shared piece of text.
        stSQL = stSQL & " as tpCalculo,"
        ' Type 9 stops here: everything after tpCalculo comes from RetornaSQLCampos_TipoCalculo9,
        ' so none of the hours or amount columns below are part of its rows. The other types
        ' continue in the Else branch and end by assigning the finished text.
        If ParTpCalculo = 9 Then
            RetornoSQlcampos = stSQL & RetornaSQLCampos_TipoCalculo9(ParTpCalculo, parKEmp, parlocData, parLOCTABELAFICHA)
        Else
            If ParTpCalculo = 5 Then
                ' For type 5 the weekly hours come from fichafinanceira rows of the same contract
                ' with verba 2100, competence date equal to parlocData and tpcalculo 5, 6 or 7.
                ' The value is the largest qtHorasIntegral divided by 5, or 0 through coalesce.
                ' The same subquery text appears twice, once inside EXISTS and once as the value,
                ' so both copies must change together.
                stSQL = stSQL & " CASE WHEN EXISTS(Select TOP 1 (coalesce(max(ff2.qtHorasIntegral),0) / 5) as vlrCargaHorariaSemanal from fichafinanceira ff2"
                stSQL = stSQL & "                    Where  "
                stSQL = stSQL & "                    ff2.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
                ' Types 5, 6 and 7 are read together here, while the hours for the other types
                ' look at 1, 2, 3 and 10.
                stSQL = stSQL & "                    and ff2.tpcalculo in (5,6,7)"
                stSQL = stSQL & "                    and ff2.cdmatricula = FUNCIONARIO.cdmatricula and ff2.sqcontrato = FUNCIONARIO.sqcontrato and ff2.cdverba = 2100) "
                stSQL = stSQL & " THEN"
                stSQL = stSQL & "          ( Select TOP 1 (coalesce(max(ff2.qtHorasIntegral),0) / 5) as vlrCargaHorariaSemanal from fichafinanceira ff2"
                stSQL = stSQL & "            Where  "
                stSQL = stSQL & "            ff2.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
                stSQL = stSQL & "            and ff2.tpcalculo in (5,6,7)"
                stSQL = stSQL & "            and ff2.cdmatricula = FUNCIONARIO.cdmatricula and ff2.sqcontrato = FUNCIONARIO.sqcontrato and ff2.cdverba = 2100) "
                ' The ELSE part takes hours from the schedule linked by cdEscalaTrabalho, using
                ' nrhorasdia * 30 / 5. With 8 hours a day that is 240 / 5 = 48.
                stSQL = stSQL & " ELSE"
                ' YYYYMM strings have a fixed width, so comparing them as text orders months like
                ' numbers. A competence month before the month of glbDtRef reads ESCALA_Historico
                ' for that month and year, falling back to the ESCALA row when no history row
                ' exists. The current month or a later one reads ESCALA directly.
                If VBLibrary.VB6Methods.Format6(parlocData, "YYYYMM", 0, 0) < VBLibrary.VB6Methods.Format6(glbDtRef, "YYYYMM", 0, 0) Then
                    stSQL = stSQL & " CASE WHEN EXISTS("
                    stSQL = stSQL & "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA_Historico "
                    stSQL = stSQL & "            Where  "
                    stSQL = stSQL & "            ESCALA_Historico.cdEscala = FUNCIONARIO.cdEscalaTrabalho "
                    ' nrMes and nrAno are inserted as the MM and YYYY text of parlocData. The
                    ' month keeps its leading zero, which the SQL reads as an ordinary number.
                    stSQL = stSQL & "            and ESCALA_Historico.nrMes = " & VBLibrary.VB6Methods.Format6(parlocData, "MM", 0, 0)
                    stSQL = stSQL & "            and ESCALA_Historico.nrAno = " & VBLibrary.VB6Methods.Format6(parlocData, "YYYY", 0, 0)
                    ' The double closing parenthesis ends both the history subquery and the EXISTS
                    ' call opened just before it.
                    stSQL = stSQL & "           )) "
                    stSQL = stSQL & " THEN"
                    stSQL = stSQL & "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA_Historico "
                    stSQL = stSQL & "            Where  "
                    stSQL = stSQL & "            ESCALA_Historico.cdEscala = FUNCIONARIO.cdEscalaTrabalho "
                    stSQL = stSQL & "            and ESCALA_Historico.nrMes = " & VBLibrary.VB6Methods.Format6(parlocData, "MM", 0, 0)
                    stSQL = stSQL & "            and ESCALA_Historico.nrAno = " & VBLibrary.VB6Methods.Format6(parlocData, "YYYY", 0, 0)
                    stSQL = stSQL & "            )"
                    stSQL = stSQL & " ELSE"
                    stSQL = stSQL & "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA "
                    stSQL = stSQL & "            Where  "
                    stSQL = stSQL & "            ESCALA.cdEscala = FUNCIONARIO.cdEscalaTrabalho "
                    stSQL = stSQL & "            )"
                    stSQL = stSQL & " END"
                Else
                    ' No history is consulted for the current or a later month, so this branch has
                    ' no nested CASE and is closed directly by the outer END that follows.
                    stSQL = stSQL & "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA "
                    stSQL = stSQL & "            Where  "
                    stSQL = stSQL & "            ESCALA.cdEscala = FUNCIONARIO.cdEscalaTrabalho  "
                    stSQL = stSQL & "            )"
                End If
                ' This END closes the outer CASE WHEN EXISTS over fichafinanceira, whichever
                ' schedule branch was written inside it.
                stSQL = stSQL & " END as vlrCargaHorariaSemanal,"
            Else
                ' For every type other than 5 and 9, the weekly hours come from a fichafinanceira
                ' row of the same contract with verba 2100 and tpcalculo 1, 2, 3 or 10, its
                ' qtHorasIntegral divided by 5. Unlike the type 5 branch, the value is read from
                ' the row itself rather than through max.
                stSQL = stSQL & " CASE WHEN EXISTS("
                stSQL = stSQL & "      ( Select TOP 1 (coalesce(ff2.qtHorasIntegral,0) / 5) as vlrCargaHorariaSemanal from fichafinanceira ff2"
                stSQL = stSQL & "        Where  "
                ' Type 10 filters by payment date instead of competence date. The range runs from
                ' parlocData to one day before the same day of the next month, found by adding one
                ' month and then subtracting one day. When parlocData is the first day of a month,
                ' the range covers exactly that month.
                If ParTpCalculo = 10 Then
                    stSQL = stSQL & "        FF2.DTPAGAMENTO BETWEEN #" & VBLibrary.VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
                    stSQL = stSQL & "        and #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, parlocData)), "MM/DD/YYYY", 0, 0) & "#"
                Else
                    stSQL = stSQL & "        ff2.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
                End If
                ' These hour subqueries use tpcalculo 1, 2, 3 and 10 for every type that reaches
                ' them, not only for type 1 as the amount columns do.
                stSQL = stSQL & "        and ff2.tpcalculo in (1,2,3,10) "
                stSQL = stSQL & "        and ff2.cdmatricula = FUNCIONARIO.cdmatricula and ff2.sqcontrato = FUNCIONARIO.sqcontrato and ff2.cdverba = 2100) "
                ' This parenthesis closes the EXISTS opened with CASE WHEN EXISTS(; the one before
                ' it, at the end of the verba test, closes the subquery.
                stSQL = stSQL & "        ) "
                stSQL = stSQL & " THEN"
                stSQL = stSQL & "      ( Select TOP 1 (coalesce(ff2.qtHorasIntegral,0) / 5) as vlrCargaHorariaSemanal from fichafinanceira ff2"
                stSQL = stSQL & "        Where  "
                ' Must mirror the date filter written inside EXISTS above; otherwise the test and
                ' the value would look at different rows.
                If ParTpCalculo = 10 Then
                    stSQL = stSQL & "        FF2.DTPAGAMENTO BETWEEN #" & VBLibrary.VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
                    stSQL = stSQL & "        and #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, parlocData)), "MM/DD/YYYY", 0, 0) & "#"
                Else
                    stSQL = stSQL & "        ff2.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(parlocData, "MM/DD/YYYY", 0, 0) & "#"
                End If
                stSQL = stSQL & "        and ff2.tpcalculo in (1,2,3,10) "
                stSQL = stSQL & "        and ff2.cdmatricula = FUNCIONARIO.cdmatricula and ff2.sqcontrato = FUNCIONARIO.sqcontrato and ff2.cdverba = 2100) "
                stSQL = stSQL & " ELSE"
                ' Same schedule fallback as in the type 5 branch, including the month comparison
                ' against glbDtRef, so an edit here usually needs the same edit there.
                If VBLibrary.VB6Methods.Format6(parlocData, "YYYYMM", 0, 0) < VBLibrary.VB6Methods.Format6(glbDtRef, "YYYYMM", 0, 0) Then
                    stSQL = stSQL & " CASE WHEN EXISTS("
                    stSQL = stSQL & "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA_Historico "
                    stSQL = stSQL & "            Where  "
                    stSQL = stSQL & "            ESCALA_Historico.cdEscala = FUNCIONARIO.cdEscalaTrabalho "
                    stSQL = stSQL & "            and ESCALA_Historico.nrMes = " & VBLibrary.VB6Methods.Format6(parlocData, "MM", 0, 0)
                    stSQL = stSQL & "            and ESCALA_Historico.nrAno = " & VBLibrary.VB6Methods.Format6(parlocData, "YYYY", 0, 0)
                    stSQL = stSQL & "           )) "
                    stSQL = stSQL & " THEN"
                    stSQL = stSQL & "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA_Historico "
                    stSQL = stSQL & "            Where  "
                    stSQL = stSQL & "            ESCALA_Historico.cdEscala = FUNCIONARIO.cdEscalaTrabalho "
                    stSQL = stSQL & "            and ESCALA_Historico.nrMes = " & VBLibrary.VB6Methods.Format6(parlocData, "MM", 0, 0)
                    stSQL = stSQL & "            and ESCALA_Historico.nrAno = " & VBLibrary.VB6Methods.Format6(parlocData, "YYYY", 0, 0)
                    stSQL = stSQL & "            )"
                    stSQL = stSQL & " ELSE"
                    stSQL = stSQL & "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA "
                    stSQL = stSQL & "            Where  "
                    stSQL = stSQL & "            ESCALA.cdEscala = FUNCIONARIO.cdEscalaTrabalho "
                    stSQL = stSQL & "            )"
                    stSQL = stSQL & " END"
                Else
                    stSQL = stSQL & "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA "
                    stSQL = stSQL & "            Where  "
                    stSQL = stSQL & "            ESCALA.cdEscala = FUNCIONARIO.cdEscalaTrabalho "
                    stSQL = stSQL & "            )"
                End If
                stSQL = stSQL & " END as vlrCargaHorariaSemanal,"
            End If
            ' The amount columns are correlated to the outer ff row. Each sums ff2 rows with the
            ' same competence date, cdMatricula and sqContrato, joined to a code table whose
            ' FK_TCMG_COMPETENCIA matches TC.ID. The sum is cast to DECIMAL(18,2), and coalesce
            ' turns an empty set into 0.
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            ' Gross remuneration counts every row whose code table entry has CD_TIPOREMUNERACAOTCE
            ' above 0, but rows marked INRETIFICACAO 'D' add 0. Example: 1000.00 on a 'C' row plus
            ' 200.00 on a 'D' row gives 1000.00.
            stSQL = stSQL & " sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & "     , 0) as vlrRemuneracaoBruta"
            stSQL = stSQL & " from fichafinanceira ff2"
            ' The inner join keeps only verbas listed in TCMG_VERBA_REMUNERACAO, so a verba
            ' missing from that table never reaches the gross total or any vlRem column.
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            ' Type 1 gathers ff2 rows of tpcalculo 1, 2, 3 and 10 into one total. Any other type
            ' only matches rows with the same tpcalculo as the outer ff row. This If is repeated
            ' in every amount subquery below, so a change to the grouping must be made in all of
            ' them.
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            ' Because T rows are filtered by TC.ID, the same verba can carry different codes, or
            ' none, for different TC rows.
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            ' Both sides must have sqHabilitacao above 0. When the outer row has 0, the condition
            ' is false for every ff2 row, and the column comes out as 0 through coalesce.
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE > 0   ) as vlrRemuneracaoBruta,"
            ' Deductions mirror gross remuneration through TCMG_VERBA_DESCONTO with
            ' CD_TIPODESCONTOTCE above 0. Here rows marked 'C' add 0, where gross remuneration
            ' drops rows marked 'D'.
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & " sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ", 0) as vlrDeducoes from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE > 0  ) as vlrDeducoes,"
            ' The ceiling abatement reads TCMG_VERBA_DEDUCOES_TETO_REMUN with no type-code filter,
            ' and it subtracts 'D' rows instead of ignoring them. Example: 500.00 on a 'C' row and
            ' 100.00 on a 'D' row give 400.00.
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN FF2.VLMENSAL * (-1) ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & "  , 0) as vlrAbateTeto from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DEDUCOES_TETO_REMUN T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato) as vlrAbateTeto,"
            ' Net remuneration is not derived from the columns above. It sums the rows of verba
            ' 1013 directly, with 'D' rows negated, and joins no code table. The inner alias
            ' vlLiquido is replaced by the outer alias vlrRemuneracaoLiquida.
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  SUM(CASE WHEN FF2.INRETIFICACAO = 'D' THEN FF2.VLMENSAL * (-1) ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " , 0) as vlLiquido from fichafinanceira ff2"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato and ( ff2.cdverba = 1013 "
            ' Types 10, 5, 3 and 1 also count verba 1245 in the net amount. Any other type that
            ' reaches this point counts only 1013. The parenthesis opened before 1013 closes after
            ' this optional term.
            If ParTpCalculo = 10 Or ParTpCalculo = 5 Or ParTpCalculo = 3 Or ParTpCalculo = 1 Then
                stSQL = stSQL & " or ff2.cdverba = 1245 "
            End If
            stSQL = stSQL & " )"
            stSQL = stSQL & "    ) as vlrRemuneracaoLiquida,"
            ' vlRem_01 to vlRem_18 and vlRem_99 repeat the gross subquery, each restricted to one
            ' CD_TIPOREMUNERACAOTCE value, which gives a per-code breakdown. Their sum equals
            ' vlrRemuneracaoBruta when every code above 0 in the table is one of 1 to 18 or 99. A
            ' row with any other code counts in the gross total only.
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " , 0) as vlRem_01 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia"
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 1 ) as vlRem_01,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "       sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END) "
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & "  , 0) as vlRem_02 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 2 ) as vlRem_02,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " , 0) as vlRem_03 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia"
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 3 ) as vlRem_03,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & "  , 0) as vlRem_04 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 4 ) as vlRem_04,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " , 0) as vlRem_05 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 5 ) as vlRem_05,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ", 0) as vlRem_06 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 6 ) as vlRem_06,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " , 0) as vlRem_07 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 7 ) as vlRem_07,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ", 0) as vlRem_08 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            ' From vlRem_08 on, the sqHabilitacao and contract conditions come before the
            ' competence link. The order of AND terms does not change the rows matched.
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 8 ) as vlRem_08,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " , 0) as vlRem_09 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 9 ) as vlRem_09,"
            ' Fixed values follow vlRem_09: a one-space string as Desc_Rem_09, made by doubling
            ' the quotes around Space(1), and zeros for vlrRemuneracaoDetalhada_09 and
            ' cdVerba_Outros_09. These are identical in every row.
            stSQL = stSQL & """" & Space(1) & """ as Desc_Rem_09, "
            stSQL = stSQL & " 0 as vlrRemuneracaoDetalhada_09, "
            stSQL = stSQL & " 0 as cdVerba_Outros_09,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " , 0) as vlRem_10 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 10 ) as vlRem_10,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " , 0) as vlRem_11 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 11 ) as vlRem_11,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " , 0) as vlRem_12 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 12 ) as vlRem_12,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "       sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END) "
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ", 0) as vlRem_13 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 13 ) as vlRem_13,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ", 0) as vlRem_14 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 14 ) as vlRem_14,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & "  , 0) as vlRem_15 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 15 ) as vlRem_15,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " , 0) as vlRem_16 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 16 ) as vlRem_16,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ", 0) as vlRem_17 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 17 ) as vlRem_17,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "        CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ", 0) as vlRem_18 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 18 ) as vlRem_18,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & "  , 0) as vlRem_99 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPOREMUNERACAOTCE = 99 ) as vlRem_99, "
            ' The same three fixed columns follow vlRem_99, with a one-space description and two
            ' zeros.
            stSQL = stSQL & """" & Space(1) & """ as Desc_Rem_99, "
            stSQL = stSQL & " 0 as vlrRemuneracaoDetalhada_99, "
            stSQL = stSQL & " 0 as cdVerba_Outros_99, "
            ' vlDesc_50 to vlDesc_99 break deductions down by CD_TIPODESCONTOTCE for codes 50 to
            ' 55, 59, 63 to 66, 76 and 99, using the same 'C' exclusion as vlrDeducoes. A
            ' deduction code outside this list still counts in vlrDeducoes but in none of these
            ' columns.
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ", 0) as vlDesc_50 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 50 ) as vlDesc_50,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " ,0) as vlDesc_51 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 51 ) as vlDesc_51,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ",0) as vlDesc_52 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 52 ) as vlDesc_52,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " ,0) as vlDesc_53 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 53 ) as vlDesc_53,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & "  ,0) as vlDesc_54 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 54 ) as vlDesc_54,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ",0) as vlDesc_55 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 55 ) as vlDesc_55,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ",0) as vlDesc_59 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 59 ) as vlDesc_59,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ",0) as vlDesc_63 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 63 ) as vlDesc_63,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & ",0) as vlDesc_64 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 64 ) as vlDesc_64,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & " ,0) as vlDesc_65 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 65 ) as vlDesc_65,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & "  ,0) as vlDesc_66 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 66 ) as vlDesc_66,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & "  ,0) as vlDesc_76 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 76 ) as vlDesc_76,"
            stSQL = stSQL & " ( Select coalesce("
            stSQL = stSQL & "   CAST( "
            stSQL = stSQL & "  sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
            stSQL = stSQL & "  AS   DECIMAL(18,2) ) "
            stSQL = stSQL & "  ,0) as vlDesc_99 from fichafinanceira ff2"
            stSQL = stSQL & " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
            stSQL = stSQL & " Where ff2.DtCompetencia = ff.DtCompetencia "
            If ParTpCalculo = 1 Then
                stSQL = stSQL & " and ff2.tpcalculo in (1,2,3,10) "
            Else
                stSQL = stSQL & " and ff2.tpcalculo = ff.tpcalculo"
            End If
            stSQL = stSQL & " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
            stSQL = stSQL & " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
            stSQL = stSQL & " and T.FK_TCMG_COMPETENCIA = TC.ID "
            ' vlDesc_99 is the last column and, unlike every earlier one, has no trailing comma.
            ' Adding another column after it means adding a comma first.
            stSQL = stSQL & " and T.CD_TIPODESCONTOTCE = 99 ) as vlDesc_99"
            ' Only the non-9 path assigns stSQL here. The type 9 path already assigned its
            ' combined text, so both reach the return holding a complete list.
            RetornoSQlcampos = stSQL
        End If

        ' The returned list ends at its last column and has no FROM clause. It can run only once
        ' it is joined with one that binds every alias it uses.
        Return RetornoSQlcampos
    End Function
End Class
