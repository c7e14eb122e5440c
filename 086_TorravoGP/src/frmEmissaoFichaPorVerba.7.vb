' Prints a summary of financial-record amounts for each selected verba, listed by employee
' contract and grouped by lotação level, with per-verba totals and a grand total. For each verba
' the method rewinds the employee and level-break recordsets, which it expects to be open already.
' It then queries the work table once per distinct contract and prints one line per row when
' analytic output is on. Each amount is added with a sign set by the verba's category and the
' row's retification flag. The amounts feed form-level accumulators (locTabNiveis, LocVerbasNivel,
' locTotalValor), which Analisar_Quebra_De_Nivel and ImprimeNomeLotacoes also use for level breaks
' and headers.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFORMS

Partial Public Class frmEmissaoFichaPorVerba
    Inherits frmBase

    Private Sub ImprimeVerbaFuncionarios()
        ' Holds the selected Verba rows. Its TpCategoria field, together with each row's
        ' inRetificacao, decides whether an amount is added or subtracted.
        Dim tabCat As DAORecordset

        Dim mVerbaAnterior As Short
        ' Sum of category F retification amounts that are kept apart from the verba total when
        ' chkSomarFormadorascomRetificacao is unchecked. It is printed as "Total Verbas
        ' Retificadoras".
        Dim i As Double
        Dim mCdMatricula As Integer
        Dim mSqContrato As Short
        Dim Quebramudou As Short
        ' Becomes True once the level-break recordset has to advance to reach an employee's
        ' lotação. Nothing in this method resets it, so it stays True for every later verba.
        Dim imprimiu As Boolean
        Dim tipo As String
        Dim TamPapel As Short
        Dim totLotacao, totGeral As Double
        Dim x As Short

        imprimiu = False

        tipo = "C"
        ' Report file pattern and paper settings are fixed here before the report is started. The
        ' column layout is chosen by the call that follows.
        Call supParametrosConfiguracaoRelatorio(tipo, TamPapel, "VerFu@@@.rel", -1, -1, 1)
        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
        Call supParametrosColunas(49)

        glbSQL = "Select * from Verba"
        locTemVerba = 0
        ' Builds an IN list from the selected verba codes, skipping entries whose numeric value is
        ' not positive. For example, codes 10 and 25 give " where cdVerba in (10,25) ".
        locSqlVerba = " where cdVerba in ("
        For locContador = 1 To UBound6(locVerbas, 1)
            If Val(locVerbas(locContador).campo1) > 0 Then
                locSqlVerba &= Val(locVerbas(locContador).campo1) & ","
                locTemVerba = -1
            End If
        Next locContador

        ' Drops the trailing comma left by the loop before closing the list. When no code was
        ' added, the truncated text is built but not used, because locTemVerba stays 0.
        locSqlVerba = Mid(locSqlVerba, 1, Len6(locSqlVerba) - 1) & ") "

        If locTemVerba Then
            glbSQL &= locSqlVerba
        End If

        glbSQL &= " order by cdVerba"

        ' Read-only recordset; if it cannot be opened the method returns before any report output
        ' starts.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbReadOnly, glbPlataforma, tabCat) Then Exit Sub

        ' The header is passed as "<@...@>" segments: company name, title with the selected date
        ' range, reference month, and the column caption line whose spacing matches the
        ' supMontaLinha positions below.
        If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CInt(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@><@Resumo Verbas por Funcionários (" & Me.mskDtDe.FormattedText & "-" & Me.mskDtAte.FormattedText & ")" & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Seq.  Matr/Contr Nome" & Space(26) & " Admissão   Cargo                         Data    Calc R Compl.    Valor@>", Nothing) Then

            ' Level 0 is reserved for the "Geral" total, so the array holds one slot per
            ' configured header level plus slot 0. At least two slots are kept when no levels are
            ' configured.
            If locNivelCabecalho > 0 Then
                Redim6(locTabNiveis, 0, locNivelCabecalho)
            Else
                Redim6(locTabNiveis, 0, 1)
            End If

            locTabNiveis(0).Nivel = 0
            locTabNiveis(0).cdLotacao = ""
            locTabNiveis(0).nome = "Geral"
            locTabNiveis(0).ValAtu = 0
            locTabNiveis(0).reglidos = 0

            totGeral = 0
            locSaltarDePagina = False

            ' Starts True so that the first verba printed does not trigger a form feed. After the
            ' first analytic row it is set to 0, and each later verba then starts on a new page
            ' when chkQuebrarPorVerba is checked.
            Quebramudou = -1
            For locIndiceVerbaFor = 1 To UBound6(locVerbas, 1)
                If locIndiceVerbaFor > UBound6(locVerbas, 1) Then Exit For
                ' A blank code in the last slot of locVerbas ends the loop, so the trailing empty
                ' entry is never queried.
                If locIndiceVerbaFor = UBound6(locVerbas, 1) And locVerbas(locIndiceVerbaFor).campo1 = "" Then Exit For

                ' Both recordsets are rewound for every verba, because the same employee list and
                ' level sequence are walked again for each code.
                snpControleQuebra.MoveFirst()
                Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                snpFuncionario.MoveFirst()

                ' Per-verba counters and the last-seen contract are cleared here. Because of this,
                ' duplicates and matrícula columns are tracked independently for each verba.
                LocSeq = 0
                LocRegLidos = 0
                totLotacao = 0
                i = 0
                locTabNiveis(0).nome = "Geral"
                mCdMatricula = 0
                mSqContrato = 0
                mVerbaAnterior = 0
                locCdMatricula2 = 0
                locsqContrato2 = 0
                ' -1 forces ImprimeNomeLotacoes to run before the first row of this verba.
                locImprimeCabecalho = -1

                While Not snpFuncionario.EOF


                    ' Consecutive employee rows with the same matrícula and contract are skipped,
                    ' so each contract is queried once per verba. Only adjacent repeats are
                    ' detected, because the comparison is with the last processed pair.
                    If locCdMatricula2 = snpFuncionario("cdMatricula").Value And locsqContrato2 = snpFuncionario("Sqcontrato").Value Then
                        snpFuncionario.MoveNext()
                        Continue While
                    End If

                    locCdMatricula2 = snpFuncionario("cdMatricula").Value
                    locsqContrato2 = snpFuncionario("Sqcontrato").Value


                    ' Fetches this contract's rows for the current verba from the work table.
                    ' Values are concatenated into the SQL text, not passed as parameters.
                    glbSQL = "SELECT * from " & LocTabelaWork_FIC
                    glbSQL = glbSQL & " WHERE CdVerba = " & Val(locVerbas(locIndiceVerbaFor).campo1)

                    glbSQL &= " and cdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL &= " and sqContrato = " & snpFuncionario("Sqcontrato").Value

                    ' With option "O", each selected lotação adds one condition, joined by OR
                    ' inside parentheses. For example, codes 01 and 02 without "exceto" give AND
                    ' (cdLotacao LIKE "01%" OR cdLotacao LIKE "02%").
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then

                        For x = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)

                            If x = 1 Then
                                glbSQL &= " AND ("
                            Else
                                glbSQL &= " OR "
                            End If

                            If dadosSelecaoFuncionario.inSelecionaExceto <> 0 Then
                                glbSQL &= "cdLotacao <> """ & supDuplicaAspas(Trim(dadosSelecaoFuncionario.SelecaoLotacao(x))) & "*"""
                            Else
                                glbSQL &= "cdLotacao LIKE """ & supDuplicaAspas(Trim(dadosSelecaoFuncionario.SelecaoLotacao(x))) & "%"""
                            End If

                        Next

                        glbSQL &= ")"
                    End If

                    ' When levels are configured and cdOrganograma is at most 999, rows are
                    ' further limited to the employee's own current lotação, matched exactly.
                    If locNivelCabecalho > 0 And dadosSelecaoFuncionario.cdOrganograma <= 999 Then
                        glbSQL &= " AND cdlotacao = """ & supDuplicaAspas(Trim(snpFuncionario("cdLotacao").Value)) & """"
                    End If


                    ' Sorting by competence, calculation type, habilitação and retification flag
                    ' makes a contract's lines print in date order, with retification variants
                    ' next to each other.
                    glbSQL &= " ORDER BY "

                    glbSQL &= " cdVerba,"
                    glbSQL &= " CdMatricula, SqContrato, "
                    glbSQL &= " DtCompetencia, tpCalculo, sqHabilitacao, "
                    glbSQL &= " InRetificacao "

                    ' On failure the method returns at once, so supFinalizaRelatorio and the
                    ' cleanup at its end do not run.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbReadOnly, glbPlataforma, snpFicha) Then Exit Sub

                    pnlAviso.Caption = "Aguarde Selecionando Verba " & Format6(locVerbas(locIndiceVerbaFor).campo1, "0000", 0, 0) & " na FichaFinanceira..." & Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpFuncionario("Sqcontrato").Value
                    ' Yields to the UI so that the progress caption repaints and a cancel request
                    ' can set glbRelatorioCancelado.
                    DoEvents6()

                    While Not snpFicha.EOF
                        DoEvents6()

                        If dadosSelecaoFuncionario.inAnalitico <> 0 Then
                            ' mVerbaAnterior is 0 only before the first analytic row of the
                            ' current verba. This makes the form feed and the Quebramudou update
                            ' happen once per verba, and only when the verba has rows.
                            If mVerbaAnterior = 0 Then

                                If chkQuebrarPorVerba.Value And Not Quebramudou Then
                                    supImprimeLinha(Chr6(12S), "")
                                    glbSaltouPagina = -1
                                    locSaltarDePagina = 0
                                    locImprimeCabecalho = -1

                                End If

                                mVerbaAnterior = locVerbas(locIndiceVerbaFor).campo1
                                Quebramudou = 0

                            End If
                        End If

                        ' Advances the level-break recordset until its lotação prefix, of
                        ' LocTamanhoMascara characters, matches the employee's.
                        ' Analisar_Quebra_De_Nivel is called for each level passed, and the loop
                        ' only runs when header levels exist.
                        Do While (Strings.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) <> Strings.Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara)) And locNivelCabecalho <> 0
                            snpControleQuebra.MoveNext()
                            Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                            imprimiu = True
                        Loop

                        ' Stops reading rows for this contract once the report has been cancelled.
                        If glbRelatorioCancelado Then Exit While

                        If locNivelCabecalho > 0 Then
                            ' locSaltarDePagina is a form-level flag. When it is set, a form feed
                            ' is emitted here and the lotação header is requested again.
                            If locSaltarDePagina Then
                                supImprimeLinha(Chr6(12S), "")
                                glbSaltouPagina = -1
                                locSaltarDePagina = 0
                                locImprimeCabecalho = -1
                            End If
                        End If

                        ' Prints the lotação header after any page change or when a header is
                        ' pending, then clears the pending flag.
                        If glbSaltouPagina Or locImprimeCabecalho Then
                            locImprimeCabecalho = False
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                        End If

                        LocRegLidos += 1
                        LocSeq += 1

                        If dadosSelecaoFuncionario.inAnalitico <> 0 Then
                            ' Sequence number, right-aligned in 5 columns starting at column 1.
                            supMontaLinha(locLinha, Format6(LocSeq, "00000", 0, 0), 5, "D", 1)

                            ' Matrícula, name, admission date and cargo are written only when the
                            ' contract differs from the previous row's. Later rows of the same
                            ' contract show only their per-row columns.
                            If Not (snpFicha("cdMatricula").Value = mCdMatricula And snpFicha("Sqcontrato").Value = mSqContrato) Then
                                mCdMatricula = snpFicha("cdMatricula").Value
                                mSqContrato = snpFicha("Sqcontrato").Value

                                supMontaLinha(locLinha, Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@", 0, 0) & "/" & Format6(snpFuncionario("Sqcontrato").Value, "00", 0, 0), 10, "D", 7)
                                supMontaLinha(locLinha, snpFuncionario("nmFuncionario").Value, 30, "E", 18)
                                supMontaLinha(locLinha, snpFuncionario("dtAdmissao").Value, 10, "E", 49)
                                supMontaLinha(locLinha, Format6(snpFuncionario("cdCargo").Value, "0000", 0, 0) & "-" & Mid(snpFuncionario("dsCargo").Value, 1, 25), 30, "E", 60)

                            End If

                            supMontaLinha(locLinha, Format6(snpFicha("DtCompetencia").Value, "mm/yyyy", 0, 0), 7, "E", 90)

                            ' Values above 99 are shown as hundredths. For example, tpCalculo 1
                            ' and sqHabilitacao 1203 give 12.03, and a comma decimal separator is
                            ' replaced, so the column reads "01-12.03". Values up to 99 print as
                            ' two digits, as in "01-05".
                            If snpFicha("sqHabilitacao").Value > 99 Then
                                supMontaLinha(locLinha, Format6(snpFicha("tpCalculo").Value, "00", 0, 0) & "-" & Replace(Format6(snpFicha("sqHabilitacao").Value / 100, "00.00", 0, 0), ",", "."), 8, "E", 98)
                            Else
                                supMontaLinha(locLinha, Format6(snpFicha("tpCalculo").Value, "00", 0, 0) & "-" & Format6(snpFicha("sqHabilitacao").Value, "00", 0, 0), 8, "E", 98)
                            End If

                            ' The flag is printed at column 104 only when it is not "B".
                            If snpFicha("inRetificacao").Value <> "B" Then
                                supMontaLinha(locLinha, snpFicha("inRetificacao").Value, 1, "E", 104)
                            End If

                            supMontaLinha(locLinha, snpFicha("vlComplemento").Value, 8, "E", 106)
                            ' The monthly value is rounded to two places by funFormataValor, then
                            ' formatted and right-aligned in 15 columns at column 115.
                            supMontaLinha(locLinha, Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0), 15, "D", 115)

                            supImprimeLinha(locLinha, "")

                            ' If printing this line caused a page change, the lotação header is
                            ' printed again at the top of the new page.
                            If glbSaltouPagina Then Call ImprimeNomeLotacoes(locNivelCabecalho)

                        End If

                        ' A category P verba with flag D, or a category D verba with flag C, is
                        ' subtracted from every total. For example, vlMensal 150.00 then lowers
                        ' totLotacao, totGeral, the level's ValAtu and the matching period cell by
                        ' 150.00.
                        If (tabCat("TpCategoria").Value = "P" And snpFicha("inRetificacao").Value = "D") Or _
                            (tabCat("TpCategoria").Value = "D" And snpFicha("inRetificacao").Value = "C") Then
                            totLotacao = totLotacao - funFormataValor(snpFicha("vlMensal").Value, 2)

                            totGeral = totGeral - funFormataValor(snpFicha("VlMensal").Value, 2)

                            ' The Format6 result is a formatted string, so this subtraction relies
                            ' on implicit conversion back to a number.
                            locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu - Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                            locTotalValor = locTotalValor - Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)

                            ' The period slot is derived from where "@yyyymm@" occurs in
                            ' LocStringPeriodos: position p maps to (p+7)/8. Positions 1, 9 and 17
                            ' give slots 1, 2 and 3. The verba slot comes from locApontadorVerba,
                            ' and the last index is tpCalculo.
                            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba - funFormataValor(snpFicha("vlMensal").Value, 2)

                            ' The code, description and competence (mm/yyyy) are stored in the
                            ' same cell, so the cell can be labelled wherever its totals are
                            ' printed.
                            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).cdverba = snpFicha("cdVerba").Value

                            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).dsVerba = locVerbas(locIndiceVerbaFor).campo2
                            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlComplemento.Value = Format6(snpFicha("DtCompetencia").Value, "mm/yyyy", 0, 0)

                        Else
                            ' In every case not subtracted above, the value adds to the grand
                            ' total, including category F retification amounts.
                            totGeral = totGeral + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)

                            ' Category F rows with retification flag D or C are handled apart from
                            ' normal rows.
                            If (tabCat("TpCategoria").Value = "F" And snpFicha("inRetificacao").Value = "D") Or _
                                (tabCat("TpCategoria").Value = "F" And snpFicha("inRetificacao").Value = "C") Then

                                ' When the checkbox is unchecked, these amounts go to their own
                                ' period buckets and to i, not to the level or verba total. C goes
                                ' to vlRetificacao(1), and any other flag to vlRetificacao(2).
                                If chkSomarFormadorascomRetificacao.Value = 0 Then

                                    If snpFicha("inRetificacao").Value = "B" Then
                                        LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)

                                    ElseIf snpFicha("inRetificacao").Value = "C" Then
                                        LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(1) = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(1) + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                    Else
                                        LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(2) = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(2) + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                    End If

                                    ' Running sum printed as "Total Verbas Retificadoras" after
                                    ' this verba.
                                    i = i + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)

                                Else
                                    ' When the checkbox is checked, the amount is added to the
                                    ' level, the verba total and vlVerba. It is then also added to
                                    ' a bucket chosen below.
                                    locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                    totLotacao = totLotacao + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                    LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba + funFormataValor(snpFicha("vlMensal").Value, 2)

                                    ' Here the bucket is chosen from the employee row's
                                    ' inRetificacao field.
                                    If snpFuncionario("inRetificacao").Value = "B" Then
                                        LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                    ElseIf snpFuncionario("inRetificacao").Value = "C" Then
                                        LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(1) = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(1) + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                    Else
                                        LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(2) = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(2) + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                    End If
                                End If
                            Else

                                ' Normal rows add to the level and the verba total. They are then
                                ' bucketed by their own flag: B to vlVerba, C to vlRetificacao(1),
                                ' and anything else to vlRetificacao(2).
                                locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                totLotacao = totLotacao + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                If snpFicha("inRetificacao").Value = "B" Then
                                    LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                ElseIf snpFicha("inRetificacao").Value = "C" Then
                                    LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(1) = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(1) + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                Else
                                    LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(2) = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlRetificacao(2) + Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                                End If
                            End If

                            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).cdverba = snpFicha("cdVerba").Value
                            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).dsVerba = locVerbas(locIndiceVerbaFor).campo2
                            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlComplemento.Value = Format6(snpFicha("DtCompetencia").Value, "mm/yyyy", 0, 0)
                        End If

                        snpFicha.MoveNext()

                    End While

                    ' Adds one per contract that had rows, not one per row, to the current level's
                    ' count.
                    If snpFicha.RecordCount > 0 Then locTabNiveis(locIndNivel).reglidos = locTabNiveis(locIndNivel).reglidos + 1

                    snpFicha.Close()

                    ' Moves to the next employee only after the current contract's rows are
                    ' consumed and their recordset is closed.
                    snpFuncionario.MoveNext()

                End While

                ' Verba totals are printed only when the net total is positive. A verba whose
                ' amounts cancel out or go negative prints no total lines.
                If totLotacao > 0 Then

                    If chkQuebrarPorVerba.Value Or imprimiu Then
                        ' Level 0 closes the pending level breaks before the verba total is
                        ' printed. This happens when breaking by verba or once the level recordset
                        ' has advanced.
                        Call Analisar_Quebra_De_Nivel(0)
                    End If

                    supMontaLinha(locLinha, "Total:", 8, "E", 18)
                    supMontaLinha(locLinha, Format6(funFormataValor(totLotacao, 2), "###,##0.00", 0, 0), 15, "D", 117)
                    supImprimeLinha(locLinha, "")

                    ' The separate retification total is shown only when those amounts were kept
                    ' out of totLotacao.
                    If chkSomarFormadorascomRetificacao.Value = 0 Then
                        supMontaLinha(locLinha, "Total Verbas Retificadoras:", 27, "E", 18)
                        supMontaLinha(locLinha, Format6(funFormataValor(i, 2), "###,##0.00", 0, 0), 15, "D", 117)
                        supImprimeLinha(locLinha, "")
                    End If
                End If

            Next

            ' Separates the grand total from the last verba block.
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")

            ' The count shown is LocRegLidos, the number of ficha rows read, and totGeral is the
            ' signed sum of all verbas.
            supMontaLinha(locLinha, "Total Geral (" & Val(LocRegLidos) & "):", 20, "E", 1)
            supMontaLinha(locLinha, Format6(funFormataValor(totGeral, 2), "###,##0.00", 0, 0), 15, "D", 117)
            supImprimeLinha(locLinha, "")


            ' tabCat is closed only on the path where the report was started.
            tabCat.Close()

        End If

        ' Finalization runs whether or not supInicializaRelatorio succeeded.
        Call supFinalizaRelatorio(Nothing)
        pnlAviso.Visible = False
        ' The work table is passed to the deletion routine unless it is the Funcionario table
        ' itself.
        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        ' Restores the default cursor and returns focus to the form once printing ends.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        MyBase.SetFocus()

    End Sub


End Class
