' Validation routines for a bidding process (item quotes, winning proposals, delivery schedules
' and budget lines), a routine that copies report print settings from a model report, and a path
' splitter. The array-based routines copy 1-based arrays of glbItemObjeto and glbProposta records
' into SULibrary.clsContainer objects and hand them to the container-based checks, so field names
' must match on both sides. Most checks return ccTrue or True when they find a problem, show a
' message for the first one and stop. funConsisteQtdItemInformada is the reverse and returns True
' when the data is fine. Database work builds text in the shared global glbSQL and runs it through
' supCreateRecordset on glbDatabase, so each query overwrites the previous one.
Imports SULibrary
Imports VBLibrary

Public Module modLCMOD

    ''' <summary>
    ''' Compares each proposal against every item with the same lot and item number, and flags the
    ''' first pair where the proposal's unit price is above the item's quoted ceiling. Returns
    ''' ccTrue once a message has been shown, ccFalse otherwise.
    ''' </summary>
    Function fugConsisteValorCotacaoComValorUnitarioContainer(parItemObjeto As SULibrary.clsContainer,
                                                              parProposta As SULibrary.clsContainer) As Short

        On Error GoTo TrataErro

        ' The result is set before the scan, so it stays ccFalse when every pair passes and also
        ' when the error handler runs.
        fugConsisteValorCotacaoComValorUnitarioContainer = ccFalse

        Call parProposta.MoveFirst()

        Do While parProposta.EOF = False

            ' The inner scan leaves the item container at EOF, so it is moved back to its first
            ' row for every proposal; without this, only the first proposal would ever be
            ' compared.
            Call parItemObjeto.MoveFirst()

            Do While parItemObjeto.EOF = False

                ' A pair matches on lot and item number and fails only when the item quote is
                ' strictly lower. For example, a quote of 10.0000 with a proposal of 12.5000 is
                ' flagged, while a proposal of exactly 10.0000 passes.
                If parItemObjeto.Fields("nrlote").AsInteger = parProposta.Fields("nr_lote").AsInteger And
                   parItemObjeto.Fields("nrItem").AsInteger = parProposta.Fields("nr_Item_Proposta").AsInteger AndAlso
                   parItemObjeto.Fields("vlCotacaoItem").AsCurrency < parProposta.Fields("vl_Cotacao_Proposta").AsCurrency Then
                    ' Both amounts are formatted with four decimal places, so 12.5 is shown as
                    ' 12.5000.
                    SULibrary.modSULIB.supSMsgBox("O Valor Unitário do Lote " & parItemObjeto.Fields("nrlote").AsInteger &
                                           ", Item " & parItemObjeto.Fields("nrItem").AsInteger & " de R$" &
                                           VB6Methods.Format6(parProposta.Fields("vl_Cotacao_Proposta").AsCurrency, "#,####0.0000", 0, 0) & " deve ser menor que o Valor de Cotação da referida requisição que é de R$" &
                                           VB6Methods.Format6(parItemObjeto.FieldByName("vlCotacaoItem").AsCurrency, "#,####0.0000", 0, 0) & "." _
                  , ccExclamation)
                    ' Only the first violation is reported; any later pairs are not examined.
                    fugConsisteValorCotacaoComValorUnitarioContainer = ccTrue
                    Exit Function

                End If

                Call parItemObjeto.MoveNext()

            Loop

            Call parProposta.MoveNext()

        Loop

        Exit Function
TrataErro:
        ' Any runtime error is shown as a critical message, and the function returns the ccFalse
        ' it already holds.
        Call modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), ccExclamationCritical)

    End Function
    ''' <summary>
    ''' Array front end for the quote-versus-unit-price check. It copies the item and proposal
    ''' arrays into two temporary containers and returns the result of
    ''' fugConsisteValorCotacaoComValorUnitarioContainer.
    ''' </summary>
    Function ConsisteValorCotacaoComValorUnitario(ByRef tabItemObjeto() As glbItemObjeto, ByRef tabProposta() As glbProposta) As Short

        On Error GoTo TrataErro

        Dim i As Short
        Dim TabLoteItem As SULibrary.clsContainer
        Dim TabLoteItemProposta As SULibrary.clsContainer

        TabLoteItem = New SULibrary.clsContainer
        TabLoteItemProposta = New SULibrary.clsContainer

        ' Lot and item numbers are integer columns; the quote values use the library's
        ' typCTNDecimal4n2 decimal type.
        Call TabLoteItem.AddField("lote", SULibrary.enuContainerDataType.typCTNInteger)
        Call TabLoteItem.AddField("nritem", SULibrary.enuContainerDataType.typCTNInteger)
        Call TabLoteItem.AddField("vlCotacaoItem", SULibrary.enuContainerDataType.typCTNDecimal4n2)

        Call TabLoteItemProposta.AddField("lote", SULibrary.enuContainerDataType.typCTNInteger)
        Call TabLoteItemProposta.AddField("nrItemProposta", SULibrary.enuContainerDataType.typCTNInteger)
        Call TabLoteItemProposta.AddField("vlCotacaoProposta", SULibrary.enuContainerDataType.typCTNDecimal4n2)

        ' Both arrays are read from index 1 up to their upper bound, so element 0 is never copied.
        For i = 1 To VB6ArrayMethods.UBound6(tabItemObjeto, 1)
            Call TabLoteItem.Insert()
            TabLoteItem.FieldByName("lote").AsInteger = tabItemObjeto(i).Lote
            TabLoteItem.FieldByName("nritem").AsInteger = tabItemObjeto(i).nrItem
            TabLoteItem.FieldByName("vlCotacaoItem").AsCurrency = tabItemObjeto(i).vlCotacaoItem
        Next i

        For i = 1 To VB6ArrayMethods.UBound6(tabProposta, 1)
            Call TabLoteItemProposta.Insert()
            TabLoteItemProposta.FieldByName("lote").AsInteger = tabProposta(i).Lote
            TabLoteItemProposta.FieldByName("nrItemProposta").AsInteger = tabProposta(i).nrItemProposta
            TabLoteItemProposta.FieldByName("vlCotacaoProposta").AsCurrency = tabProposta(i).vlCotacaoProposta
        Next i

        ' The result comes entirely from the container check, including the ccTrue/ccFalse
        ' meaning.
        ConsisteValorCotacaoComValorUnitario = fugConsisteValorCotacaoComValorUnitarioContainer(TabLoteItem, TabLoteItemProposta)

        Exit Function
TrataErro:
        Call modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), ccExclamationCritical)

    End Function
    ''' <summary>
    ''' Scans the item container and flags the first item whose quote value is zero, returning
    ''' ccTrue after showing the lot and item in a message.
    ''' </summary>
    Function ConsisteCotacaoMaximaContainer(parItemObjeto As SULibrary.clsContainer) As Short

        On Error GoTo TrataErro

        ConsisteCotacaoMaximaContainer = ccFalse

        Call parItemObjeto.MoveFirst()

        Do While parItemObjeto.EOF = False
            ' Only an exact zero fails this test; for example, 0.01 passes, and so does a negative
            ' value.
            If parItemObjeto.FieldByName("vlCotacaoItem").AsCurrency = 0 Then
                Call SULibrary.modSULIB.supSMsgBox("O Valor de cotação do Lote " & parItemObjeto.FieldByName("lote").AsString & ", Item " & parItemObjeto.FieldByName("nritem").AsString & " deve ser maior que zero!", ccExclamation)
                ConsisteCotacaoMaximaContainer = ccTrue
                Exit Function
            End If
            Call parItemObjeto.MoveNext()
        Loop

        Exit Function
TrataErro:
        Call modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), ccExclamationCritical)

    End Function
    ''' <summary>
    ''' Array twin of ConsisteCotacaoMaximaContainer that reads vlCotacaoItem directly from each
    ''' element, from index 1 up.
    ''' </summary>
    Function ConsisteCotacaoMaxima(ByRef tabItemObjeto() As glbItemObjeto) As Short

        On Error GoTo TrataErro

        Dim i As Short

        ConsisteCotacaoMaxima = ccFalse

        ' Element 0 is not checked, following the 1-based convention of the other array routines.
        For i = 1 To VB6ArrayMethods.UBound6(tabItemObjeto, 1)
            If tabItemObjeto(i).vlCotacaoItem = 0 Then
                Call modSULIB.supSMsgBox("O Valor de cotação do Lote " & tabItemObjeto(i).Lote & ", Item " & tabItemObjeto(i).nrItem & " deve ser maior que zero!", ccExclamation)
                ConsisteCotacaoMaxima = ccTrue
                Exit Function
            End If
        Next i

        Exit Function
TrataErro:
        Call modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), ccExclamationCritical)

    End Function
    '----------------------------------------------------------------
    Function ConsisteDespesaOrgao(ByRef parOrcamentario() As glbOrcamentario,
                                  ByRef parOrgao() As typOrgao,
                                  pdtAnoProcesso As Object) As Short
        '----------------------------------------------------------------

        On Error GoTo TrataErro

        ' For each budget line, looks up its expense in the Despesa table for that line's exercise
        ' year. It then checks whether the expense's cdOrgaoReduzido equals the code of one of the
        ' requesting bodies in parOrgao. The first expense with no matching body is reported, and
        ' the function returns ccTrue.
        Dim i As Short
        Dim j As Short
        Dim intencontrou As Short

        Dim RegRecordset As DAORecordset

        ConsisteDespesaOrgao = ccFalse

        For j = 1 To VB6ArrayMethods.UBound6(parOrcamentario, 1)

            ' Val turns the expense code text into a number before it is placed in the SQL, and
            ' the exercise year is appended as a second condition.
            glbSQL = "SELECT * FROM Despesa WHERE cdDespesa = " & Val(parOrcamentario(j).cdDespesa)
            glbSQL = glbSQL & " AND dtAno = " & parOrcamentario(j).dtAnoExercicio

            ' If the query cannot be opened, the function returns at once with the ccFalse set
            ' above.
            If Not supCreateRecordset(glbSQL, ccFalse, glbDatabase, glbDataBaseODBC, ccForwardOnlyRecordset, glbPlataforma, RegRecordset) Then
                Exit Function
            End If

            If Not RegRecordset.EOF Then
                intencontrou = ccFalse
                ' parOrgao is scanned from index 1. Entries with a blank cdOrgao are skipped, so
                ' CInt is applied only to non-empty codes.
                For i = 1 To VB6ArrayMethods.UBound6(parOrgao, 1)
                    If parOrgao(i).cdOrgao <> "" Then
                        If RegRecordset("cdOrgaoReduzido").Value = CInt(parOrgao(i).cdOrgao) Then
                            intencontrou = ccTrue
                            Exit For
                        End If
                    End If
                Next i
            End If

            ' The recordset is closed on every pass because the same variable is reopened for the
            ' next budget line.
            RegRecordset.Close()

            ' Reaching this point without a match ends the whole check; later budget lines are not
            ' queried.
            If intencontrou = ccFalse Then
                Call modSULIB.supSMsgBox("A Despesa número " & parOrcamentario(j).cdDespesa & vbCr & "não está cadastrada para nenhum órgão solicitante !", ccExclamation)
                ConsisteDespesaOrgao = ccTrue
                Exit Function
            End If

        Next j

        Exit Function
TrataErro:
        Call modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), ccExclamationCritical)

    End Function
    '----------------------------------------------------------------
    Public Function fugConsisteDespesaOrgao(parOrcamentario As SULibrary.clsContainer,
                                            ByRef parOrgao() As typOrgao,
                                            pardtAnoProcesso As Short) As Boolean
        '----------------------------------------------------------------

        On Error GoTo TrataErro

        ' Container version of the expense-to-body check. It reads cdDespesa and dtAnoExercicio
        ' from each row of parOrcamentario and fetches only cdOrgaoReduzido from Despesa. It
        ' returns the Boolean True when an expense matches none of the requesting bodies.
        Dim i As Short
        Dim strSQL As String
        Dim RegRecordset As DAORecordset
        Dim blnencontrou As Boolean

        strSQL = String.Empty

        fugConsisteDespesaOrgao = False

        Call parOrcamentario.MoveFirst()

        ' The container cursor is moved to the first row before this loop and advanced at its end,
        ' so every budget row gets its own query.
        Do While parOrcamentario.EOF = False

            '- Seleciona os dados da despesa
            If Not supCreateRecordset("SELECT cdOrgaoReduzido FROM Despesa WHERE cdDespesa = " & parOrcamentario.FieldByName("cdDespesa").AsInteger _
                                          & " AND dtAno = " & parOrcamentario.FieldByName("dtAnoExercicio").AsInteger, _
                                  ccFalse, glbDatabase, glbDataBaseODBC, ccForwardOnlyRecordset,
                                  glbPlataforma, RegRecordset) Then
                ' A failed query leaves the function with the False assigned above.
                Exit Function
            End If

            If Not RegRecordset.EOF Then
                blnencontrou = False
                ' The requesting-body array is scanned here from index 0, and blank codes are
                ' skipped before the CInt comparison.
                For i = 0 To VB6ArrayMethods.UBound6(parOrgao, 1)
                    If parOrgao(i).cdOrgao <> "" Then
                        If RegRecordset("cdOrgaoReduzido").Value = CInt(parOrgao(i).cdOrgao) Then
                            blnencontrou = True
                            Exit For
                        End If
                    End If
                Next i
            End If

            ' The recordset is closed before the next row reopens the same variable.
            RegRecordset.Close()

            ' The message shows the expense code, and True is returned at the first expense
            ' without a body.
            If blnencontrou = False Then
                Call modSULIB.supSMsgBox("A Despesa número " & parOrcamentario.FieldByName("cdDespesa").AsInteger & vbCr &
                                         " não está cadastrada para nenhum órgão solicitante.", ccExclamation)
                fugConsisteDespesaOrgao = True
                Exit Function
            End If

            Call parOrcamentario.MoveNext()

        Loop

        Exit Function
TrataErro:
        Call modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), ccExclamationCritical)

    End Function
    ''' <summary>
    ''' For each item, adds up the quantities of all winning proposals for the same lot and item,
    ''' and flags the first item whose total is above its requested quantity (qtItemPesquisa).
    ''' </summary>
    Function fugConsisteGanhadoresXObjetoContainer(parItemObjeto As SULibrary.clsContainer,
                                                   parProposta As SULibrary.clsContainer) As Short

        On Error GoTo TrataErro

        Dim dcmQuantidade As Decimal

        fugConsisteGanhadoresXObjetoContainer = ccFalse

        Call parItemObjeto.MoveFirst()

        Do While parItemObjeto.EOF = False

            ' The total is cleared per item so that quantities never carry over from the previous
            ' item.
            dcmQuantidade = 0

            ' The proposal container is rewound for each item because the previous item's scan
            ' left it at EOF.
            Call parProposta.MoveFirst()

            Do While parProposta.EOF = False
                ' Mid$ from position 1 keeps the whole in_Vencedor text, so after upper-casing it
                ' must equal "S" exactly. A proposal counts only if it is a winner and has the
                ' same lot and item number.
                If UCase$(Mid$(parProposta.FieldByName("in_Vencedor").AsString, 1)) = "S" And parItemObjeto.FieldByName("nrlote").AsInteger = parProposta.FieldByName("nr_lote").AsInteger And
                   parItemObjeto.FieldByName("nrItem").AsInteger = parProposta.FieldByName("nr_Item_Proposta").AsInteger Then
                    dcmQuantidade = dcmQuantidade + parProposta.FieldByName("qt_Item_Proposta").AsCurrency
                End If
                Call parProposta.MoveNext()
            Loop

            ' The comparison is strict. For example, with 100 requested, winners of 60 and 50 add
            ' up to 110 and are flagged, while 60 and 40 add up to exactly 100 and pass.
            If dcmQuantidade > parItemObjeto.FieldByName("qtItemPesquisa").AsCurrency Then
                fugConsisteGanhadoresXObjetoContainer = ccTrue
                Call SULibrary.modSULIB.supSMsgBox("A quantidade das propostas vencedoras do Item número " & parItemObjeto.FieldByName("nritem").AsInteger & vbCr &
                                        "do Lote número " & parItemObjeto.FieldByName("nrlote").AsInteger & " ultrapassa a quantidade pedida.", ccExclamation)
                Exit Function
            End If

            Call parItemObjeto.MoveNext()
        Loop

        Exit Function
TrataErro:
        Call modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), ccExclamationCritical)

    End Function
    ''' <summary>
    ''' Mixed version of the winners check: items come from a container and proposals from an array.
    ''' For each item it flags either winning quantities above qtItemObjeto, or proposals for the
    ''' item with none marked as winner. The result is assigned only when an item is flagged.
    ''' </summary>
    Function ConsisteGanhadoresXObjeto2(parItemObjeto As SULibrary.clsContainer,
                                        ByRef tabProposta() As glbProposta) As Short

        Dim tp As SULibrary.clsContainer

        Dim i As Short
        Dim dcmQuantidade As Decimal

        tp = New SULibrary.clsContainer

        Call tp.AddField("nr_lote", SULibrary.enuContainerDataType.typCTNInteger)
        Call tp.AddField("nr_Item_Proposta", SULibrary.enuContainerDataType.typCTNInteger)
        Call tp.AddField("in_Vencedor", SULibrary.enuContainerDataType.typCTNBoolean)
        Call tp.AddField("qt_Item_Proposta", SULibrary.enuContainerDataType.typCTNDecimal4n2)

        ' Proposals are copied from index 1, and the winner flag is upper-cased on the way in so
        ' that the 'S' filter below finds it.
        For i = 1 To VB6ArrayMethods.UBound6(tabProposta, 1)
            Call tp.Insert()
            tp.FieldByName("nr_lote").AsInteger = tabProposta(i).Lote
            tp.FieldByName("nr_Item_Proposta").AsInteger = tabProposta(i).nrItemProposta
            tp.FieldByName("in_Vencedor").AsString = UCase$(Mid$(tabProposta(i).inVencedor.Value, 1))
            tp.FieldByName("qt_Item_Proposta").AsCurrency = tabProposta(i).qtItemProposta
        Next i


        Call parItemObjeto.MoveFirst()

        Do While parItemObjeto.EOF = False

            dcmQuantidade = 0

            ' SumWhere totals qt_Item_Proposta over the rows that match the filter text. For lot 2
            ' and item 5, the filter reads: in_Vencedor = 'S' AND NR_LOTE = 2 and nr_Item_Proposta
            ' = 5.
            dcmQuantidade = tp.SumWhere("qt_Item_Proposta", "in_Vencedor = 'S' AND NR_LOTE = " & parItemObjeto.FieldByName("lote").AsString & " and nr_Item_Proposta = " & parItemObjeto.FieldByName("nrItem").AsString)

            ' More winning quantity than requested is reported first; Exit Do then ends the scan,
            ' and the function ends straight after the loop.
            If dcmQuantidade > parItemObjeto.FieldByName("qtItemObjeto").AsCurrency Then
                ConsisteGanhadoresXObjeto2 = ccTrue
                Call SULibrary.modSULIB.supSMsgBox("A quantidade das propostas vencedoras do Item número " & parItemObjeto.FieldByName("nritem").AsInteger & vbCr &
                                        "do Lote número " & parItemObjeto.FieldByName("lote").AsInteger & " ultrapassa a quantidade pedida.", ccExclamation)
                Exit Do
            End If

            ' A zero winning total combined with LocateWhere finding a proposal row for the same
            ' lot and item means the item received proposals but none was marked as winner.
            If dcmQuantidade = 0 And tp.LocateWhere("nr_lote = " & parItemObjeto.FieldByName("lote").AsInteger &
                                                    " AND nr_Item_Proposta = " & parItemObjeto.FieldByName("nritem").AsInteger,
                                                    True) Then
                ConsisteGanhadoresXObjeto2 = ccTrue
                Call SULibrary.modSULIB.supSMsgBox("O Item número " & parItemObjeto.FieldByName("nritem").AsInteger & vbCr &
                                        "do Lote número " & parItemObjeto.FieldByName("lote").AsInteger & " não possui proposta vencedora.", ccExclamation)
                Exit Do
            End If

            Call parItemObjeto.MoveNext()
        Loop

    End Function
    ''' <summary>
    ''' Array front end for fugConsisteGanhadoresXObjetoContainer. It builds an item container and a
    ''' proposal container using the exact field names that the container routine reads, and returns
    ''' that routine's result.
    ''' </summary>
    Function ConsisteGanhadoresXObjeto(ByRef tabItemObjeto() As glbItemObjeto,
                                       ByRef tabProposta() As glbProposta) As Short

        On Error GoTo TrataErro

        Dim ti As SULibrary.clsContainer
        Dim tp As SULibrary.clsContainer
        Dim i As Short

        ti = New SULibrary.clsContainer
        tp = New SULibrary.clsContainer

        ' The requested quantity is stored under qtItemPesquisa because that is the field the
        ' container check compares against.
        Call ti.AddField("nrlote", SULibrary.enuContainerDataType.typCTNInteger)
        Call ti.AddField("nritem", SULibrary.enuContainerDataType.typCTNInteger)
        Call ti.AddField("qtItemPesquisa", SULibrary.enuContainerDataType.typCTNDecimal4n2)

        Call tp.AddField("nr_lote", SULibrary.enuContainerDataType.typCTNInteger)
        Call tp.AddField("nr_Item_Proposta", SULibrary.enuContainerDataType.typCTNInteger)
        Call tp.AddField("in_Vencedor", SULibrary.enuContainerDataType.typCTNBoolean)
        Call tp.AddField("qt_Item_Proposta", SULibrary.enuContainerDataType.typCTNDecimal4n2)

        For i = 1 To VB6ArrayMethods.UBound6(tabItemObjeto, 1)
            Call ti.Insert()
            ti.FieldByName("nrlote").AsInteger = tabItemObjeto(i).Lote
            ti.FieldByName("nritem").AsInteger = tabItemObjeto(i).nrItem
            ti.FieldByName("qtItemPesquisa").AsCurrency = tabItemObjeto(i).qtItemObjeto
        Next i

        For i = 1 To VB6ArrayMethods.UBound6(tabProposta, 1)
            Call tp.Insert()
            tp.FieldByName("nr_lote").AsInteger = tabProposta(i).Lote
            tp.FieldByName("nr_Item_Proposta").AsInteger = tabProposta(i).nrItemProposta
            ' The winner flag is copied unchanged; the container routine upper-cases it when it
            ' compares.
            tp.FieldByName("in_Vencedor").AsString = tabProposta(i).inVencedor.Value
            tp.FieldByName("qt_Item_Proposta").AsCurrency = tabProposta(i).qtItemProposta
        Next i

        ' The error handler below is reached only for failures during the copy or the delegated
        ' call.
        ConsisteGanhadoresXObjeto = fugConsisteGanhadoresXObjetoContainer(ti, tp)

        Exit Function
TrataErro:
        Call modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), ccExclamationCritical)

    End Function
    ''' <summary>
    ''' Checks that the schedule quantities of each item add up exactly to the item's quantity. It
    ''' then makes sure no delivery date falls before the date in mskData, and may rewrite those
    ''' dates in the caller's tabCronograma, which is passed ByRef. It returns ccTrue when the user
    ''' must correct data.
    ''' </summary>
    Function ConsisteItemCronograma(ByRef tabItemObjeto() As glbItemObjeto,
                                    ByRef tabCronograma() As glbCronograma,
                                    mskData As Object) As Short

        On Error GoTo TrataErro

        Dim i As Short
        Dim j As Short

        Dim intresp As Short
        Dim dcmquantidadeItem As Decimal

        ConsisteItemCronograma = ccFalse

        For i = 1 To VB6ArrayMethods.UBound6(tabItemObjeto, 1)
            ' The running total restarts for each item so that schedule rows of one item never
            ' count toward another.
            dcmquantidadeItem = 0

            For j = 1 To VB6ArrayMethods.UBound6(tabCronograma, 1)
                If tabItemObjeto(i).Lote = tabCronograma(j).Lote And tabItemObjeto(i).nrItem = tabCronograma(j).nrItem Then
                    ' CDec converts the schedule quantity so that the sum is done in Decimal.
                    dcmquantidadeItem = dcmquantidadeItem + CDec(tabCronograma(j).qtItem)
                End If
            Next j

            ' Equality is required. For example, an item of 10 units with schedule rows of 4 and 6
            ' passes, 4 and 5 (total 9) fails, and an item with no schedule rows totals 0 and
            ' fails unless its own quantity is 0.
            If dcmquantidadeItem <> tabItemObjeto(i).qtItemObjeto Then
                Call modSULIB.supSMsgBox("A quantidade do Item número " & tabItemObjeto(i).nrItem & vbCr &
                        "do Lote número " & tabItemObjeto(i).Lote & vbCr &
                        "difere do digitado para o(s) cronograma(s) !", ccExclamation)
                ConsisteItemCronograma = ccTrue
                Exit Function
            End If
        Next i

        ' intresp records whether the user has already agreed to replace early dates, so the
        ' question is asked at most once per call.
        intresp = 0

        For j = 1 To VB6ArrayMethods.UBound6(tabCronograma, 1)
            ' DateDiff in days from the reference date to the delivery date is negative when
            ' delivery comes first. For example, reference 10/05 and delivery 08/05 give -2.
            If VB6VariantMethods.DateDiff6("d", VB6Methods.Format6(mskData, "dd/mm/yyyy", 0, 0), tabCronograma(j).dtEntrega, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                If intresp = 0 Then
                    If modSULIB.supFMsgBox("Data digitada no cronograma para o Lote número " & tabCronograma(j).Lote & vbCr &
                                "Item número " & tabCronograma(j).nrItem & vbCr &
                                "deve ser igual ou maior que a data de expedição e/ou abertura das propostas !" & vbCr & vbCr &
                                "Deseja colocar a data de Expedição/Abertura nos cronogramas ? ", ccQuestion, 0) = ccFsYes Then
                        ' After a Yes, every later early date in this loop is replaced without
                        ' asking again.
                        intresp = ccTrue
                        ' The replacement is the reference date formatted as dd/mm/yyyy, the same
                        ' text form used in the comparison.
                        tabCronograma(j).dtEntrega = VB6Methods.Format6(mskData, "dd/mm/yyyy", 0, 0)
                    Else
                        ' A No leaves the schedule unchanged and returns ccTrue so that the caller
                        ' stops.
                        ConsisteItemCronograma = ccTrue
                        Exit Function
                    End If
                Else
                    tabCronograma(j).dtEntrega = VB6Methods.Format6(mskData, "dd/mm/yyyy", 0, 0)
                End If
            End If
        Next j

        Exit Function
TrataErro:
        Call modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), ccExclamationCritical)

    End Function
    '--------------------------------------------------------------
    Function funPegaPastaArquivo(ByVal parNomePastaArquivo As String,
                                 ByVal parRetornarPastaOuArquivo As Short) As String
        '--------------------------------------------------------------

        Dim tabNomeCaminhoArquivo() As String
        ' Splits a path on backslashes. A mode of 1 returns the last segment (the file name). Any
        ' other value returns every earlier segment, each followed by a backslash (the folder).
        Dim intcont As Short

        funPegaPastaArquivo = ""
        ' With -1 as the limit and binary comparison, every backslash splits the text.
        tabNomeCaminhoArquivo = VB6Methods.Split6(parNomePastaArquivo, "\", -1, CompareMethod.Binary)

        If parRetornarPastaOuArquivo = 1 Then
            ' For example, "C:\Rel\LCREL3.XLS" with mode 1 gives "LCREL3.XLS". A path without any
            ' backslash comes back whole.
            funPegaPastaArquivo = tabNomeCaminhoArquivo(VB6ArrayMethods.UBound6(tabNomeCaminhoArquivo, 1))
        Else
            ' For example, "C:\Rel\LCREL3.XLS" in folder mode gives "C:\Rel\". A path without any
            ' backslash gives "" because the loop runs from 0 to -1.
            For intcont = 0 To (VB6ArrayMethods.UBound6(tabNomeCaminhoArquivo, 1) - 1)
                funPegaPastaArquivo = funPegaPastaArquivo & tabNomeCaminhoArquivo(intcont) & "\"
            Next intcont
        End If

    End Function
    '--------------------------------------------------------------
    Function funParametrosRelatorio(ByVal parSistema As String,
                                    ByVal parcdRelatorioNovo As Short,
                                    ByVal parCdRelatorioModelo As Short,
                                    ByVal parTipoAtualizacao As String,
                                    ByVal parNomeRelatorio As String,
                                    ByVal parDsTituloPrincipal As String,
                                    ByVal parDsCabecalho1 As String,
                                    ByVal parDsCabecalho2 As String) As Short
        '--------------------------------------------------------------

        Dim RegRecordsetModelo As DAORecordset
        ' Copies the print settings of a model report to a report with another code.
        ' parTipoAtualizacao "A" updates an existing target row, "I" inserts a missing one, and
        ' other combinations touch no ParametrosRelatorio row. The PCL rows of the target are then
        ' replaced by copies of the model's PCL rows. Returns ccTrue when the whole sequence ran.
        Dim RegRecordsetNovo As DAORecordset
        Dim RegRecordsetModeloPCL As DAORecordset
        Dim RegRecordsetNovoPCL As DAORecordset

        Dim strPastaArquivo As String = ""
        Dim strNomeArquivo As String = ""

        ' The result is ccFalse until the final step, so every early exit and error path reports
        ' failure.
        funParametrosRelatorio = ccFalse

        On Error GoTo TrataErro

        '- Habilita mufflon como ampulheta

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        '- Pega os dados do relatório modelo

        glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = " & parCdRelatorioModelo

        ' All four recordsets are opened before any write, because the update or insert reads
        ' model values and the PCL step needs both PCL sets.
        If Not supCreateRecordset(glbSQL, ccFalse, glbDatabase, glbDataBaseODBC, ccForwardOnlyRecordset,
                              glbPlataforma, RegRecordsetModelo) Then
            Exit Function
        End If

        ' Without a model row there is nothing to copy, so the user is told and the function ends
        ' with ccFalse.
        If RegRecordsetModelo.EOF Then
            Call supSMsgBox("Relatório modelo de número " & parCdRelatorioModelo & " não cadastrado do " & "GARMETIX LC" & ".", ccExclamation)
            RegRecordsetModelo.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        '- Pega os dados do relatório a ser alterado

        glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = " & parcdRelatorioNovo

        If Not supCreateRecordset(glbSQL, ccFalse, glbDatabase, glbDataBaseODBC, ccForwardOnlyRecordset,
                              glbPlataforma, RegRecordsetNovo) Then
            Exit Function
        End If

        '- Pega os modelos de PCL do Relatório

        glbSQL = "SELECT * FROM ParametrosRelatorioPCL WHERE cdRelatorio = " & parCdRelatorioModelo

        If Not supCreateRecordset(glbSQL, ccFalse, glbDatabase, glbDataBaseODBC, ccForwardOnlyRecordset,
                              glbPlataforma, RegRecordsetModeloPCL) Then
            Exit Function
        End If

        glbSQL = "SELECT * FROM ParametrosRelatorioPCL WHERE cdRelatorio = " & parcdRelatorioNovo

        If Not supCreateRecordset(glbSQL, ccFalse, glbDatabase, glbDataBaseODBC, ccForwardOnlyRecordset,
                              glbPlataforma, RegRecordsetNovoPCL) Then
            Exit Function
        End If

        ' Only the folder of the model's file is kept, passing ccFalse as the mode, so the new
        ' report writes into the same folder.
        strPastaArquivo = funPegaPastaArquivo(RegRecordsetModelo.Fields("dsNomeArquivo").Value, ccFalse) 'Pega a pasta do arquivo
        ' For example, a model file "C:\Rel\LCREL3.XLS" and new report code 12 produce
        ' "C:\Rel\LCREL12.XLS".
        strNomeArquivo = "LCREL" & parcdRelatorioNovo & ".XLS"

        ' "A" needs an existing target row. When the row is missing, only "I" inserts; an "A"
        ' request for a missing report, or an "I" for an existing one, skips this part.
        If RegRecordsetNovo.EOF = False And _
           parTipoAtualizacao = "A" Then

            '- Atualiza os parâmetros de relatórios

            glbSQL = "UPDATE ParametrosRelatorio SET "

            ' Blank or whitespace-only user texts are stored as a single space. Text values go
            ' through supDuplicaAspas and are enclosed in double quotes.
            glbSQL = glbSQL & "nmRelatorio = """ & supDuplicaAspas(If(Trim(parNomeRelatorio) = "", " ", parNomeRelatorio)) & """"
            glbSQL = glbSQL & ", tmLinha = " & RegRecordsetModelo.Fields("tmLinha").Value
            glbSQL = glbSQL & ", nrLinhasPagina = " & RegRecordsetModelo.Fields("nrLinhasPagina").Value
            glbSQL = glbSQL & ", nrColunas = " & RegRecordsetModelo.Fields("nrColunas").Value
            glbSQL = glbSQL & ", inImpressaoGrade = """ & supDuplicaAspas(RegRecordsetModelo.Fields("inImpressaoGrade").Value) & """"
            glbSQL = glbSQL & ", inUsaTrueGrid = """ & supDuplicaAspas(RegRecordsetModelo.Fields("inUsaTrueGrid").Value) & """"
            glbSQL = glbSQL & ", dsTituloPrincipal = """ & supDuplicaAspas(If(Trim(parDsTituloPrincipal) = "", " ", parDsTituloPrincipal)) & """"
            glbSQL = glbSQL & ", nmFonteTitulo = """ & supDuplicaAspas(RegRecordsetModelo.Fields("nmFonteTitulo").Value) & """"
            glbSQL = glbSQL & ", tmFonteTitulo = " & RegRecordsetModelo.Fields("tmFonteTitulo").Value
            glbSQL = glbSQL & ", inAlinhamentoTitulo = " & RegRecordsetModelo.Fields("inAlinhamentoTitulo").Value
            glbSQL = glbSQL & ", nrLinhasAposTitulo = " & RegRecordsetModelo.Fields("nrLinhasAposTitulo").Value
            glbSQL = glbSQL & ", dsCabecalho1 = """ & supDuplicaAspas(If(Trim(parDsCabecalho1) = "", " ", parDsCabecalho1)) & """"
            glbSQL = glbSQL & ", nmFonteCabecalho1 = """ & supDuplicaAspas(RegRecordsetModelo.Fields("nmFonteCabecalho1").Value) & """"
            glbSQL = glbSQL & ", tmFonteCabecalho1 = " & RegRecordsetModelo.Fields("tmFonteCabecalho1").Value
            glbSQL = glbSQL & ", inAlinhamentoCabecalho1 = " & RegRecordsetModelo.Fields("inAlinhamentoCabecalho1").Value
            glbSQL = glbSQL & ", nrLinhasAposCabecalho1 = " & RegRecordsetModelo.Fields("nrLinhasAposCabecalho1").Value
            glbSQL = glbSQL & ", dsCabecalho2 = """ & supDuplicaAspas(If(Trim(parDsCabecalho2) = "", " ", parDsCabecalho2)) & """"
            ' Model fields that may be null get fixed defaults: a space for texts, 0 or 1 for
            ' numbers, and True for some flags. This keeps the SQL text from containing an empty
            ' value.
            glbSQL = glbSQL & ", nmFonteCabecalho2 = """ & supDuplicaAspas(If(IsNull(RegRecordsetModelo.Fields("nmFonteCabecalho2").Value), " ", RegRecordsetModelo.Fields("nmFonteCabecalho2").Value)) & """"
            glbSQL = glbSQL & ", tmFonteCabecalho2 = " & RegRecordsetModelo.Fields("tmFonteCabecalho2").Value
            glbSQL = glbSQL & ", inAlinhamentoCabecalho2 = " & RegRecordsetModelo.Fields("inAlinhamentoCabecalho2").Value
            glbSQL = glbSQL & ", nrLinhasAposCabecalho2 = " & RegRecordsetModelo.Fields("nrLinhasAposCabecalho2").Value
            glbSQL = glbSQL & ", nmFonteDados = """ & supDuplicaAspas(RegRecordsetModelo.Fields("nmFonteDados").Value) & """"
            glbSQL = glbSQL & ", tmFonteDados = " & RegRecordsetModelo.Fields("tmFonteDados").Value
            glbSQL = glbSQL & ", inSaidaPadrao = " & RegRecordsetModelo.Fields("inSaidaPadrao").Value
            ' The stored file name is the model's folder joined with the generated name built
            ' above.
            glbSQL = glbSQL & ", dsNomeArquivo = """ & supDuplicaAspas(strPastaArquivo & strNomeArquivo) & """"
            glbSQL = glbSQL & ", inAcentuacao = " & If(IsNull(RegRecordsetModelo.Fields("inAcentuacao").Value), 0, RegRecordsetModelo.Fields("inAcentuacao").Value)
            glbSQL = glbSQL & ", inVisualizacao = " & If(IsNull(RegRecordsetModelo.Fields("inVisualizacao").Value), True, RegRecordsetModelo.Fields("inVisualizacao").Value)
            glbSQL = glbSQL & ", inSaidaCriptografada = " & If(IsNull(RegRecordsetModelo.Fields("inSaidaCriptografada").Value), True, RegRecordsetModelo.Fields("inSaidaCriptografada").Value)
            glbSQL = glbSQL & ", inImprimeRodape = " & If(IsNull(RegRecordsetModelo.Fields("inImprimeRodape").Value), True, RegRecordsetModelo.Fields("inImprimeRodape").Value)
            glbSQL = glbSQL & ", dsCaminhoFigura = """ & supDuplicaAspas(If(IsNull(RegRecordsetModelo.Fields("dsCaminhoFigura").Value), " ", RegRecordsetModelo.Fields("dsCaminhoFigura").Value)) & """"
            glbSQL = glbSQL & ", dsTextoFinal = """ & supDuplicaAspas(If(IsNull(RegRecordsetModelo.Fields("dsTextoFinal").Value), " ", RegRecordsetModelo.Fields("dsTextoFinal").Value)) & """"
            glbSQL = glbSQL & ", inImprimePanoFundo = " & If(IsNull(RegRecordsetModelo.Fields("inImprimePanoFundo").Value), -1, RegRecordsetModelo.Fields("inImprimePanoFundo").Value)
            glbSQL = glbSQL & ", nrCopias = " & If(IsNull(RegRecordsetModelo.Fields("nrCopias").Value), 1, RegRecordsetModelo.Fields("nrCopias").Value)

            ' The four figure measurements go through supConverteNumeroFormatoAmericano before
            ' being placed in the SQL text, and a null measurement is written as 0.
            If IsNull(RegRecordsetModelo.Fields("vlAlturaFigura").Value) Then
                glbSQL = glbSQL & ", vlAlturaFigura = 0"
            Else
                glbSQL = glbSQL & ", vlAlturaFigura = " & supConverteNumeroFormatoAmericano(RegRecordsetModelo.Fields("vlAlturaFigura").Value)
            End If

            If IsNull(RegRecordsetModelo.Fields("vlComprimentoFigura").Value) Then
                glbSQL = glbSQL & ", vlComprimentoFigura = 0"
            Else
                glbSQL = glbSQL & ", vlComprimentoFigura = " & supConverteNumeroFormatoAmericano(RegRecordsetModelo.Fields("vlComprimentoFigura").Value)
            End If

            If IsNull(RegRecordsetModelo.Fields("vlCoordenadaXFigura").Value) Then
                glbSQL = glbSQL & ", vlCoordenadaXFigura = 0"
            Else
                glbSQL = glbSQL & ", vlCoordenadaXFigura = " & supConverteNumeroFormatoAmericano(RegRecordsetModelo.Fields("vlCoordenadaXFigura").Value)
            End If

            If IsNull(RegRecordsetModelo.Fields("vlCoordenadaYFigura").Value) Then
                glbSQL = glbSQL & ", vlCoordenadaYFigura = 0"
            Else
                glbSQL = glbSQL & ", vlCoordenadaYFigura = " & supConverteNumeroFormatoAmericano(RegRecordsetModelo.Fields("vlCoordenadaYFigura").Value)
            End If

            glbSQL = glbSQL & ", vlMargemEsquerda = " & If(IsNull(RegRecordsetModelo.Fields("vlMargemEsquerda").Value), 0, RegRecordsetModelo.Fields("vlMargemEsquerda").Value)
            glbSQL = glbSQL & ", vlMargemSuperior = " & If(IsNull(RegRecordsetModelo.Fields("vlMargemSuperior").Value), 0, RegRecordsetModelo.Fields("vlMargemSuperior").Value)
            glbSQL = glbSQL & ", inOrientacao = " & If(IsNull(RegRecordsetModelo.Fields("inOrientacao").Value), 0, RegRecordsetModelo.Fields("inOrientacao").Value)

            ' Only the target report's row is updated.
            glbSQL = glbSQL & " WHERE cdRelatorio = " & parcdRelatorioNovo

            ' A failed execution jumps to the error handler instead of continuing with the PCL
            ' rows.
            If Not supCreateRecordset(glbSQL, ccFalse, glbDatabase, glbDataBaseODBC, ccExecuteSQL, glbPlataforma) Then
                GoTo TrataErro
            End If

        ElseIf RegRecordsetNovo.EOF And _
               parTipoAtualizacao = "I" Then

            '- Insere os parâmetros de relatórios

            glbSQL = "INSERT INTO ParametrosRelatorio ("
            ' The column list and the VALUES list below are built in the same order, so a column
            ' added to one must be added at the same position in the other.
            glbSQL = glbSQL & "cdRelatorio, "
            glbSQL = glbSQL & "nmRelatorio, "
            glbSQL = glbSQL & "tmLinha, "
            glbSQL = glbSQL & "nrLinhasPagina, "
            glbSQL = glbSQL & "nrColunas, "
            glbSQL = glbSQL & "inImpressaoGrade, "
            glbSQL = glbSQL & "inUsaTrueGrid, "
            glbSQL = glbSQL & "dsTituloPrincipal, "
            glbSQL = glbSQL & "nmFonteTitulo, "
            glbSQL = glbSQL & "tmFonteTitulo, "
            glbSQL = glbSQL & "inAlinhamentoTitulo, "
            glbSQL = glbSQL & "nrLinhasAposTitulo, "
            glbSQL = glbSQL & "dsCabecalho1, "
            glbSQL = glbSQL & "nmFonteCabecalho1, "
            glbSQL = glbSQL & "tmFonteCabecalho1, "
            glbSQL = glbSQL & "inAlinhamentoCabecalho1, "
            glbSQL = glbSQL & "nrLinhasAposCabecalho1, "
            glbSQL = glbSQL & "dsCabecalho2, "
            glbSQL = glbSQL & "nmFonteCabecalho2, "
            glbSQL = glbSQL & "tmFonteCabecalho2, "
            glbSQL = glbSQL & "inAlinhamentoCabecalho2, "
            glbSQL = glbSQL & "nrLinhasAposCabecalho2, "
            glbSQL = glbSQL & "nmFonteDados, "
            glbSQL = glbSQL & "tmFonteDados, "
            glbSQL = glbSQL & "inSaidaPadrao, "
            glbSQL = glbSQL & "dsNomeArquivo, "
            glbSQL = glbSQL & "inAcentuacao, "
            glbSQL = glbSQL & "inVisualizacao, "
            glbSQL = glbSQL & "inImprimeRodape, "
            glbSQL = glbSQL & "inSaidaCriptografada, "
            glbSQL = glbSQL & "dsCaminhoFigura, "
            glbSQL = glbSQL & "dsTextoFinal, "
            glbSQL = glbSQL & "inImprimePanoFundo, "
            glbSQL = glbSQL & "nrCopias, "
            glbSQL = glbSQL & "vlAlturaFigura, "
            glbSQL = glbSQL & "vlComprimentoFigura, "
            glbSQL = glbSQL & "vlCoordenadaXFigura, "
            glbSQL = glbSQL & "vlCoordenadaYFigura, "
            glbSQL = glbSQL & "vlMargemEsquerda, "
            glbSQL = glbSQL & "vlMargemSuperior, "
            glbSQL = glbSQL & "inOrientacao) "
            glbSQL = glbSQL & "VALUES ("
            ' The first value is the new report code itself, since the target row does not exist
            ' yet.
            glbSQL = glbSQL & parcdRelatorioNovo
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(parNomeRelatorio) = "", " ", parNomeRelatorio)) & """"
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("tmLinha").Value
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("nrLinhasPagina").Value
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("nrColunas").Value
            glbSQL = glbSQL & ", """ & supDuplicaAspas(RegRecordsetModelo.Fields("inImpressaoGrade").Value) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(RegRecordsetModelo.Fields("inUsaTrueGrid").Value) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(parDsTituloPrincipal) = "", " ", parDsTituloPrincipal)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(RegRecordsetModelo.Fields("nmFonteTitulo").Value) & """"
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("tmFonteTitulo").Value
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("inAlinhamentoTitulo").Value
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("nrLinhasAposTitulo").Value
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(parDsCabecalho1) = "", " ", parDsCabecalho1)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(RegRecordsetModelo.Fields("nmFonteCabecalho1").Value) & """"
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("tmFonteCabecalho1").Value
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("inAlinhamentoCabecalho1").Value
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("nrLinhasAposCabecalho1").Value
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(parDsCabecalho2) = "", " ", parDsCabecalho2)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(IsNull(RegRecordsetModelo.Fields("nmFonteCabecalho2").Value), " ", RegRecordsetModelo.Fields("nmFonteCabecalho2").Value)) & """"
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("tmFonteCabecalho2").Value
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("inAlinhamentoCabecalho2").Value
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("nrLinhasAposCabecalho2").Value
            glbSQL = glbSQL & ", """ & supDuplicaAspas(RegRecordsetModelo.Fields("nmFonteDados").Value) & """"
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("tmFonteDados").Value
            glbSQL = glbSQL & ", " & RegRecordsetModelo.Fields("inSaidaPadrao").Value
            glbSQL = glbSQL & ", """ & supDuplicaAspas(strPastaArquivo & strNomeArquivo) & """"
            glbSQL = glbSQL & ", " & If(IsNull(RegRecordsetModelo.Fields("inAcentuacao").Value), 0, RegRecordsetModelo.Fields("inAcentuacao").Value)
            ' Null flags become True, except inImprimePanoFundo, which uses True here but -1 in
            ' the update branch.
            glbSQL = glbSQL & ", " & If(IsNull(RegRecordsetModelo.Fields("inVisualizacao").Value), True, RegRecordsetModelo.Fields("inVisualizacao").Value)
            glbSQL = glbSQL & ", " & If(IsNull(RegRecordsetModelo.Fields("inImprimeRodape").Value), True, RegRecordsetModelo.Fields("inImprimeRodape").Value)
            glbSQL = glbSQL & ", " & If(IsNull(RegRecordsetModelo.Fields("inSaidaCriptografada").Value), True, RegRecordsetModelo.Fields("inSaidaCriptografada").Value)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(IsNull(RegRecordsetModelo.Fields("dsCaminhoFigura").Value), " ", RegRecordsetModelo.Fields("dsCaminhoFigura").Value)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(IsNull(RegRecordsetModelo.Fields("dsTextoFinal").Value), " ", RegRecordsetModelo.Fields("dsTextoFinal").Value)) & """"
            glbSQL = glbSQL & ", " & If(IsNull(RegRecordsetModelo.Fields("inImprimePanoFundo").Value), True, RegRecordsetModelo.Fields("inImprimePanoFundo").Value)
            glbSQL = glbSQL & ", " & If(IsNull(RegRecordsetModelo.Fields("nrCopias").Value), 1, RegRecordsetModelo.Fields("nrCopias").Value)

            If IsNull(RegRecordsetModelo.Fields("vlAlturaFigura").Value) Then
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(RegRecordsetModelo.Fields("vlAlturaFigura").Value)
            End If

            If IsNull(RegRecordsetModelo.Fields("vlComprimentoFigura").Value) Then
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(RegRecordsetModelo.Fields("vlComprimentoFigura").Value)
            End If

            If IsNull(RegRecordsetModelo.Fields("vlCoordenadaXFigura").Value) Then
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(RegRecordsetModelo.Fields("vlCoordenadaXFigura").Value)
            End If

            If IsNull(RegRecordsetModelo.Fields("vlCoordenadaYFigura").Value) Then
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(RegRecordsetModelo.Fields("vlCoordenadaYFigura").Value)
            End If

            glbSQL = glbSQL & ", " & If(IsNull(RegRecordsetModelo.Fields("vlMargemEsquerda").Value), 0, RegRecordsetModelo.Fields("vlMargemEsquerda").Value)
            glbSQL = glbSQL & ", " & If(IsNull(RegRecordsetModelo.Fields("vlMargemSuperior").Value), 0, RegRecordsetModelo.Fields("vlMargemSuperior").Value)
            glbSQL = glbSQL & ", " & If(IsNull(RegRecordsetModelo.Fields("inOrientacao").Value), 0, RegRecordsetModelo.Fields("inOrientacao").Value)
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, ccFalse, glbDatabase, glbDataBaseODBC, ccExecuteSQL, glbPlataforma) Then
                GoTo TrataErro
            End If

        End If

        ' Existing PCL rows of the target are deleted first, so the copy below replaces them
        ' rather than adding to them.
        If RegRecordsetNovoPCL.EOF = False Then
            '- Atualiza os modelos de PCL do Relatório (Apaga os modelos, e insere nova copia do modelo)
            glbSQL = "DELETE FROM ParametrosRelatorioPCL WHERE cdRelatorio = " & parcdRelatorioNovo
            If Not supCreateRecordset(glbSQL, ccFalse, glbDatabase, glbDataBaseODBC, ccExecuteSQL, glbPlataforma) Then
                GoTo TrataErro
            End If
        End If

        ' Each model PCL row is inserted under the new report code, keeping its sequence number,
        ' PCL text and file name.
        Do While Not RegRecordsetModeloPCL.EOF

            '- Grava os parâmetros de impressão em PCL
            glbSQL = "INSERT INTO ParametrosRelatorioPCL ("
            glbSQL = glbSQL & " cdRelatorio,"
            glbSQL = glbSQL & " nrSequencia,"
            glbSQL = glbSQL & " dsPCL,"
            glbSQL = glbSQL & " dsArquivo ) VALUES ("
            glbSQL = glbSQL & parcdRelatorioNovo
            glbSQL = glbSQL & ", " & RegRecordsetModeloPCL.Fields("nrSequencia").Value
            glbSQL = glbSQL & ", """ & supDuplicaAspas(RegRecordsetModeloPCL.Fields("dsPCL").Value) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(RegRecordsetModeloPCL.Fields("dsArquivo").Value) & """"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, ccFalse, glbDatabase, glbDataBaseODBC, ccExecuteSQL, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' The cursor is advanced after each insert; without this the loop would insert the
            ' same row forever.
            RegRecordsetModeloPCL.MoveNext()

        Loop

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Success is set only after every write has run.
        funParametrosRelatorio = ccTrue

        ' Errors while closing the recordsets are ignored so that they cannot turn a finished copy
        ' into a failure.
        On Error Resume Next

        RegRecordsetModelo.Close()
        RegRecordsetNovo.Close()
        RegRecordsetModeloPCL.Close()
        RegRecordsetNovoPCL.Close()

        Exit Function
TrataErro:

        ' supVerificaErro decides between retrying and cancelling.
        Select Case supVerificaErro(Err)
            Case ccGoNext
                ' Resume re-runs the statement that raised the error.
                Resume

            Case ccGoCancel
                ' On cancel only the model recordset is closed, the normal cursor is restored, and
                ' the result stays ccFalse.
                RegRecordsetModelo.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Select

    End Function
    ''' <summary>
    ''' Returns the result of XRefPropostaAdjudicada for the given process year, number and type.
    ''' </summary>
    Function XRefSessaoPublica(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, parinRegistroPreco, parinLancePorLote) As Short

        XRefSessaoPublica = XRefPropostaAdjudicada(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso)

    End Function
    ''' <summary>
    ''' Copies the items whose qtItemObjeto is 0 into a temporary container, then passes them to
    ''' funConsisteQtdItemInformada. Returns True when no item lacks a quantity and False after
    ''' listing the ones that do.
    ''' </summary>
    Public Function fugConsisteQtdeItemInformada(ByVal parItemObjeto As SULibrary.clsContainer) As Boolean
        '--------------------------------------------------------------
        On Error GoTo TrataErro
        '--------------------------------------------------------------
        Dim ctTmp As New SULibrary.clsContainer
        '--------------------------------------------------------------

        ctTmp.LoadFromContainer(parItemObjeto, "qtItemObjeto = 0", False)
        ' The filtered container holds only the zero-quantity rows, so its row count decides the
        ' result.
        fugConsisteQtdeItemInformada = funConsisteQtdItemInformada(ctTmp)

        Exit Function
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), ccExclamationCritical)
        '--------------------------------------------------------------
    End Function
    ''' <summary>
    ''' Array version of the missing-quantity check. It collects the lot and item of every element
    ''' from index 1 whose qtItemObjeto is 0, and returns funConsisteQtdItemInformada's result.
    ''' </summary>
    Public Function funConstisteQtdItemInformada(ByRef parMatriz() As glbItemObjeto) As Boolean
        '--------------------------------------------------------------
        On Error GoTo TrataErro
        '--------------------------------------------------------------
        Dim ctTmp As SULibrary.clsContainer
        Dim i As Integer
        '--------------------------------------------------------------
        ctTmp = New SULibrary.clsContainer
        '--------------------------------------------------------------

        ctTmp.AddField("Lote", SULibrary.enuContainerDataType.typCTNInteger)
        ctTmp.AddField("nrItem", SULibrary.enuContainerDataType.typCTNInteger)

        For i = 1 To VB6ArrayMethods.UBound6(parMatriz, 1)
            ' Only elements with a zero quantity are copied, so an empty container means every
            ' item has a quantity.
            If parMatriz(i).qtItemObjeto = 0 Then
                ctTmp.Insert()
                ctTmp.FieldByName("Lote").AsInteger = parMatriz(i).Lote
                ctTmp.FieldByName("nrItem").AsInteger = parMatriz(i).nrItem
            End If
        Next i
        ' True means no item is missing a quantity.
        funConstisteQtdItemInformada = funConsisteQtdItemInformada(ctTmp)
        ' The temporary container is released on both the normal path and the error path.
        ctTmp = Nothing
        '--------------------------------------------------------------

        Exit Function
TrataErro:
        Call SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxStyle.ccExclamationCritical)
        ctTmp = Nothing
        '--------------------------------------------------------------
    End Function
    ''' <summary>
    ''' Receives only the items without a quantity. With none, it returns True. Otherwise it shows
    ''' one message listing each lot and item and returns False, which is also the result after a
    ''' runtime error.
    ''' </summary>
    Private Function funConsisteQtdItemInformada(ByVal parItensSemQtd As SULibrary.clsContainer) As Boolean
        '--------------------------------------------------------------
        On Error GoTo TrataErro
        '--------------------------------------------------------------
        Dim strMsg As String = ""
        '--------------------------------------------------------------
        funConsisteQtdItemInformada = False
        strMsg = Nothing

        If parItensSemQtd.Count > 0 Then
            ' The heading is singular for exactly one item and plural for more.
            strMsg = If(parItensSemQtd.Count = 1,
                         "O item a seguir não possui quantidade informada na aba Itens: " & vbCrLf,
                         "Os itens a seguir não possuem quantidade informada na aba Itens: " & vbCrLf)
            parItensSemQtd.MoveFirst()
            Do While Not parItensSemQtd.EOF
                ' Each item adds "Lote: n/ Item: m;" followed by a line break.
                strMsg &= "Lote: " & parItensSemQtd.FieldByName("Lote").AsInteger & "/ Item: " & parItensSemQtd.FieldByName("nrItem").AsInteger & ";" & vbCrLf
                parItensSemQtd.MoveNext()
            Loop

            ' Removing the last three characters drops the final ";" and its two-character line
            ' break before the full stop. For example, "Lote: 1/ Item: 2;" plus the break becomes
            ' "Lote: 1/ Item: 2." plus a break.
            strMsg = Left(strMsg, VB6Methods.Len6(strMsg) - 3) & "." & vbCrLf
            strMsg &= vbCrLf & "Para prosseguir com a gravação esses dados deverão ser informados."

            Call supSMsgBox(strMsg, ccExclamation)
            Exit Function
        End If
        ' Reached only when the container is empty.
        funConsisteQtdItemInformada = True
        '--------------------------------------------------------------
        Exit Function
TrataErro:
        Call SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxStyle.ccExclamationCritical)
        '--------------------------------------------------------------
    End Function

    ''' <summary>
    ''' Holds a lot and item number pair, the same two values that the missing-quantity checks store
    ''' in their temporary containers.
    ''' </summary>
    Public Structure TypItensSemQtd
        Dim Lote As Integer
        Dim nrItem As Integer
    End Structure
End Module
