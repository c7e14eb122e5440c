' Accumulates retention and contribution amounts from a caller-supplied dataset into
' ICMovimento_ES rows for one competence date, then applies follow-up adjustments to those rows,
' as one method of the partial class that implements clsTriggerTCE_GPCP. The first phase walks
' parContainer row by row, looks ahead to merge neighbouring rows whose monthly values add up to
' the same allotment, and either inserts a new ICMovimento_ES row or adds to a matching one. Later
' phases read ICMOVIMENTOAJUSTENEGATIVOTIPODESPESA4, ICMovimentoAjusteFornecedorTipoDespesa4 and
' the 'C' rows of ICMovimento to subtract negatives, reassign suppliers and rebuild corrected
' totals on register type 12 rows. A final delete removes every row of the competence whose
' vlMovimento is zero or negative. The phases share the globals glbSQL and glbSnapShot and run in
' this fixed order, because each later phase edits rows that the first phase wrote.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clsTriggerTCEES_GPCP
    Implements clsTriggerTCE_GPCP


    ''' <summary>
    ''' Returns True only when control reaches the last statement; every early exit leaves the
    ''' initial False in place. parContainer is used late-bound and must offer MoveFirst, MoveNext,
    ''' MovePrevious, EOF and FieldByName with AsInteger, AsString and AsCurrency. The look-ahead
    ''' only compares adjacent rows, so rows of one matricula and contract must be next to each
    ''' other for merging to happen. parTipoRegistro is used only by the first phase; the later
    ''' phases filter on register type 12 literally.
    ''' </summary>
    Private Function Grava12_Temporario(ByVal parContainer As Object, ByVal pardtCompetencia As String, ByVal pardtMovimento As String, _
                                     ByVal parTipoRegistro As Integer) As Boolean



        ' Receives the SELECT TOP 1 existence check of the first phase; EOF on it decides between
        ' INSERT and UPDATE for the current row.
        Dim dynaset As DAORecordset
        ' Reused in turn for three source queries: the negative adjustments, the supplier
        ' adjustments and the distinct 'C' correction keys.
        Dim rsNegativo As DAORecordset
        ' Rs3 and RS3 are one variable, because Visual Basic identifiers ignore case; it holds the
        ' ICMOVIMENTO look-ups of the second and fourth phases.
        Dim Rs3 As DAORecordset
        ' Filled only by the fichafinanceira query that supplies regime, percentage and base when
        ' the fourth phase inserts a row.
        Dim RS4 As DAORecordset
        ' Percentage text taken from VLCOMPLEMENTO just before a row is written; between writes it
        ' keeps the previous row's value.
        Dim strPercContribuicao As String = ""
        ' Position of the first '%' in VLCOMPLEMENTO, or 0 when there is none.
        Dim lngPosIni As Short
        Dim strSQL As String = ""
        ' strCdMatric through strVlLotacao hold the zero-padded key of the captured row, so
        ' look-ahead comparisons are text comparisons of equal width; matricula 1234 becomes
        ' "0001234" and contract 3 becomes "03".
        Dim strCdMatric As String = ""
        Dim strsqContrato As String = ""
        Dim strCdVerba As String = ""
        Dim strCdContaContabil As String = ""
        Dim strCdDespesa As String = ""
        Dim strCdFornecedorRetencao As String = ""
        Dim strVlLotacao As String = ""
        ' Formatted vlMensal of the captured row; CDbl turns it back into a number whenever it
        ' takes part in a sum.
        Dim vipvlVA As String = ""
        ' Running sum of vlMensal over consecutive rows while the look-ahead searches for a set
        ' that completes the allotment.
        Dim vlAcumuladoVA As String = ""
        Dim cdRegime As Short = 0
        ' The *Antiga fields and cdConta describe the last row written to ICMovimento_ES and are
        ' set after each INSERT or UPDATE; they are cleared whenever the matricula or contract
        ' changes.
        Dim cdMatriculaAntiga As String = ""
        Dim cdConta As String = ""
        ' Grows by "," plus the verba for each row written under the same matricula and contract;
        ' writing verbas 10 and then 25 gives ",10,25".
        Dim cdVerbaAntiga As String = ""
        Dim cdDespesaAntiga As String = ""
        Dim vlLotacaoAntiga As String = "0,00"
        Dim strPercContribuicaoAntiga As String = ""
        ' vlMensal of the last row written; the skip test compares it with "0" as text and with 0
        ' as a number, and the initial "0,00" does not equal "0" as text.
        Dim vlOutrosVA As String = "0,00"
        ' Replacement expense code read from ICMovimentoArquivo; when not empty it stands in for
        ' cdDespesa in the SELECT, INSERT, UPDATE and in the saved key, and it is cleared at the
        ' start of each row and after each write.
        Dim _dsConta As String = ""

        ' Sets the result first so that every Exit Function below reports failure.
        Grava12_Temporario = False

        ' First phase: each row is either skipped, merged by the look-ahead, or written through an
        ' INSERT or UPDATE to ICMovimento_ES.
        parContainer.MoveFirst()
        Do While Not parContainer.EOF

            ' Rows whose vlComplemento reads -1 as an integer skip all processing and go straight
            ' to the MoveNext at ProximoRegistro.
            If parContainer.FieldByName("vlComplemento").AsInteger <> -1 Then
                _dsConta = ""
                ' When this row belongs to a different matricula or contract than the last row
                ' written, the carry-over is cleared so the regime 4 test and the skip rules
                ' cannot match against another contract's values.
                If cdMatriculaAntiga <> parContainer.FieldByName("cdMatricula").AsInteger Or _
                    cdConta <> parContainer.FieldByName("sqContrato").AsInteger Then
                    cdMatriculaAntiga = ""
                    cdConta = ""
                    cdVerbaAntiga = ""
                    cdDespesaAntiga = ""
                    vlLotacaoAntiga = ""
                    strPercContribuicaoAntiga = ""
                End If
                ' Captures the key of the current row; the look-ahead compares every following row
                ' against these strings, and they are refreshed whenever it settles on a later
                ' row.
                strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0)
                strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0)
                strCdVerba = Format6(parContainer.FieldByName("cdVERBA").AsInteger, "0000", 0, 0)

                Format6(parContainer.FieldByName("cdCategoriaRetencao").AsString, "000000000000", 0, 0)
                strCdContaContabil = Format6(parContainer.FieldByName("cdContaContabil").AsInteger, "0000", 0, 0)
                strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0)

                Format6(parContainer.FieldByName("cdFornecedor").AsInteger, "000000", 0, 0)
                Format6(parContainer.FieldByName("cdUnidadeFinanceira").AsInteger, "000000", 0, 0)
                Format6(parContainer.FieldByName("cdObjetoDespesa").AsInteger, "0000", 0, 0)
                Format6(parContainer.FieldByName("cdContaExercicioAPagar").AsInteger, "0000", 0, 0)
                Format6(parContainer.FieldByName("cdBancoCaixa").AsInteger, "000", 0, 0)
                Format6(parContainer.FieldByName("cdFonteRecurso").AsInteger, "00", 0, 0)
                Format6(parContainer.FieldByName("cdCentroCusto").AsInteger, "0000", 0, 0)

                strCdFornecedorRetencao = Format6(parContainer.FieldByName("cdFornecedorRetencao").AsInteger, "00000", 0, 0)
                Format6(parContainer.FieldByName("cdUnidadeGestora").AsInteger, "0000", 0, 0)
                Format6(parContainer.FieldByName("VLBASECALCULO").AsCurrency, "###,###,##0.00", 0, 0)

                Format6(strPercContribuicao, "00.00000", 0, 0)
                ' The allotment is kept as formatted text, so the look-ahead compares allotments
                ' by their formatted form rather than as numbers.
                strVlLotacao = Format6(parContainer.FieldByName("vllotacao").AsCurrency, "###,###,##0.00", 0, 0)

                parContainer.FieldByName("cdRegimePrevidenciario").AsInteger
                parContainer.FieldByName("cdlocalcontabil").AsInteger
                vipvlVA = Format6(parContainer.FieldByName("vlMensal").AsCurrency, "###,###,##0.00", 0, 0)
                vlAcumuladoVA = ""
                ' Steps past the captured row so the inner loop starts on its successor; when the
                ' inner loop ends, the cursor marks the row that the rest of the iteration writes.
                parContainer.MoveNext()


                ' Look-ahead: it ends either by stepping back with MovePrevious so that an earlier
                ' row is written, or by settling on a later row whose vlMensal completes the
                ' captured allotment. For example, if the captured vlMensal is 100, the next row
                ' has the same key with vlMensal 50, and both show an allotment of 150, then 100 +
                ' 50 = 150. The keys are refreshed from the second row, the loop stops there, and
                ' only that row is written for the pair.
                Do While Not parContainer.EOF

                    ' The next row leaves the group of matricula, contract and expense, so the
                    ' scan stops here in one of two ways.
                    If Not (strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0) And _
                        strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0) And _
                         strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0)) Then
                        ' InStr searches for the accumulated cdVerbaAntiga text inside a comma
                        ' plus this row's verba. An empty accumulator passes, because InStr
                        ' returns the start position for an empty search string. With ",12"
                        ' stored, verba 12 passes, and so does 123, because ",123" contains ",12".
                        ' The other conditions are: same saved matricula and contract, a different
                        ' expense, a different allotment, and regime 4.
                        If cdMatriculaAntiga = parContainer.FieldByName("cdMatricula").AsInteger And _
                                   cdConta = parContainer.FieldByName("sqContrato").AsInteger And _
                                            InStr(1, "," & parContainer.FieldByName("cdVERBA").AsInteger, cdVerbaAntiga) > 0 And _
                                cdDespesaAntiga <> parContainer.FieldByName("cdDespesa").AsInteger And _
                                    vlLotacaoAntiga <> parContainer.FieldByName("vllotacao").AsCurrency And _
                                parContainer.FieldByName("cdRegimePrevidenciario").AsInteger = 4 Then
                            ' Steps one row beyond the differing row instead of back, so neither
                            ' the captured row nor the differing row is written in this pass; the
                            ' row after them becomes the current row.
                            parContainer.MoveNext()
                            Exit Do
                        End If
                        ' Returns to the captured row, which is then written on its own.
                        parContainer.MovePrevious()
                        Exit Do
                    End If

                    ' Same full key, and the captured monthly value plus this row's vlMensal
                    ' equals this row's allotment exactly; for example 100 + 50 = 150 against 150
                    ' settles on this row.
                    If strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0) And _
                        strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0) And _
                         strCdContaContabil = Format6(parContainer.FieldByName("cdContaContabil").AsInteger, "0000", 0, 0) And _
                         strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0) And _
                         strCdFornecedorRetencao = Format6(parContainer.FieldByName("cdFornecedorRetencao").AsInteger, "00000", 0, 0) And _
                         strVlLotacao = Format6(parContainer.FieldByName("VlLotacao").AsCurrency, "###,###,##0.00", 0, 0) And _
                         CDbl(vipvlVA) + parContainer.FieldByName("vlMensal").AsCurrency = parContainer.FieldByName("vlLotacao").AsCurrency Then

                        ' Moves the captured key to this row, so the expense lookup, the skip test
                        ' and the write all refer to it; the cursor stays here when the loop
                        ' exits.
                        strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0)
                        strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0)
                        strCdVerba = Format6(parContainer.FieldByName("cdVERBA").AsInteger, "0000", 0, 0)
                        Format6(parContainer.FieldByName("cdCategoriaRetencao").AsString, "000000000000", 0, 0)

                        strCdContaContabil = Format6(parContainer.FieldByName("cdContaContabil").AsInteger, "0000", 0, 0)
                        strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0)

                        Format6(parContainer.FieldByName("cdFornecedor").AsInteger, "000000", 0, 0)

                        Format6(parContainer.FieldByName("cdUnidadeFinanceira").AsInteger, "000000", 0, 0)

                        Format6(parContainer.FieldByName("cdObjetoDespesa").AsInteger, "0000", 0, 0)
                        Format6(parContainer.FieldByName("cdContaExercicioAPagar").AsInteger, "0000", 0, 0)
                        Format6(parContainer.FieldByName("cdBancoCaixa").AsInteger, "000", 0, 0)
                        Format6(parContainer.FieldByName("cdFonteRecurso").AsInteger, "00", 0, 0)
                        Format6(parContainer.FieldByName("cdCentroCusto").AsInteger, "0000", 0, 0)
                        strCdFornecedorRetencao = Format6(parContainer.FieldByName("cdFornecedorRetencao").AsInteger, "00000", 0, 0)
                        Format6(parContainer.FieldByName("cdUnidadeGestora").AsInteger, "0000", 0, 0)
                        Format6(parContainer.FieldByName("VLBASECALCULO").AsCurrency, "###,###,##0.00", 0, 0)
                        Format6(strPercContribuicao, "00.00000", 0, 0)
                        strVlLotacao = Format6(parContainer.FieldByName("vllotacao").AsCurrency, "###,###,##0.00", 0, 0)
                        parContainer.FieldByName("cdRegimePrevidenciario").AsInteger
                        parContainer.FieldByName("cdlocalcontabil").AsInteger
                        vipvlVA = Format6(parContainer.FieldByName("vlMensal").AsCurrency, "###,###,##0.00", 0, 0)

                        Exit Do

                    ElseIf strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0) And _
                        strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0) And _
                         strCdContaContabil = Format6(parContainer.FieldByName("cdContaContabil").AsInteger, "0000", 0, 0) And _
                         strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0) And _
                         strCdFornecedorRetencao = Format6(parContainer.FieldByName("cdFornecedorRetencao").AsInteger, "00000", 0, 0) And _
                         strVlLotacao = Format6(parContainer.FieldByName("VlLotacao").AsCurrency, "###,###,##0.00", 0, 0) And _
                         CDbl(vipvlVA) + parContainer.FieldByName("vlMensal").AsCurrency < parContainer.FieldByName("vlLotacao").AsCurrency Then

                        ' vipvlVA is text, but because the other operand is numeric, + adds
                        ' numerically instead of concatenating, and the sum is stored back as
                        ' text; for example 100 + 30 gives 130, which is still short of an
                        ' allotment of 150.
                        vlAcumuladoVA = vipvlVA + parContainer.FieldByName("vlMensal").AsCurrency

                        ' Looks one row further for a value that completes the partial sum: if 130
                        ' is carried and the next row has vlMensal 20 with allotment 150, the scan
                        ' settles on that row; otherwise the checks below run against it.
                        parContainer.MoveNext()
                        If strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0) And _
                            strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0) And _
                             strCdContaContabil = Format6(parContainer.FieldByName("cdContaContabil").AsInteger, "0000", 0, 0) And _
                            strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0) And _
                            strCdFornecedorRetencao = Format6(parContainer.FieldByName("cdFornecedorRetencao").AsInteger, "00000", 0, 0) And _
                            strVlLotacao = Format6(parContainer.FieldByName("VlLotacao").AsCurrency, "###,###,##0.00", 0, 0) And _
                              CDbl(vlAcumuladoVA) + parContainer.FieldByName("vlMensal").AsCurrency = parContainer.FieldByName("vlLotacao").AsCurrency Then

                            ' Refreshes the captured key from the row that completed the sum, so
                            ' that row is the one written.
                            strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0)
                            strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0)
                            strCdVerba = Format6(parContainer.FieldByName("cdVERBA").AsInteger, "0000", 0, 0)
                            Format6(parContainer.FieldByName("cdCategoriaRetencao").AsString, "000000000000", 0, 0)

                            strCdContaContabil = Format6(parContainer.FieldByName("cdContaContabil").AsInteger, "0000", 0, 0)
                            strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0)

                            Format6(parContainer.FieldByName("cdFornecedor").AsInteger, "000000", 0, 0)

                            Format6(parContainer.FieldByName("cdUnidadeFinanceira").AsInteger, "000000", 0, 0)

                            Format6(parContainer.FieldByName("cdObjetoDespesa").AsInteger, "0000", 0, 0)
                            Format6(parContainer.FieldByName("cdContaExercicioAPagar").AsInteger, "0000", 0, 0)
                            Format6(parContainer.FieldByName("cdBancoCaixa").AsInteger, "000", 0, 0)
                            Format6(parContainer.FieldByName("cdFonteRecurso").AsInteger, "00", 0, 0)
                            Format6(parContainer.FieldByName("cdCentroCusto").AsInteger, "0000", 0, 0)
                            strCdFornecedorRetencao = Format6(parContainer.FieldByName("cdFornecedorRetencao").AsInteger, "00000", 0, 0)
                            Format6(parContainer.FieldByName("cdUnidadeGestora").AsInteger, "0000", 0, 0)
                            Format6(parContainer.FieldByName("VLBASECALCULO").AsCurrency, "###,###,##0.00", 0, 0)
                            Format6(strPercContribuicao, "00.00000", 0, 0)
                            strVlLotacao = Format6(parContainer.FieldByName("vllotacao").AsCurrency, "###,###,##0.00", 0, 0)
                            parContainer.FieldByName("cdRegimePrevidenciario").AsInteger
                            parContainer.FieldByName("cdlocalcontabil").AsInteger
                            vipvlVA = Format6(parContainer.FieldByName("vlMensal").AsCurrency, "###,###,##0.00", 0, 0)

                            Exit Do
                        End If
                    End If

                    ' A change in any of matricula, contract, expense or verba ends the scan one
                    ' row back; after the partial-sum branch above, that lands on the middle row
                    ' rather than on the captured one.
                    If Not (strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0) And _
                        strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0) And _
                        strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0) And _
                         strCdVerba = Format6(parContainer.FieldByName("cdverba").AsInteger, "0000", 0, 0)) Then
                        parContainer.MovePrevious()
                        Exit Do
                    End If

                    ' strVlLotacao < vipvlVA compares the two formatted texts, not numbers. The
                    ' arithmetic part requires the captured monthly value to equal this row's
                    ' allotment plus the captured allotment; for example 100 = 60 + 40 steps back
                    ' and writes the captured row alone.
                    If strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0) And _
                        strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0) And _
                         strCdContaContabil = Format6(parContainer.FieldByName("cdContaContabil").AsInteger, "0000", 0, 0) And _
                        strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0) And _
                        strCdFornecedorRetencao = Format6(parContainer.FieldByName("cdFornecedorRetencao").AsInteger, "00000", 0, 0) And _
                        strVlLotacao < vipvlVA And _
                        CDbl(vipvlVA) = parContainer.FieldByName("vlLotacao").AsCurrency + CDbl(strVlLotacao) Then
                        parContainer.MovePrevious()
                        Exit Do
                    End If

                    ' A following row with the same key and the same monthly value as the captured
                    ' row also ends the scan one row back.
                    If strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0) And _
                        strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0) And _
                         strCdContaContabil = Format6(parContainer.FieldByName("cdContaContabil").AsInteger, "0000", 0, 0) And _
                        strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0) And _
                        strCdFornecedorRetencao = Format6(parContainer.FieldByName("cdFornecedorRetencao").AsInteger, "00000", 0, 0) And _
                        CDbl(vipvlVA) = parContainer.FieldByName("vlMensal").AsCurrency Then
                        parContainer.MovePrevious()
                        Exit Do
                    End If
                    ' No rule matched, so the scan advances; reaching EOF ends the inner loop with
                    ' the cursor past the last row.
                    parContainer.MoveNext()
                Loop

                ' A row with expense 0 and retention expense type 3 takes its expense code from
                ' ICMovimentoArquivo instead, through two queries.
                If parContainer.FieldByName("cdDespesa").AsInteger = 0 And _
                    parContainer.FieldByName("cdTipoDespesaRetencao").AsInteger = 3 Then

                    glbSQL = "Select * from ICMovimentoArquivo"
                    glbSQL = glbSQL & " where cdVerba =" & _
                                                    parContainer.FieldByName("cdVerba").AsInteger
                    glbSQL = glbSQL & " and cdVerbaRetencao =" & _
                                                    parContainer.FieldByName("cdVerbaRetencao").AsInteger

                    ' Builds a LIKE pattern around the account and supplier; account 12 and
                    ' supplier 345 give '%@12@0@345@%'.
                    glbSQL = glbSQL & " and dsConta like '%@" & _
                                                    parContainer.FieldByName("cdContacontabil").AsInteger

                    glbSQL = glbSQL & "@0@" & _
                                                    parContainer.FieldByName("cdFornecedor").AsInteger

                    glbSQL = glbSQL & "@%'"

                    ' A failed query returns False here without a rollback.
                    If supCreateRecordset(glbSQL, 0, _
                                                glbDataBaseEmpresa, _
                                                glbDatabaseEmpresaODBC, dbOpenDynaset, _
                                                glbPlataforma) = False Then
                        Exit Function
                    End If

                    ' This call and the next pass no recordset argument, and the code reads their
                    ' result from glbSnapShot.
                    If Not glbSnapShot.EOF Then

                        ' The second lookup uses the lotação of the first match, with its
                        ' cdVerbaRetencao as the verba and its cdCategoriaRetencao as the economic
                        ' category.
                        glbSQL = "Select * from ICMovimentoArquivo"
                        glbSQL = glbSQL & " where cdLotacao ='" & glbSnapShot("cdLotacao").Value & "'"
                        glbSQL = glbSQL & "   and cdVerba =" & glbSnapShot("cdVerbaRetencao").Value

                        glbSQL = glbSQL & "   and cdCategoriaEconomica ='" & glbSnapShot("cdCategoriaRetencao").Value & "'"

                        If supCreateRecordset(glbSQL, 0, _
                                                    glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, dbOpenDynaset, _
                                                    glbPlataforma) = False Then
                            Exit Function
                        End If

                        If Not glbSnapShot.EOF Then
                            If glbSnapShot("cdTipoDespesa").Value = 3 Then
                                ' The leading "@" makes index n the n-th @-separated field of
                                ' dsConta: "a@b@c@d@e" becomes "", a, b, c, d, e, and index 4 is
                                ' "d". Fewer than four fields would put the index out of range.
                                _dsConta = Split6("@" & glbSnapShot("dsConta").Value, "@", -1, CompareMethod.Binary)(4)

                            End If
                        End If
                    End If

                End If


                ' Skip test for a row whose key, including verba, still equals the captured key
                ' and which carries a positive retention.
                If (strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0) And _
                                   strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0) And _
                                    strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0) And _
                                    strCdVerba = Format6(parContainer.FieldByName("cdverba").AsInteger, "0000", 0, 0)) And _
                                    parContainer.FieldByName("vlRetencao").AsCurrency > 0 Then
                    ' The outer condition excludes the case where retention equals allotment, the
                    ' previous percentage is 0 and vlOutrosVA is "0"; that case falls through to
                    ' the write below.
                    If Not (Format6(parContainer.FieldByName("vlRetencao").AsCurrency, "###,###,##0.00", 0, 0) = _
                        Format6(parContainer.FieldByName("vllotacao").AsCurrency, "###,###,##0.00", 0, 0) And _
                        Val(strPercContribuicaoAntiga) = 0 And _
                        vlOutrosVA = "0") Then

                        ' Both branches jump past the write when retention equals allotment, the
                        ' allotment equals the last written allotment, the previous percentage
                        ' differs from vlComplemento, and the expense equals the last written
                        ' expense; the first branch needs vlOutrosVA to be "0", the second needs
                        ' it to be positive.
                        If Format6(parContainer.FieldByName("vlRetencao").AsCurrency, "###,###,##0.00", 0, 0) = _
                            Format6(parContainer.FieldByName("vllotacao").AsCurrency, "###,###,##0.00", 0, 0) And _
                            Format6(parContainer.FieldByName("vllotacao").AsCurrency, "###,###,##0.00", 0, 0) = _
                            Format6(vlLotacaoAntiga, "###,###,##0.00", 0, 0) And _
                            Val(strPercContribuicaoAntiga) <> parContainer.FieldByName("vlComplemento").AsInteger And _
                            Val(strCdDespesa) = Val(cdDespesaAntiga) And _
                            vlOutrosVA = "0" Then
                            GoTo ProximoRegistro

                        ElseIf Format6(parContainer.FieldByName("vlRetencao").AsCurrency, "###,###,##0.00", 0, 0) = _
                            Format6(parContainer.FieldByName("vllotacao").AsCurrency, "###,###,##0.00", 0, 0) And _
                             Format6(parContainer.FieldByName("vllotacao").AsCurrency, "###,###,##0.00", 0, 0) = _
                            Format6(vlLotacaoAntiga, "###,###,##0.00", 0, 0) And _
                             Val(strPercContribuicaoAntiga) <> parContainer.FieldByName("vlComplemento").AsInteger And _
                             Val(strCdDespesa) = Val(cdDespesaAntiga) And _
                             vlOutrosVA > 0 Then
                            GoTo ProximoRegistro
                        End If

                    End If

                End If
                ' Only rows whose cdContaContabilAjuste is not positive are written; other rows go
                ' on to ProximoRegistro without touching ICMovimento_ES.
                If Not parContainer.FieldByName("cdContaContabilAjuste").AsInteger > 0 Then

                    ' Existence check on the full grouping key: integration type 1, both dates as
                    ' #MM/DD/YYYY# literals, register type, account, expense (or _dsConta),
                    ' supplier, retention supplier, application, percentage and mapped regime.
                    strSQL = "SELECT TOP 1 * FROM ICMovimento_ES  "
                    strSQL = strSQL & " WHERE "
                    strSQL = strSQL & " cdTipoIntegracao = " & 1
                    strSQL = strSQL & " AND dtLancamento = #" & Format6(pardtCompetencia, "MM/DD/YYYY", 0, 0) & "# "
                    strSQL = strSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# "

                    strSQL = strSQL & " AND cdTipoRegistro = " & Val(parTipoRegistro)

                    strSQL = strSQL & " AND cdContaContabil = " & parContainer.FieldByName("cdContaContabil").AsInteger
                    If _dsConta <> "" Then
                        strSQL = strSQL & " AND cdDespesa = " & _dsConta
                    Else
                        strSQL = strSQL & " AND cdDespesa = " & parContainer.FieldByName("cdDespesa").AsInteger
                    End If

                    strSQL = strSQL & " AND cdFornecedor = " & parContainer.FieldByName("cdFornecedor").AsInteger

                    strSQL = strSQL & " AND cdFornecedorRetencao = " & parContainer.FieldByName("cdFornecedorRetencao").AsInteger
                    ' The percentage is VLCOMPLEMENTO cut before the first '%' and trimmed; "11,5
                    ' %" has '%' at position 6, so Left keeps five characters, "11,5 ", and Trim
                    ' gives "11,5". Empty text becomes "0".
                    strPercContribuicao = parContainer.FieldByName("VLCOMPLEMENTO").AsString

                    lngPosIni = InStr(1, parContainer.FieldByName("VLCOMPLEMENTO").AsString, "%")
                    strPercContribuicao = Trim(strPercContribuicao)

                    If lngPosIni > 0 Then
                        strPercContribuicao = Trim(Left(strPercContribuicao, lngPosIni - 1))
                    End If
                    If Trim(strPercContribuicao) = "" Then
                        strPercContribuicao = "0"
                    End If

                    strSQL = strSQL & " AND CdAplicacao = " & parContainer.FieldByName("CdAplicacao").AsInteger

                    ' supConverteNumeroFormatoAmericano turns the percentage into the numeric text
                    ' placed in the SQL.
                    strSQL = strSQL & " AND vlPercContribuicao = " & _
                                                supConverteNumeroFormatoAmericano(strPercContribuicao)

                    ' Regime codes 2 and 3 are swapped and 1 and 4 are kept as they are; a code
                    ' outside 1 to 4 appends no value. The same mapping is repeated for the
                    ' INSERT, the UPDATE and the fourth phase, so all four must stay in step for
                    ' the existence check to find rows written earlier.
                    strSQL = strSQL & " AND cdregimeprevidenciario = "
                    cdRegime = parContainer.FieldByName("cdRegimePrevidenciario").AsInteger
                    Select Case cdRegime
                        Case 1
                            strSQL = strSQL & cdRegime
                        Case 3
                            strSQL = strSQL & 2
                        Case 2
                            strSQL = strSQL & 3
                        Case 4
                            strSQL = strSQL & cdRegime
                    End Select

                    If supCreateRecordset(strSQL, 0, _
                                            glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, dbOpenDynaset, _
                                            glbPlataforma, dynaset) = False Then
                        ' Failure leaves the function returning False without a rollback.
                        Exit Function
                    End If

                    ' No matching row exists, so a new one is inserted; otherwise the UPDATE below
                    ' adds to the existing totals.
                    If dynaset.EOF Then
                        strSQL = "INSERT INTO ICMovimento_ES"
                        strSQL = strSQL & "(cdTipoIntegracao,dtLancamento,dtMovimento,cdTipoRegistro,cdContaContabil,cdDespesa,cdFornecedor,"
                        strSQL = strSQL & "cdUnidadeFinanceira,cdObjetoDespesa,cdContaExercicioAPagar,cdBancoCaixa,vlMovimento,cdFonteRecurso,cdContraFonteRecurso,"
                        strSQL = strSQL & "cdCentroCusto,cdFornecedorRetencao,cdUnidadeGestora,"
                        strSQL = strSQL & " CDCONVENIO,"
                        strSQL = strSQL & " idEducacao,"
                        strSQL = strSQL & " nrContrato,"
                        strSQL = strSQL & " CdAplicacao,"
                        strSQL = strSQL & " cdTCE,"
                        strSQL = strSQL & " cdRegimePrevidenciario,vlPercContribuicao,vlBaseCalculo)"
                        strSQL = strSQL & " VALUES ("
                        strSQL = strSQL & 1 & ", "
                        strSQL = strSQL & "#" & Format6(pardtCompetencia, "MM/DD/YYYY", 0, 0) & "#, "
                        strSQL = strSQL & "#" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#, "

                        strSQL = strSQL & Val(parTipoRegistro) & ", "
                        strSQL = strSQL & parContainer.FieldByName("cdContaContabil").AsInteger & ", "
                        If _dsConta <> "" Then
                            strSQL = strSQL & _dsConta & ", "
                        Else
                            strSQL = strSQL & parContainer.FieldByName("cdDespesa").AsInteger & ", "
                        End If

                        strSQL = strSQL & parContainer.FieldByName("cdFornecedor").AsInteger & ", "

                        strSQL = strSQL & parContainer.FieldByName("cdUnidadeFinanceira").AsInteger & ", "
                        strSQL = strSQL & parContainer.FieldByName("cdObjetoDespesa").AsInteger & ", "

                        strSQL = strSQL & parContainer.FieldByName("cdContaExercicioAPagar").AsInteger & ", "

                        strSQL = strSQL & parContainer.FieldByName("cdBancoCaixa").AsInteger & ", "

                        ' The new row starts with vlMovimento equal to this row's allotment; the
                        ' UPDATE branch keeps adding allotments to it.
                        strSQL = strSQL & supConverteNumeroFormatoAmericano(parContainer.FieldByName("vllotacao").AsCurrency) & ", "

                        strSQL = strSQL & parContainer.FieldByName("cdFonteRecurso").AsInteger & ", "
                        ' cdContraFonteRecurso is always inserted as 0.
                        strSQL = strSQL & "0, "

                        strSQL = strSQL & parContainer.FieldByName("cdCentroCusto").AsInteger & ", "
                        strSQL = strSQL & parContainer.FieldByName("cdFornecedorRetencao").AsInteger & ", "
                        strSQL = strSQL & parContainer.FieldByName("cdUnidadeGestora").AsInteger & ", "
                        strSQL = strSQL & parContainer.FieldByName("CDCONVENIO").AsInteger & ", "
                        strSQL = strSQL & parContainer.FieldByName("idEducacao").AsInteger & ", "
                        strSQL = strSQL & parContainer.FieldByName("nrContrato").AsInteger & ", "
                        strSQL = strSQL & parContainer.FieldByName("CdAplicacao").AsInteger & ", "
                        strSQL = strSQL & parContainer.FieldByName("cdTCE").AsInteger & ", "
                        cdRegime = parContainer.FieldByName("cdRegimePrevidenciario").AsInteger
                        Select Case cdRegime
                            Case 1
                                strSQL = strSQL & cdRegime
                            Case 3
                                strSQL = strSQL & 2
                            Case 2
                                strSQL = strSQL & 3
                            Case 4
                                strSQL = strSQL & cdRegime
                        End Select
                        strSQL = strSQL & ","
                        strSQL = strSQL & supConverteNumeroFormatoAmericano(strPercContribuicao) & ", "
                        strSQL = strSQL & supConverteNumeroFormatoAmericano(parContainer.FieldByName("VLBASECALCULO").AsCurrency)
                        strSQL = strSQL & ")"

                        If supCreateRecordset(strSQL, 0, _
                                             glbDataBaseEmpresa, _
                                             glbDatabaseEmpresaODBC, _
                                              dbOpenSnapshot, glbPlataforma) = False Then
                            Exit Function
                        End If
                        ' Records this written row as the previous one, which the regime 4
                        ' look-ahead test and the skip test read for the rows that follow.
                        cdMatriculaAntiga = parContainer.FieldByName("cdMatricula").AsInteger
                        cdConta = parContainer.FieldByName("sqContrato").AsInteger
                        ' Appends this verba to the comma list, for example ",10" then ",10,25".
                        cdVerbaAntiga = cdVerbaAntiga & "," & parContainer.FieldByName("cdVERBA").AsInteger
                        strPercContribuicaoAntiga = strPercContribuicao
                        Format6(parContainer.FieldByName("vlRetencao").AsCurrency, "###,###,##0.00", 0, 0)
                        vlOutrosVA = parContainer.FieldByName("vlMensal").AsCurrency
                        If _dsConta <> "" Then
                            cdDespesaAntiga = _dsConta
                        Else
                            cdDespesaAntiga = parContainer.FieldByName("cdDespesa").AsInteger
                        End If
                        vlLotacaoAntiga = parContainer.FieldByName("vllotacao").AsCurrency

                    Else

                        ' Accumulates into the matched row: an existing vlMovimento of 150 plus
                        ' this row's allotment of 50 gives 200, and vlBaseCalculo grows by this
                        ' row's base in the same way.
                        strSQL = "UPDATE ICMovimento_ES "
                        strSQL = strSQL & " SET vlMovimento = vlMovimento + " & _
                            supConverteNumeroFormatoAmericano(parContainer.FieldByName("vllotacao").AsCurrency)
                        strSQL = strSQL & " , vlBaseCalculo = vlBaseCalculo  + " & _
                            supConverteNumeroFormatoAmericano(parContainer.FieldByName("VLBASECALCULO").AsCurrency)
                        strSQL = strSQL & " WHERE      "

                        strSQL = strSQL & " cdTipoIntegracao = " & 1
                        strSQL = strSQL & " AND dtLancamento = #" & Format6(pardtCompetencia, "MM/DD/YYYY", 0, 0) & "# "
                        strSQL = strSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# "

                        strSQL = strSQL & " AND cdTipoRegistro = " & Val(parTipoRegistro)
                        strSQL = strSQL & " AND cdContaContabil = " & parContainer.FieldByName("cdContaContabil").AsInteger
                        If _dsConta <> "" Then
                            strSQL = strSQL & " AND cdDespesa = " & _dsConta
                        Else
                            strSQL = strSQL & " AND cdDespesa = " & parContainer.FieldByName("cdDespesa").AsInteger
                        End If

                        strSQL = strSQL & " AND cdFornecedor = " & parContainer.FieldByName("cdFornecedor").AsInteger

                        ' The UPDATE repeats the key of the existence check, so it touches the
                        ' same rows that check found.
                        strSQL = strSQL & " AND vlPercContribuicao = " & _
                                                    supConverteNumeroFormatoAmericano(strPercContribuicao)

                        strSQL = strSQL & " AND cdFornecedorRetencao = " & parContainer.FieldByName("cdFornecedorRetencao").AsInteger

                        strSQL = strSQL & " AND CdAplicacao = " & parContainer.FieldByName("CdAplicacao").AsInteger
                        strSQL = strSQL & " AND cdregimeprevidenciario = "
                        cdRegime = parContainer.FieldByName("cdRegimePrevidenciario").AsInteger
                        Select Case cdRegime
                            Case 1
                                strSQL = strSQL & cdRegime
                            Case 3
                                strSQL = strSQL & 2
                            Case 2
                                strSQL = strSQL & 3
                            Case 4
                                strSQL = strSQL & cdRegime
                        End Select
                        If supCreateRecordset(strSQL, 0, _
                                                  glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, dbOpenSnapshot, _
                                                  glbPlataforma) = False Then
                            Exit Function
                        End If
                        ' Same carry-over as after the INSERT, so the next rows see this row as
                        ' the last one written.
                        cdMatriculaAntiga = parContainer.FieldByName("cdMatricula").AsInteger
                        cdConta = parContainer.FieldByName("sqContrato").AsInteger
                        cdVerbaAntiga = cdVerbaAntiga & "," & parContainer.FieldByName("cdVERBA").AsInteger
                        If _dsConta <> "" Then
                            cdDespesaAntiga = _dsConta
                        Else
                            cdDespesaAntiga = parContainer.FieldByName("cdDespesa").AsInteger
                        End If
                        strPercContribuicaoAntiga = strPercContribuicao
                        vlOutrosVA = parContainer.FieldByName("vlMensal").AsCurrency
                        Format6(parContainer.FieldByName("vlRetencao").AsCurrency, "###,###,##0.00", 0, 0)
                        vlLotacaoAntiga = parContainer.FieldByName("vllotacao").AsCurrency


                    End If
                    ' Refreshes the captured key from the row just written; when _dsConta was
                    ' used, strCdDespesa takes it unpadded instead of the five-digit form.
                    strCdMatric = Format6(parContainer.FieldByName("cdMatricula").AsInteger, "0000000", 0, 0)
                    strsqContrato = Format6(parContainer.FieldByName("sqContrato").AsInteger, "00", 0, 0)
                    strCdVerba = Format6(parContainer.FieldByName("cdVERBA").AsInteger, "0000", 0, 0)

                    Format6(parContainer.FieldByName("cdCategoriaRetencao").AsString, "000000000000", 0, 0)
                    strCdContaContabil = Format6(parContainer.FieldByName("cdContaContabil").AsInteger, "0000", 0, 0)
                    If _dsConta <> "" Then
                        strCdDespesa = _dsConta
                    Else
                        strCdDespesa = Format6(parContainer.FieldByName("cdDespesa").AsInteger, "00000", 0, 0)
                    End If
                    Format6(parContainer.FieldByName("cdFornecedor").AsInteger, "000000", 0, 0)
                    Format6(parContainer.FieldByName("cdUnidadeFinanceira").AsInteger, "000000", 0, 0)
                    Format6(parContainer.FieldByName("cdObjetoDespesa").AsInteger, "0000", 0, 0)
                    Format6(parContainer.FieldByName("cdContaExercicioAPagar").AsInteger, "0000", 0, 0)
                    Format6(parContainer.FieldByName("cdBancoCaixa").AsInteger, "000", 0, 0)
                    Format6(parContainer.FieldByName("cdFonteRecurso").AsInteger, "00", 0, 0)
                    Format6(parContainer.FieldByName("cdCentroCusto").AsInteger, "0000", 0, 0)
                    strCdFornecedorRetencao = Format6(parContainer.FieldByName("cdFornecedorRetencao").AsInteger, "00000", 0, 0)
                    Format6(parContainer.FieldByName("cdUnidadeGestora").AsInteger, "0000", 0, 0)
                    Format6(parContainer.FieldByName("VLBASECALCULO").AsCurrency, "###,###,##0.00", 0, 0)
                    Format6(strPercContribuicao, "00.00000", 0, 0)
                    strVlLotacao = Format6(parContainer.FieldByName("vllotacao").AsCurrency, "###,###,##0.00", 0, 0)
                    parContainer.FieldByName("cdRegimePrevidenciario").AsInteger
                    parContainer.FieldByName("cdlocalcontabil").AsInteger
                    vipvlVA = Format6(parContainer.FieldByName("vlMensal").AsCurrency, "###,###,##0.00", 0, 0)
                    ' Clears the replacement expense so it cannot carry into the next row.
                    _dsConta = ""

                End If


            End If
' Target of the skip jumps; every path through a row reaches this MoveNext.
ProximoRegistro:
            parContainer.MoveNext()

        Loop


        ' Second phase: applies each negative adjustment to the type 12 rows built above.
        glbSQL = "Select * from ICMOVIMENTOAJUSTENEGATIVOTIPODESPESA4"
        If supCreateRecordset(glbSQL, 0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, dbOpenDynaset, _
                                glbPlataforma, rsNegativo) = False Then
            Exit Function
        End If

        ' arrContas lists the adjustment keys already applied; index 0 is never filled, entries
        ' start at 1, and an upper bound of 0 means the list is empty. Entries are either
        ' "account@expense@supplier" or "account@expense@supplier@value".
        Dim arrContas(0) As String

        Do While Not rsNegativo.EOF
            ' A dsContaAjuste of exactly "-1" (two characters with Val -1) selects the
            ' matricula-based path; any other text is treated as an @-separated key.
            If Len6(rsNegativo!dsContaAjuste.Value) = 2 And _
                                    Val(rsNegativo!dsContaAjuste.Value) = -1 Then

                ' Finds one type 4 ICMOVIMENTO line of the same matricula and contract whose verba
                ' is the adjustment's cdVerbaAjuste in this competence, together with the negative
                ' amount.
                glbSQL = "Select TOP 1 icm.*, neg.vlnegativo  from ICMOVIMENTOAJUSTENEGATIVOTIPODESPESA4 NEG"
                glbSQL = glbSQL & " INNER JOIN ICMOVIMENTO ICM ON (ICM.CDMATRICULA = NEG.CDMATRICULA AND ICM.SQCONTRATO = NEG.SQCONTRATO "
                glbSQL = glbSQL & "  AND ICM.CDVERBA = NEG.CDVERBAAJUSTE )"
                glbSQL = glbSQL & "  WHERE ICM.CDTIPODESPESA = 4" & " AND ICM.DTLANCAMENTO = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"

                glbSQL = glbSQL & "  and neg.cdmatricula = " & rsNegativo!cdMatricula.Value
                glbSQL = glbSQL & "  and neg.sqContrato = " & rsNegativo!Sqcontrato.Value

                If supCreateRecordset(glbSQL, 0, _
                                           glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC, dbOpenDynaset, _
                                           glbPlataforma, RS3) = False Then
                    Exit Function
                End If
                If Not RS3.EOF Then
                    ' Subtracts the negative and recomputes the base from the reduced movement and
                    ' the percentage: a movement of 1000, a negative of 100 and a percentage of 11
                    ' give 900 / 0.11 ≈ 8181.82.
                    glbSQL = "UPDATE ICMovimento_ES SET vlMovimento = vlMovimento - " & supConverteNumeroFormatoAmericano(RS3!vlNegativo.Value)
                    glbSQL = glbSQL & " , VLBASECALCULO = (vlMovimento - " & supConverteNumeroFormatoAmericano(RS3!vlNegativo.Value) & ") / (VLPERCCONTRIBUICAO /100)"
                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & " dtLancamento = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and cdTipoRegistro = 12"


                    glbSQL = glbSQL & " and cdContaContabil = " & RS3!cdContaContabil.Value
                    glbSQL = glbSQL & " and cdDespesa = " & RS3!cdDespesa.Value
                    glbSQL = glbSQL & " and cdFornecedor = " & RS3!cdFornecedor.Value
                    glbSQL = glbSQL & " and cdContaExercicioAPagar = " & RS3!cdContaExercicioAPagar.Value
                    ' A null cost centre leaves that column out of the filter, so the update is
                    ' not limited by cost centre.
                    If Not IsNull(RS3!cdCentroCusto.Value) Then
                        glbSQL = glbSQL & " and cdCentroCusto = " & RS3!cdCentroCusto.Value
                    End If

                    glbSQL = glbSQL & " and cdFornecedorRetencao = " & RS3!cdFornecedorRetencao.Value


                    If supCreateRecordset(glbSQL, 0, _
                                               glbDataBaseEmpresa, _
                                               glbDatabaseEmpresaODBC, dbOpenSnapshot, _
                                               glbPlataforma) = False Then
                        ' Failure rolls back through supRollback before returning False.
                        supRollback()

                        Exit Function
                    End If
                    Dim achou As Boolean = False

                    ' Registers the three-part key once; the loop starts at 1, so an empty list
                    ' skips straight to the append.
                    For i As Short = 1 To UBound6(arrContas, 1)
                        If arrContas(i) = Val(RS3!cdContaContabil.Value) & "@" & Val(RS3!cdDespesa.Value) & "@" & Val(RS3!cdFornecedor.Value) Then
                            achou = True
                            Exit For
                        End If
                    Next
                    If Not achou Then
                        ReDim Preserve arrContas(UBound6(arrContas, 1) + 1) ' Just increment by 1
                        arrContas(UBound6(arrContas, 1)) = Val(RS3!cdContaContabil.Value) & "@" & Val(RS3!cdDespesa.Value) & "@" & Val(RS3!cdFornecedor.Value)
                    End If
                End If
            Else
                ' The leading "@" aligns the indexes with field positions: 4, 5 and 6 are account,
                ' expense and supplier, 9 is the payable-year account, 14 the cost centre and 15
                ' the retention supplier.
                Dim arrAjuste = Split6("@" & rsNegativo!dsContaAjuste.Value, "@", -1, CompareMethod.Binary)

                Dim achou As Boolean = False

                ' A four-part key already registered with the same negative value jumps to
                ' Terminou with achou True, so this adjustment is not applied a second time.
                If UBound6(arrContas, 1) > 0 Then
                    For i As Short = 1 To UBound6(arrContas, 1)


                        If arrContas(i) = arrAjuste(4) & "@" & arrAjuste(5) & "@" & arrAjuste(6) & "@" & supConverteNumeroFormatoAmericano(rsNegativo!vlNegativo.Value) Then
                            achou = True
                            Exit For
                        End If
                    Next
                    If achou Then GoTo Terminou
                End If

                ' Looks for an ICMOVIMENTO line of the adjustment's expense type whose allotment
                ' equals the negative value, narrowed to the adjustment's matricula and contract
                ' when cdMatricula is positive.
                glbSQL = "Select TOP 1 icm.*  from ICMOVIMENTO ICM "
                glbSQL = glbSQL & "  WHERE ICM.CDTIPODESPESA = " & rsNegativo!cdTipoDespesaAjuste.Value
                glbSQL = glbSQL & "  AND ICM.DTLANCAMENTO = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"

                glbSQL = glbSQL & "  and icm.cdContaContabil = " & rsNegativo!cdContaContabil.Value
                glbSQL = glbSQL & "  and icm.cdDespesa = " & rsNegativo!cdDespesa.Value
                glbSQL = glbSQL & "  and icm.cdfornecedor = " & rsNegativo!cdFornecedor.Value
                glbSQL = glbSQL & "  and icm.vllotacao = " & supConverteNumeroFormatoAmericano(rsNegativo!vlNegativo.Value)
                glbSQL = glbSQL & "  and icm.cdLocalContabil = " & rsNegativo!cdLocalContabil.Value

                If rsNegativo!cdMatricula.Value > 0 Then
                    glbSQL = glbSQL & "  and icm.cdMatricula = " & rsNegativo!cdMatricula.Value
                    glbSQL = glbSQL & "  and icm.sqContrato = " & rsNegativo!Sqcontrato.Value
                End If
                If supCreateRecordset(glbSQL, 0, _
                                           glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC, dbOpenDynaset, _
                                           glbPlataforma, RS3) = False Then
                    Exit Function
                End If
                If Not RS3.EOF Then
                    ' Reloads every line of the matched matricula, contract and local to compute
                    ' their net value.
                    glbSQL = "Select  icm.*  from ICMOVIMENTO ICM "
                    glbSQL = glbSQL & "  WHERE ICM.CDTIPODESPESA = " & rsNegativo!cdTipoDespesaAjuste.Value
                    glbSQL = glbSQL & "  AND ICM.DTLANCAMENTO = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL = glbSQL & "  and icm.cdContaContabil = " & rsNegativo!cdContaContabil.Value
                    glbSQL = glbSQL & "  and icm.cdDespesa = " & rsNegativo!cdDespesa.Value
                    glbSQL = glbSQL & "  and icm.cdfornecedor = " & rsNegativo!cdFornecedor.Value
                    glbSQL = glbSQL & "  and icm.cdMatricula = " & RS3!cdMatricula.Value
                    glbSQL = glbSQL & "  and icm.sqContrato = " & RS3!Sqcontrato.Value
                    glbSQL = glbSQL & "  and cdLocalContabil = " & RS3!cdLocalContabil.Value
                    If supCreateRecordset(glbSQL, 0, _
                                               glbDataBaseEmpresa, _
                                               glbDatabaseEmpresaODBC, dbOpenDynaset, _
                                               glbPlataforma, RS3) = False Then
                        Exit Function
                    End If
                    ' Nature "D" adds to debit and any other nature to credit; D lines of 500 and
                    ' 300 with a C line of 200 net to 600.
                    Dim vlDebito As Decimal = 0
                    Dim VlCredito As Decimal = 0
                    Do While Not RS3.EOF
                        If RS3!tpNatureza.Value = "D" Then
                            vlDebito = vlDebito + RS3!vlLotacao.Value
                        Else
                            VlCredito = VlCredito + RS3!vlLotacao.Value
                        End If
                        RS3.MoveNext()
                    Loop


                    ' The summing loop left the recordset at EOF; MoveLast puts it back on a row
                    ' so the field reads below have a current record.
                    RS3.MoveLast(0)
                    Dim vlmovimento As Decimal

                    vlmovimento = vlDebito - VlCredito

                    ' Only a positive net is applied, and only when the same account key with this
                    ' net value has not been registered.
                    If vlmovimento > 0 Then
                        For i As Short = 1 To UBound6(arrContas, 1)
                            If arrContas(i) = arrAjuste(4) & "@" & arrAjuste(5) & "@" & arrAjuste(6) & "@" & supConverteNumeroFormatoAmericano(vlmovimento) Then
                                achou = True
                                Exit For
                            End If
                        Next
                        If Not achou Then

                            glbSQL = "UPDATE ICMovimento_ES SET vlMovimento = vlMovimento  "
                            ' The sign comes from inRetificacao of the last line: "C" subtracts
                            ' the net and anything else adds it, in both the movement and the
                            ' recomputed base.
                            If RS3!inRetificacao.Value = "C" Then
                                glbSQL = glbSQL & " - "
                            Else
                                glbSQL = glbSQL & " + "
                            End If
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(vlmovimento)
                            glbSQL = glbSQL & " , VLBASECALCULO = (vlMovimento "
                            If RS3!inRetificacao.Value = "C" Then
                                glbSQL = glbSQL & " - "
                            Else
                                glbSQL = glbSQL & " + "
                            End If
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(vlmovimento) & ") / (VLPERCCONTRIBUICAO /100)"
                            glbSQL = glbSQL & " WHERE "
                            glbSQL = glbSQL & " dtLancamento = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " and cdTipoRegistro = 12"


                            glbSQL = glbSQL & " and cdContaContabil = " & RS3!cdContaContabil.Value
                            glbSQL = glbSQL & " and cdDespesa = " & RS3!cdDespesa.Value
                            glbSQL = glbSQL & " and cdFornecedor = " & RS3!cdFornecedor.Value
                            If Not IsNull(RS3!cdContaExercicioAPagar.Value) Then
                                glbSQL = glbSQL & " and cdContaExercicioAPagar = " & Val(RS3!cdContaExercicioAPagar.Value)
                            End If
                            If Not IsNull(RS3!cdCentroCusto.Value) Then
                                glbSQL = glbSQL & " and cdCentroCusto = " & RS3!cdCentroCusto.Value
                            End If

                            glbSQL = glbSQL & " and cdFornecedorRetencao = " & RS3!cdFornecedorRetencao.Value

                            If supCreateRecordset(glbSQL, 0, _
                                                       glbDataBaseEmpresa, _
                                                       glbDatabaseEmpresaODBC, dbOpenSnapshot, _
                                                       glbPlataforma) = False Then
                                ' Failure rolls back before returning False.
                                supRollback()
                                Exit Function
                            End If
                            ' Registers the key with the net value and sets achou so the fallback
                            ' at Terminou does nothing.
                            ReDim Preserve arrContas(UBound6(arrContas, 1) + 1) ' Just increment by 1
                            arrContas(UBound6(arrContas, 1)) = Val(arrAjuste(4)) & "@" & Val(arrAjuste(5)) & "@" & Val(arrAjuste(6)) & "@" & supConverteNumeroFormatoAmericano(vlmovimento)
                            achou = True
                        End If
                    End If
                    RS3.Close()
                End If

' Reached for every non "-1" adjustment; achou is still False when no matching line was found, the
' net was not positive, or its key was already registered without a jump.
Terminou:
                If Not achou Then
                    ' Fallback: subtracts the adjustment's own negative from the row whose key
                    ' comes from arrAjuste fields 4, 5, 6, 9, 14 and 15, then registers the
                    ' four-part key.
                    glbSQL = "UPDATE ICMovimento_ES SET vlMovimento = vlMovimento - " & supConverteNumeroFormatoAmericano(rsNegativo!vlNegativo.Value)
                    glbSQL = glbSQL & " , VLBASECALCULO = (vlMovimento - " & supConverteNumeroFormatoAmericano(rsNegativo!vlNegativo.Value) & ") / (VLPERCCONTRIBUICAO /100)"
                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & " dtLancamento = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and cdTipoRegistro = 12"
                    glbSQL = glbSQL & " and cdContaContabil = " & arrAjuste(4)
                    glbSQL = glbSQL & " and cdDespesa = " & arrAjuste(5)
                    glbSQL = glbSQL & " and cdFornecedor = " & arrAjuste(6)
                    glbSQL = glbSQL & " and cdContaExercicioAPagar = " & arrAjuste(9)
                    glbSQL = glbSQL & " and cdCentroCusto = " & arrAjuste(14)
                    glbSQL = glbSQL & " and cdFornecedorRetencao = " & arrAjuste(15)

                    If supCreateRecordset(glbSQL, 0, _
                                               glbDataBaseEmpresa, _
                                               glbDatabaseEmpresaODBC, dbOpenSnapshot, _
                                               glbPlataforma) = False Then
                        supRollback()
                        Exit Function
                    End If
                    ReDim Preserve arrContas(UBound6(arrContas, 1) + 1) ' Just increment by 1
                    arrContas(UBound6(arrContas, 1)) = Val(arrAjuste(4)) & "@" & Val(arrAjuste(5)) & "@" & Val(arrAjuste(6)) & "@" & supConverteNumeroFormatoAmericano(rsNegativo!vlNegativo.Value)
                End If
            End If
            rsNegativo.MoveNext()
        Loop

        rsNegativo.Close()

        ' Third phase: moves type 12 rows to the supplier named in each supplier adjustment.
        glbSQL = "Select * from ICMovimentoAjusteFornecedorTipoDespesa4"
        If supCreateRecordset(glbSQL, 0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, dbOpenDynaset, _
                                glbPlataforma, rsNegativo) = False Then
            Exit Function
        End If
        Do While Not rsNegativo.EOF

            Dim arrAjuste = Split6("@" & rsNegativo!dsContaAjuste.Value, "@", -1, CompareMethod.Binary)

            ' Matches on the adjustment row's own account but on arrAjuste fields 5, 6, 9, 14 and
            ' 15 for expense, current supplier, payable-year account, cost centre and retention
            ' supplier.
            glbSQL = "UPDATE ICMovimento_ES SET cdFornecedor = " & rsNegativo!cdFornecedor.Value
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " dtLancamento = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and cdTipoRegistro = 12"
            glbSQL = glbSQL & " and cdContaContabil = " & rsNegativo!cdContaContabil.Value
            glbSQL = glbSQL & " and cdDespesa = " & arrAjuste(5)
            glbSQL = glbSQL & " and cdFornecedor = " & arrAjuste(6)
            glbSQL = glbSQL & " and cdContaExercicioAPagar = " & arrAjuste(9)
            glbSQL = glbSQL & " and cdCentroCusto = " & arrAjuste(14)
            glbSQL = glbSQL & " and cdFornecedorRetencao = " & arrAjuste(15)

            If supCreateRecordset(glbSQL, 0, _
                                       glbDataBaseEmpresa, _
                                       glbDatabaseEmpresaODBC, dbOpenSnapshot, _
                                       glbPlataforma) = False Then
                supRollback()
                Exit Function
            End If
            rsNegativo.MoveNext()
        Loop
        rsNegativo.Close()


        ' Fourth phase: collects the distinct keys, including verba, of type 4 'C' lines in this
        ' competence.
        glbSQL = "Select distinct cdContaContabil , cdDespesa,  cdFornecedor, cdContaExercicioAPagar, cdCentroCusto, cdFornecedorRetencao, cdverba From ICMovimento"
        glbSQL = glbSQL & " where dtlancamento = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and cdTipoDespesa = 4"
        glbSQL = glbSQL & " and inRetificacao = 'C'"

        If supCreateRecordset(glbSQL, 0, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, dbOpenDynaset, _
                            glbPlataforma, rsNegativo) = False Then
            Exit Function
        End If
        Do While Not rsNegativo.EOF
            ' Deletes the existing type 12 rows for each key before the totals are rebuilt; a null
            ' payable-year account leaves that column out of the filter.
            glbSQL = " DELETE  from ICMovimento_ES"

            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " dtLancamento = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and cdTipoRegistro = 12"

            glbSQL = glbSQL & " and cdContaContabil = " & rsNegativo!cdContaContabil.Value
            glbSQL = glbSQL & " and cdDespesa = " & rsNegativo!cdDespesa.Value
            glbSQL = glbSQL & " and cdFornecedor = " & rsNegativo!cdFornecedor.Value
            If Not IsNull(rsNegativo!cdContaExercicioAPagar.Value) Then
                glbSQL = glbSQL & " and cdContaExercicioAPagar = " & rsNegativo!cdContaExercicioAPagar.Value
            End If
            glbSQL = glbSQL & " and cdCentroCusto = " & rsNegativo!cdCentroCusto.Value
            glbSQL = glbSQL & " and cdFornecedorRetencao = " & rsNegativo!cdFornecedorRetencao.Value
            ' The result of the delete is not checked, so a failure here does not stop the method.
            supCreateRecordset(glbSQL, 0, _
                                     glbDataBaseEmpresa, _
                                     glbDatabaseEmpresaODBC, dbOpenSnapshot, _
                                     glbPlataforma)

            rsNegativo.MoveNext()
        Loop
        ' Rewinds the key set for the rebuild pass.
        rsNegativo.MoveFirst()

        Do While Not rsNegativo.EOF
            ' Debit and credit restart at zero for each key.
            Dim vlDebito As Decimal = 0
            Dim VlCredito As Decimal = 0
            glbSQL = "Select * From ICMovimento"
            glbSQL = glbSQL & " where dtlancamento = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and cdTipoDespesa = 4"
            glbSQL = glbSQL & " and cdVerba = " & rsNegativo!cdverba.Value

            glbSQL = glbSQL & " and cdContaContabil = " & rsNegativo!cdContaContabil.Value
            glbSQL = glbSQL & " and cdDespesa = " & rsNegativo!cdDespesa.Value
            glbSQL = glbSQL & " and cdFornecedor = " & rsNegativo!cdFornecedor.Value
            If Not IsNull(rsNegativo!cdContaExercicioAPagar.Value) Then
                glbSQL = glbSQL & " and cdContaExercicioAPagar = " & rsNegativo!cdContaExercicioAPagar.Value
            End If
            glbSQL = glbSQL & " and cdCentroCusto = " & rsNegativo!cdCentroCusto.Value
            glbSQL = glbSQL & " and cdFornecedorRetencao = " & rsNegativo!cdFornecedorRetencao.Value

            If supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenDynaset, _
                                  glbPlataforma, Rs3) = False Then
                Exit Function
            End If
            Do While Not Rs3.EOF
                If Rs3!tpNatureza.Value = "D" Then
                    vlDebito = vlDebito + Rs3!vlLotacao.Value
                Else
                    VlCredito = VlCredito + Rs3!vlLotacao.Value
                End If
                Rs3.MoveNext()
            Loop

            ' A key is rebuilt only when it has both debit and credit lines; the amount is credit
            ' minus debit, so credit 800 and debit 300 give 500. MovePrevious returns from EOF to
            ' the last line, whose fields supply the key.
            If vlDebito > 0 And VlCredito > 0 Then
                Rs3.MovePrevious()
                Dim VlMov As Decimal = 0
                VlMov = VlCredito - vlDebito

                ' Existence check whose result is read from glbSnapShot. Keys differing only by
                ' verba share a target row, so the second verba finds the row inserted for the
                ' first and updates it.
                glbSQL = " Select top 1 * from ICMovimento_ES"
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & " dtLancamento = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and cdTipoRegistro = 12"

                glbSQL = glbSQL & " and cdContaContabil = " & Rs3!cdContaContabil.Value
                glbSQL = glbSQL & " and cdDespesa = " & Rs3!cdDespesa.Value
                glbSQL = glbSQL & " and cdFornecedor = " & Rs3!cdFornecedor.Value
                If Not IsNull(Rs3!cdContaExercicioAPagar.Value) Then
                    glbSQL = glbSQL & " and cdContaExercicioAPagar = " & Rs3!cdContaExercicioAPagar.Value
                End If
                glbSQL = glbSQL & " and cdCentroCusto = " & Rs3!cdCentroCusto.Value
                glbSQL = glbSQL & " and cdFornecedorRetencao = " & Rs3!cdFornecedorRetencao.Value
                supCreateRecordset(glbSQL, 0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, dbOpenDynaset, _
                                      glbPlataforma)
                If Not glbSnapShot.EOF Then
                    ' Adds the amount and recomputes the base from the new movement and the row's
                    ' percentage.
                    strSQL = "UPDATE ICMovimento_ES SET vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(VlMov)
                    strSQL = strSQL & " , VLBASECALCULO = (vlMovimento + " & supConverteNumeroFormatoAmericano(VlMov) & ") / (VLPERCCONTRIBUICAO /100)"
                    strSQL = strSQL & " WHERE "
                    strSQL = strSQL & " dtLancamento = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                    strSQL = strSQL & " and cdTipoRegistro = 12"

                    strSQL = strSQL & " and cdContaContabil = " & Rs3!cdContaContabil.Value
                    strSQL = strSQL & " and cdDespesa = " & Rs3!cdDespesa.Value
                    strSQL = strSQL & " and cdFornecedor = " & Rs3!cdFornecedor.Value
                    strSQL = strSQL & " and cdContaExercicioAPagar = " & Rs3!cdContaExercicioAPagar.Value
                    strSQL = strSQL & " and cdCentroCusto = " & Rs3!cdCentroCusto.Value
                    strSQL = strSQL & " and cdFornecedorRetencao = " & Rs3!cdFornecedorRetencao.Value
                Else
                    ' Builds an INSERT whose leading columns come from the last line, with null
                    ' optional codes written as 0.
                    strSQL = "INSERT INTO ICMovimento_ES"
                    strSQL = strSQL & "(cdTipoIntegracao,dtLancamento,dtMovimento,cdTipoRegistro,cdContaContabil,cdDespesa,cdFornecedor,"
                    strSQL = strSQL & "cdUnidadeFinanceira,cdObjetoDespesa,cdContaExercicioAPagar,cdBancoCaixa,vlMovimento,cdFonteRecurso,cdContraFonteRecurso,"
                    strSQL = strSQL & "cdCentroCusto,cdFornecedorRetencao,cdUnidadeGestora,"
                    strSQL = strSQL & " CDCONVENIO,"
                    strSQL = strSQL & " idEducacao,"
                    strSQL = strSQL & " nrContrato,"
                    strSQL = strSQL & " CdAplicacao,"
                    strSQL = strSQL & " cdTCE,"
                    strSQL = strSQL & " cdRegimePrevidenciario,vlPercContribuicao,vlBaseCalculo)"
                    strSQL = strSQL & " VALUES ("
                    strSQL = strSQL & 1 & ", "
                    strSQL = strSQL & "#" & Format6(pardtCompetencia, "MM/DD/YYYY", 0, 0) & "#, "
                    strSQL = strSQL & "#" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#, "

                    strSQL = strSQL & Val(parTipoRegistro) & ", "
                    strSQL = strSQL & Rs3!cdContaContabil.Value & ", "
                    ' _dsConta still holds whatever the first phase left in it.
                    If _dsConta <> "" Then
                        strSQL = strSQL & _dsConta & ", "
                    Else
                        strSQL = strSQL & Rs3!cdDespesa.Value & ", "
                    End If

                    strSQL = strSQL & Rs3!cdFornecedor.Value & ", "

                    strSQL = strSQL & _
                        If(IsNull(Rs3!cdUnidadeFinanceira.Value), 0, _
                                Rs3!cdUnidadeFinanceira.Value) & ", "
                    strSQL = strSQL & _
                        If(IsNull(Rs3!cdObjetoDespesa.Value), 0, _
                            Rs3!cdObjetoDespesa.Value) & ", "

                    strSQL = strSQL & _
                        If(IsNull(Rs3!cdContaExercicioAPagar.Value), 0, _
                                                        Rs3!cdContaExercicioAPagar.Value) & ", "

                    strSQL = strSQL & Rs3!cdBancoCaixa.Value & ", "

                    strSQL = strSQL & supConverteNumeroFormatoAmericano(VlMov) & ", "

                    strSQL = strSQL & Rs3!cdFonteRecurso.Value & ", "
                    strSQL = strSQL & "0, "

                    strSQL = strSQL & Rs3!cdCentroCusto.Value & ", "
                    strSQL = strSQL & Rs3!cdFornecedorRetencao.Value & ", "
                    strSQL = strSQL & Rs3!cdUnidadeGestora.Value & ", "
                    strSQL = strSQL & If(IsNull(Rs3!cdConvenio.Value), 0, Rs3!cdConvenio.Value) & ", "
                    strSQL = strSQL & If(IsNull(Rs3!idEducacao.Value), 0, Rs3!idEducacao.Value) & ", "
                    strSQL = strSQL & If(IsNull(Rs3!nrContrato.Value), 0, Rs3!nrContrato.Value) & ", "
                    strSQL = strSQL & Rs3!cdAplicacao.Value & ", "
                    strSQL = strSQL & If(IsNull(Rs3!cdTCE.Value), 0, Rs3!cdTCE.Value) & ", "

                    ' Fetches the regime, VLCOMPLEMENTO and base for this matricula, contract and
                    ' verba from fichafinanceira, so they can complete the INSERT text.
                    glbSQL = " Select top 1 teste.vllotacao, ff2.VLMENSAL,  "
                    ' When the rescission date falls between the first day of pardtMovimento's
                    ' month and pardtMovimento, and the base is 0 and the complement empty, the
                    ' base and complement come from the tpcalculo 1 entry of the same competence,
                    ' matricula, contract, verba and rectification.
                    glbSQL = glbSQL & "                case when teste.dtrescisao between #" & Format6("01/" & Format6(pardtMovimento, "MM/YYYY", 0, 0), "MM/DD/YYYY", 0, 0) & "# and #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# and FF2.VLBASECALCULO = 0 and FF2.VLCOMPLEMENTO  = ''  then "
                    glbSQL = glbSQL & "                (Select vlbasecalculo from fichafinanceira fr where fr.dtCompetencia = ff2.dtcompetencia and fr.cdMatricula = ff2.cdmatricula"
                    glbSQL = glbSQL & "                               and fr.sqContrato = ff2.sqcontrato and fr.cdVerba = ff2.cdverba and fr.inRetificacao = ff2.inRetificacao"
                    glbSQL = glbSQL & "                               and fr.tpcalculo = 1 )"
                    glbSQL = glbSQL & "             else FF2.VLBASECALCULO end as vlbasecalculo,"
                    glbSQL = glbSQL & "                case when teste.dtrescisao between #" & Format6("01/" & Format6(pardtMovimento, "MM/YYYY", 0, 0), "MM/DD/YYYY", 0, 0) & "# and #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# and FF2.VLBASECALCULO = 0 and FF2.VLCOMPLEMENTO  = ''  then "
                    glbSQL = glbSQL & "                (Select VLCOMPLEMENTO from fichafinanceira fr where fr.dtCompetencia = ff2.dtcompetencia and fr.cdMatricula = ff2.cdmatricula"
                    glbSQL = glbSQL & "                               and fr.sqContrato = ff2.sqcontrato and fr.cdVerba = ff2.cdverba and fr.inRetificacao = ff2.inRetificacao"
                    glbSQL = glbSQL & "                               and fr.tpcalculo = 1 )"
                    glbSQL = glbSQL & "             else FF2.VLCOMPLEMENTO end as VLCOMPLEMENTO,"
                    glbSQL = glbSQL & "    FF2.cdverba , TESTE.cdLocalContabil, "
                    glbSQL = glbSQL & " TESTE.cdCategoriaRetencao, TESTE.cdVerbaRetencao, TESTE.cdContaContabil,  "
                    ' Uses the expense code when present; otherwise takes the text of an
                    ' ICMovimentoArquivo dsConta starting at character 7, up to the next '@'
                    ' within seven characters.
                    glbSQL = glbSQL & " case when not TESTE.cdDespesa is null then convert(varchar(20),  TESTE.cdDespesa)"
                    glbSQL = glbSQL & " Else"
                    glbSQL = glbSQL & " (Select top 1 substring(dsConta,7,charindex('@', substring(dsConta,7,7)) -1) from ICMovimentoArquivo"
                    glbSQL = glbSQL & "    Where cdverba = TESTE.cdVerbaRetencao"
                    glbSQL = glbSQL & "    and cdCategoriaEconomica = teste.cdCategoriaRetencao"
                    glbSQL = glbSQL & "    and dtLancamento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
                    glbSQL = glbSQL & "    and cdtipodespesa = teste.cdtipodespesaretencao"
                    glbSQL = glbSQL & "    and cdverba = teste.cdverbaretencao"
                    glbSQL = glbSQL & "    and cdlocalcontabil = teste.cdLocalContabil )"
                    glbSQL = glbSQL & " end  As cdDespesa , "
                    glbSQL = glbSQL & " TESTE.cdFornecedor , "
                    glbSQL = glbSQL & " ff2.dtcompetencia , ff2.cdmatricula, ff2.sqcontrato, teste.cdUnidadeGestora, teste.CDFORNECEDORRetencao, teste.cdCentroCusto,"
                    glbSQL = glbSQL & " teste.cdFonteRecurso, teste.cdContaExercicioAPagar, teste.cdUnidadeFinanceira, teste.cdObjetoDespesa, teste.cdBancoCaixa, teste.cd_tipo_fundo as cdRegimePrevidenciario"
                    glbSQL = glbSQL & "                             , 0 AS CDCONVENIO"
                    glbSQL = glbSQL & "                             ,   0 AS idEducacao"
                    glbSQL = glbSQL & "                             , 0 as nrContrato"
                    glbSQL = glbSQL & "                             , teste.cdAplicacao"
                    glbSQL = glbSQL & "                             , 0 AS cdTCE"
                    glbSQL = glbSQL & " , TESTE.CDTIPODESPESARETENCAO"
                    glbSQL = glbSQL & " from fichafinanceira ff2"
                    glbSQL = glbSQL & " inner join ("
                    glbSQL = glbSQL & "      Select ICM.cdverba , icm.cdmatricula, icm.sqcontrato,  icm.tpCalculo , icm.dtLancamento , ICM.CDLOCALCONTABIL, "
                    glbSQL = glbSQL & "     ICM2.cdCategoriaRetencao , "
                    glbSQL = glbSQL & "      ICM.cdVerbaRetencao,  "

                    ' The derived table teste pairs each type 4 line with the line whose verba is
                    ' its retention verba, and falls back to the paired line for account, cost
                    ' centre and payable-year account when the type 4 line has none.
                    glbSQL = glbSQL & "    case when not ICM2.cdDespesa is null and icm2.cdTipoDespesa = 3 then "
                    glbSQL = glbSQL & "           ICM2.cdContaContabil "
                    glbSQL = glbSQL & "     else ICM.cdDespesa end as  cdDespesa, "
                    glbSQL = glbSQL & "    case when not ICM.cdContaContabil is null then "
                    glbSQL = glbSQL & "           ICM.cdContaContabil "
                    glbSQL = glbSQL & "     else ICM2.cdContaContabil end as  cdContaContabil, "
                    glbSQL = glbSQL & "      icm.cdUnidadeGestora, ICM.cdFornecedor, ICM.CDFORNECEDORRetencao , "
                    glbSQL = glbSQL & "    case when not ICM.cdCentroCusto is null then "
                    glbSQL = glbSQL & "           ICM.cdCentroCusto "
                    glbSQL = glbSQL & "     else ICM2.cdCentroCusto end as  cdCentroCusto, "
                    glbSQL = glbSQL & "       ICM.cdFonteRecurso, "
                    glbSQL = glbSQL & "    case when not ICM.cdContaExercicioAPagar is null then "
                    glbSQL = glbSQL & "           ICM.cdContaExercicioAPagar "
                    glbSQL = glbSQL & "     else ICM2.cdContaExercicioAPagar end as  cdContaExercicioAPagar, "
                    glbSQL = glbSQL & " ICM.cdUnidadeFinanceira, ICM.cdObjetoDespesa, ICM.cdBancoCaixa, TCFP.cd_tipo_Fundo,  icm.cdtipodespesaretencao"
                    glbSQL = glbSQL & "                             , 0 AS CDCONVENIO"
                    glbSQL = glbSQL & "                             ,   0 AS idEducacao"
                    glbSQL = glbSQL & "                             , 0 as nrContrato"
                    glbSQL = glbSQL & "                             , icm2.cdAplicacao"
                    glbSQL = glbSQL & "                             , 0 AS cdTCE"
                    glbSQL = glbSQL & "                             , icm.vllotacao "
                    glbSQL = glbSQL & "                             , F.DTRESCISAO"
                    glbSQL = glbSQL & "      from icmovimento ICM"

                    glbSQL = glbSQL & "      inner join icmovimento icm2 on (icm2.cdVerba = icm.cdVerbaRetencao and icm2.cdLocalContabil = icm2.cdLocalContabil and icm.cdtipodespesa = 4 "
                    glbSQL = glbSQL & "          and icm2.cdMatricula = icm.cdMatricula  and icm2.sqContrato = icm.sqcontrato and icm.dtLancamento = icm2.dtLancamento)      "

                    glbSQL = glbSQL & "      left join icevento ICEV on (icev.cdevento = icm.cdverba  )"
                    glbSQL = glbSQL & "      left join funcionario f on  (f.cdmatricula = icm.cdmatricula and f.sqcontrato = icm.sqcontrato)"
                    glbSQL = glbSQL & "      left join VINCULOEMPREGATICIO  VE on (VE.cdvinculoempregaticio = f.cdvinculoempregaticio )"
                    glbSQL = glbSQL & "      left join historicofundoprevidencia  HFP on (HFP.cdMatricula = f.cdmatricula and hfp.sqcontrato= f.sqcontrato)"
                    glbSQL = glbSQL & "      left join fichafinanceira ff on  (ff.cdmatricula = icm.cdmatricula and ff.sqcontrato = icm.sqcontrato and ff.tpCalculo = icm.tpCalculo and ff.dtcompetencia = icm.dtlancamento and  ff.cdverba = icm.cdverba)"
                    glbSQL = glbSQL & "      left join tipofundoprevidencia TFP on (tfp.cdFundoPrevidencia = hfp.cdFundoPrevidencia )"
                    glbSQL = glbSQL & "      left join TCES_FUNDO_PREVIDENCIA TCFP on (tfp.cdFundoPrevidencia = TCFP.cd_Fundo_Previdencia ) "
                    ' Restricts teste to this competence, to events of the competence's year and
                    ' month with reference 0, to bonds with tpinss 'E', and to employees with a
                    ' fund above 0.
                    glbSQL = glbSQL & "      where icm.dtlancamento = #" & Format6(pardtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
                    glbSQL = glbSQL & "       and  icev.nranoexercicio = " & Format6(pardtCompetencia, "YYYY", 0, 0) & "  and icev.nrmesexercicio = " & Format6(pardtCompetencia, "MM", 0, 0)
                    ' The fund history must begin no later than one month after the competence
                    ' minus one day, and must have no end or end on or after the competence.
                    glbSQL = glbSQL & "      and hfp.dtinicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("M", 1, Format6(pardtCompetencia, "DD/MM/YYYY", 0, 0))), "MM/DD/YYYY", 0, 0) & "# and (hfp.dtfim is null or hfp.dtFim >= #" & Format6(pardtCompetencia, "MM/DD/YYYY", 0, 0) & "#)"

                    glbSQL = glbSQL & "      and ve.tpinss = 'E'"
                    glbSQL = glbSQL & "      and icev.cdReferencia  = 0"
                    glbSQL = glbSQL & "      and icm.cdTipoDespesa = 4"
                    glbSQL = glbSQL & "      and TFP.cdfundoprevidencia > 0 "
                    glbSQL = glbSQL & "      and icm.tpCalculo = " & glfTpCalculo
                    glbSQL = glbSQL & "      and "
                    ' Accepts verbas mapped from the fund's cdverbadescfolha or cdVerbaDesc13Slr,
                    ' either through the employee's bond or bond 0 when the fund is 1, or taken
                    ' directly from the fund when the fund is above 1.
                    glbSQL = glbSQL & " ( "
                    glbSQL = glbSQL & "     (icm.cdVerba ="
                    glbSQL = glbSQL & "         ("
                    glbSQL = glbSQL & "             SELECT cdVerbaDestino"
                    glbSQL = glbSQL & "             From vinculoempregaticioverba"
                    glbSQL = glbSQL & "             Where cdVinculoEmpregaticio = VE.cdVinculoEmpregaticio"
                    glbSQL = glbSQL & "               AND cdverbaorigem = TFP.cdverbadescfolha"
                    glbSQL = glbSQL & "                 and tfp.cdFundoPrevidencia = 1"
                    glbSQL = glbSQL & "             UNION"
                    glbSQL = glbSQL & "             SELECT TFP1.cdverbadescfolha FROM TIPOFUNDOPREVIDENCIA TFP1"
                    glbSQL = glbSQL & "             WHERE TFP1.cdFundoprevidencia = tfp.cdfundoprevidencia"
                    glbSQL = glbSQL & "             and TFP1.cdFundoprevidencia > 1 "
                    glbSQL = glbSQL & "          )"
                    glbSQL = glbSQL & "         OR icm.cdVerba ="
                    glbSQL = glbSQL & "         ("
                    glbSQL = glbSQL & "             SELECT cdVerbaDestino"
                    glbSQL = glbSQL & "             From vinculoempregaticioverba"
                    glbSQL = glbSQL & "             Where cdVinculoEmpregaticio = 0"
                    glbSQL = glbSQL & "               AND cdverbaorigem = TFP.cdverbadescfolha"
                    glbSQL = glbSQL & "                 and tfp.cdFundoPrevidencia = 1  "
                    glbSQL = glbSQL & "             UNION"
                    glbSQL = glbSQL & "             SELECT TFP1.cdverbadescfolha FROM TIPOFUNDOPREVIDENCIA TFP1"
                    glbSQL = glbSQL & "             WHERE TFP1.cdFundoprevidencia = tfp.cdfundoprevidencia"
                    glbSQL = glbSQL & "             and TFP1.cdFundoprevidencia > 1 "
                    glbSQL = glbSQL & "         )"
                    glbSQL = glbSQL & "      )"
                    glbSQL = glbSQL & "    OR (icm.cdVerba ="
                    glbSQL = glbSQL & "         ("
                    glbSQL = glbSQL & "             SELECT cdVerbaDestino"
                    glbSQL = glbSQL & "             From vinculoempregaticioverba"
                    glbSQL = glbSQL & "             Where cdVinculoEmpregaticio = VE.cdVinculoEmpregaticio"
                    glbSQL = glbSQL & "               AND cdverbaorigem = TFP.cdVerbaDesc13Slr"
                    glbSQL = glbSQL & "                 and tfp.cdFundoPrevidencia = 1"
                    glbSQL = glbSQL & "             UNION"
                    glbSQL = glbSQL & "             SELECT TFP1.cdVerbaDesc13Slr FROM TIPOFUNDOPREVIDENCIA TFP1"
                    glbSQL = glbSQL & "             WHERE TFP1.cdFundoprevidencia = tfp.cdfundoprevidencia"
                    glbSQL = glbSQL & "             and TFP1.cdFundoprevidencia > 1 "
                    glbSQL = glbSQL & "         )"
                    glbSQL = glbSQL & "         OR icm.cdVerba ="
                    glbSQL = glbSQL & "         ("
                    glbSQL = glbSQL & "             SELECT cdVerbaDestino"
                    glbSQL = glbSQL & "             From vinculoempregaticioverba"
                    glbSQL = glbSQL & "             Where cdVinculoEmpregaticio = 0"
                    glbSQL = glbSQL & "                AND cdverbaorigem = TFP.cdVerbaDesc13Slr"
                    glbSQL = glbSQL & "                 and tfp.cdFundoPrevidencia = 1"
                    glbSQL = glbSQL & "             UNION"
                    glbSQL = glbSQL & "             SELECT TFP1.cdVerbaDesc13Slr FROM TIPOFUNDOPREVIDENCIA TFP1"
                    glbSQL = glbSQL & "             WHERE TFP1.cdFundoprevidencia = tfp.cdfundoprevidencia"
                    glbSQL = glbSQL & "             and TFP1.cdFundoprevidencia > 1 "
                    glbSQL = glbSQL & "         )"
                    glbSQL = glbSQL & "       )"
                    glbSQL = glbSQL & " )"
                    glbSQL = glbSQL & "      ) teste on (FF2.cdmatricula = teste.cdmatricula and ff2.sqcontrato = teste.sqcontrato and ff2.dtcompetencia = #" & Format6(pardtCompetencia, "MM/DD/YYYY", 0, 0) & "# and ff2.cdverba = teste.CDVERBA)"
                    glbSQL = glbSQL & "    WHERE FF2.TPCALCULO = "
                    ' A positive glfTpCalculo fixes the calculation type; otherwise ff2 must match
                    ' the calculation type of the teste row it joined.
                    If glfTpCalculo > 0 Then
                        glbSQL = glbSQL & glfTpCalculo
                    Else
                        glbSQL = glbSQL & " teste.tpCalculo "
                    End If
                    glbSQL = glbSQL & " and FF2.cdmatricula = " & Rs3!cdMatricula.Value

                    glbSQL = glbSQL & " and FF2.sqContrato = " & Rs3!Sqcontrato.Value
                    glbSQL = glbSQL & " and FF2.cdVerba = " & rsNegativo!cdverba.Value


                    ' With TOP 1, the row that sorts first by descending vlComplemento supplies
                    ' the values.
                    glbSQL = glbSQL & "  Order by vlComplemento desc  "


                    supCreateRecordset(glbSQL, 0, _
                                           glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC, dbOpenDynaset, _
                                           glbPlataforma, RS4)
                    ' Appends the mapped regime, the complement as percentage and the base; when
                    ' RS4 finds nothing, only the closing parenthesis is appended.
                    If Not RS4.EOF Then

                        cdRegime = RS4!cdregimeprevidenciario.Value
                        Select Case cdRegime
                            Case 1
                                strSQL = strSQL & cdRegime
                            Case 3
                                strSQL = strSQL & 2
                            Case 2
                                strSQL = strSQL & 3
                            Case 4
                                strSQL = strSQL & cdRegime
                        End Select
                        strSQL = strSQL & ","
                        strSQL = strSQL & supConverteNumeroFormatoAmericano(RS4!vlComplemento.Value) & ", "

                        strSQL = strSQL & supConverteNumeroFormatoAmericano(RS4!vlBaseCalculo.Value)
                    End If
                    strSQL = strSQL & ")"

                End If
                ' Runs the UPDATE or INSERT built above; failure rolls back and returns False.
                If supCreateRecordset(strSQL, 0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, dbOpenSnapshot, _
                                      glbPlataforma) = False Then
                    supRollback()
                    Exit Function
                End If
            End If


            ' Rs3 is closed on every key, whether or not it was rebuilt.
            Rs3.Close()
            rsNegativo.MoveNext()
        Loop


        ' Final pass: removes every ICMovimento_ES row of the competence, of any register type,
        ' whose vlMovimento is zero or negative, including rows that the subtractions above
        ' brought down to zero or below.
        strSQL = "DELETE FROM ICMovimento_ES "

        strSQL = strSQL & " WHERE dtLancamento = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        strSQL = strSQL & " AND VLMOVIMENTO <= 0 "

        If supCreateRecordset(strSQL, 0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenSnapshot, _
                                  glbPlataforma) = False Then
            supRollback()
            Exit Function
        End If
        ' Reached only when no checked step failed.
        Grava12_Temporario = True


    End Function


End Class
