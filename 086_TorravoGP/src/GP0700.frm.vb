' Loads and tracks the option controls of a form and reshapes two item lists into two-column rows.
' Focus events store choices in private fields: the process type code cut from the end of its
' combo text, the value column name picked in cboTipoValor, and the calculation type, whose Leave
' handler reloads the sequence combo for the reference date. ClassificaArrayVerba regroups
' locListaVerbas by the kind in campo6 (PROV, then VANT, then DESC) and folds it and
' locListaVerbasF into rows with a left and a right column, using locVerbasAux as scratch.
' ClassificaArray runs gap-based compare-and-swap passes over locVerbasAux, keyed by locOrdemF.
' The item arrays are filled from index 1, leaving slot 0 unused.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

    ''' <summary>
    ''' Item records whose campo6 holds the kind label; after ClassificaArrayVerba each row carries
    ''' one item in campo1 to campo7 (left column) and another in campo8 to campo14 (right column).
    ''' </summary>
    Private locListaVerbas() As typQualquer
    ''' <summary>
    ''' Same two-column layout as locListaVerbas, but built in the original order with no regrouping
    ''' by kind.
    ''' </summary>
    Private locListaVerbasF() As typQualquer
    ''' <summary>
    ''' Calculation type worked out from cboTpCalculo on leave; it selects which sequences are
    ''' loaded and whether lblSimulada shows.
    ''' </summary>
    Private locTpCalculo As Short
    Private locTipoProcesso As Short
    ''' <summary>
    ''' Scratch list, 1-based, that both ClassificaArrayVerba and ClassificaArray work on; its
    ''' contents are replaced several times per call.
    ''' </summary>
    Private locVerbasAux() As typQualquer
    ''' <summary>
    ''' Sort key for ClassificaArray: 1 compares campo3 as upper-case text, any other value compares
    ''' campo1 as a number.
    ''' </summary>
    Private locOrdemF As Short
    Private ArrayWork() As typQualquer
    ''' <summary>
    ''' Holds "VlMensal" or "VlIntegral", set when cboTipoValor loses focus.
    ''' </summary>
    Dim LocTipoValor As String

    ''' <summary>
    ''' Each combo entry is the description, 65 spaces, then the code, so the code sits at the very
    ''' end of the text where cboTipoProcesso_Leave reads it.
    ''' </summary>
    Private Sub CarregaTipoProcesso()

        glbSQL = "SELECT * FROM TipoProcesso ORDER BY dsTipoProcesso"

        ' If the query cannot be opened the combo is left as it was and no selection is made.
        If Not supCreateRecordset(glbSQL, 0&, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

        Do While glbSnapShot.EOF = False
            cboTipoProcesso.AddItem(glbSnapShot("dsTipoProcesso").Value & Space(65) & glbSnapShot("cdTipoProcesso").Value, -1)
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

        ' Preselects the ninth entry of the list sorted by description.
        cboTipoProcesso.ListIndex = 8

    End Sub

    Private Sub cboSqCalculo_Change() Handles cboSqCalculo.Change

    End Sub

    Private Sub cboSqCalculo_Enter() Handles cboSqCalculo.Enter

    End Sub

    Private Sub cboTipoProcesso_Enter() Handles cboTipoProcesso.Enter

        Try

            ' An empty combo gets its first entry on entry, so the validation on leave has a value
            ' to check.
            If cboTipoProcesso.Text = "" Then
                cboTipoProcesso.ListIndex = 0
            End If

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub cboTipoProcesso_Leave() Handles cboTipoProcesso.Leave

        Try

            ' When validation fails, locTipoProcesso keeps whatever value it had before.
            If supValidaCampo(cboTipoProcesso) = False Then

                Exit Sub

            End If

            ' The last two characters are converted to Short; e.g. a text ending in " 7" gives 7,
            ' while a three-digit code such as 123 would give 23.
            locTipoProcesso = Strings.Right(cboTipoProcesso.Text, 2)

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub cboTipoValor_Enter() Handles cboTipoValor.Enter

        Try

            TrocaTab(SSTab1, 0)

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub cboTipoValor_Leave() Handles cboTipoValor.Leave

        Try

            ' Only index 0 gives the monthly column; any other index, including -1 for no
            ' selection, gives "VlIntegral".
            If cboTipoValor.ListIndex = 0 Then
                LocTipoValor = "VlMensal"
            Else
                LocTipoValor = "VlIntegral"
            End If

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter

        Try

            ' The sequence list is emptied on entry and rebuilt on leave, so it never shows
            ' sequences of a previous calculation type.
            cboSqCalculo.Clear()

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub
    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave

        Try

            ' The combo text is turned into the numeric type in locTpCalculo, which the next call
            ' then uses.
            cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)

            ' The sequences are loaded for both the type and the formatted reference date taken
            ' from mskdtRef.
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.FormattedText)

            ' lblSimulada is visible only while the type code is 11.
            If locTpCalculo = 11 Then
                lblSimulada.Visible = True
            Else
                lblSimulada.Visible = False
            End If

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub chkDinheiro_Enter() Handles chkDinheiro.Enter

        Try

            TrocaTab(SSTab1, 1)

            ' cboTipoValor becomes reachable by Tab only after chkDinheiro has been entered.
            cboTipoValor.TabStop = True

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub chkFormadora_Leave() Handles chkFormadora.Leave

        Try

            If supValidaCampo(chkFormadora) = False Then Exit Sub

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub chkSepararDemitidos_Leave() Handles chkSepararDemitidos.Leave

        Try

            If supValidaCampo(chkSepararDemitidos) = False Then Exit Sub

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sorts locVerbasAux in place with one compare-and-swap pass per gap, the gap falling from
    ''' about half the list down to 1; only pairs whose left element has a campo2 starting with
    ''' PTipo and a non-empty campo1 are considered. Traced with 5 items: gap 3 compares
    ''' (1,4),(2,5); gap 2 compares (1,3),(2,4),(3,5); gap 1 compares each adjacent pair once.
    ''' Counters are Short, so the list must stay within that range.
    ''' </summary>
    Private Sub ClassificaArray(ByVal PTipo As Object)

        Dim i As Short
        Dim h As Short
        Dim k As Short

        Dim PSoma As Short
        Dim PSaltando As Short
        Dim PHeapSize As Short
        Dim PHeapFinal As Short
        Dim PTroca As Short

        ' A bound of 0 means only the unused slot 0 exists, so there is nothing to sort.
        If VB6ArrayMethods.UBound6(locVerbasAux, 1) = 0 Then
            Exit Sub
        End If

        PHeapFinal = VB6ArrayMethods.UBound6(locVerbasAux, 1)

        ' ArrayWork gets indices 0 to 1 before the passes; the Move calls below go through it when
        ' a pair is swapped.
        ReDim ArrayWork(1)

        ' Rounds (N + 1) / 2 up to a whole gap: 5 items give 3, 4 items give Int(2.5) + 1 = 3.
        If Int((PHeapFinal + 1) / 2) = ((PHeapFinal + 1) / 2) Then
            PSaltando = CShort(Int((PHeapFinal + 1) / 2))
        Else
            PSaltando = CShort(Int((PHeapFinal + 1) / 2) + 1)
        End If

        Do

            ' PHeapSize is the number of gap-wide blocks; the loop walks blocks 1 to PHeapSize -
            ' 1, each starting at PSoma.
            If Int((PHeapFinal + 1) / PSaltando) = ((PHeapFinal + 1) / PSaltando) Then
                PHeapSize = CShort((PHeapFinal + 1) / PSaltando)
            Else
                PHeapSize = CShort((PHeapFinal + 1) / PSaltando + 1)
            End If

            PSoma = 1

            For k = 1 To PHeapSize - 1

                h = PSoma + PSaltando - 1

                ' Clamping h to N minus the gap keeps i + PSaltando within the array.
                If h > PHeapFinal - PSaltando Then
                    h = PHeapFinal - PSaltando
                End If

                For i = PSoma To h

                    ' Only the left element of each pair is checked against PTipo; the element at
                    ' i + PSaltando is compared whatever its campo2 holds.
                    If Mid(locVerbasAux(i).campo2, 1, 1) = PTipo Then

                        PTroca = False

                        If locVerbasAux(i).campo1 <> "" Then
                            Select Case locOrdemF

                                Case 0

                                    ' An empty campo1 on the right side counts as 0 so CDbl does
                                    ' not see an empty string.
                                    If CDbl(If(locVerbasAux(i).campo1 = "", 0, locVerbasAux(i).campo1)) > CDbl(If(locVerbasAux(i + PSaltando).campo1 = "", 0, locVerbasAux(i + PSaltando).campo1)) Then
                                        PTroca = True
                                    End If

                                Case 1

                                    If (UCase(locVerbasAux(i).campo3)) > (UCase(locVerbasAux(i + PSaltando).campo3)) Then
                                        PTroca = True
                                    End If

                                Case Else

                                    If CDbl(If(locVerbasAux(i).campo1 = "", 0, locVerbasAux(i).campo1)) > CDbl(If(locVerbasAux(i + PSaltando).campo1 = "", 0, locVerbasAux(i + PSaltando).campo1)) Then
                                        PTroca = True
                                    End If

                            End Select

                            If PTroca Then

                                PTroca = False
                                MoveArrayWork(i)
                                MoveArrayArray(i, i + PSaltando)

                                MoveWorkArray(i + PSaltando)

                            End If

                        End If

                    End If

                Next i

                PSoma = PSoma + PSaltando

            Next k

            ' Each gap gets exactly one pass; the loop ends after the pass with gap 1.
            PSaltando = PSaltando - 1

        Loop While PSaltando > 0

    End Sub
    ''' <summary>
    ''' Rebuilds locListaVerbas and locListaVerbasF as two-column rows: the first half of the items
    ''' fills campo1 to campo7 of rows 1, 2, ..., the rest fills campo8 to campo14 of the same rows.
    ''' </summary>
    Private Sub ClassificaArrayVerba()

        ' Starting from only slot 0, each append below grows the array by one, so items land at 1,
        ' 2, 3 ...
        ReDim locVerbasAux(0)

        Dim i As Short
        Dim j As Short
        Dim LocVerbaF As New VB6FixedString(4)
        Dim LocMetadeArray As Short

        ' Three passes copy PROV items, then VANT, then DESC, each keeping the original order;
        ' items with any other campo6 are dropped.
        For i = 1 To VB6ArrayMethods.UBound6(locListaVerbas, 1)

            If locListaVerbas(i).campo6 = "PROV" Then

                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)

                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbas(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbas(i).campo2
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbas(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbas(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbas(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locListaVerbas(i).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbas(i).campo7

            End If

        Next i

        For i = 1 To VB6ArrayMethods.UBound6(locListaVerbas, 1)

            If locListaVerbas(i).campo6 = "VANT" Then

                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)

                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbas(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbas(i).campo2
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbas(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbas(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbas(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locListaVerbas(i).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbas(i).campo7

            End If

        Next i

        For i = 1 To VB6ArrayMethods.UBound6(locListaVerbas, 1)

            If locListaVerbas(i).campo6 = "DESC" Then

                ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)

                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbas(i).campo1
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbas(i).campo2
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbas(i).campo3
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbas(i).campo4
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbas(i).campo5
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locListaVerbas(i).campo6
                locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbas(i).campo7

            End If

        Next i

        ' Row count is half the items rounded up, e.g. 5 items give 5 / 2 + 0.5 = 3 rows; for even
        ' counts the .5 fraction is settled by the CStr, Val and Short conversions.
        LocMetadeArray = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2 + 0.5))

        ' ReDim without Preserve discards the old list before the rows are refilled.
        ReDim locListaVerbas(LocMetadeArray)

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)

            If i <= LocMetadeArray Then

                j = j + 1

                locListaVerbas(j).campo1 = locVerbasAux(i).campo1
                locListaVerbas(j).campo2 = locVerbasAux(i).campo2
                locListaVerbas(j).campo3 = locVerbasAux(i).campo3
                locListaVerbas(j).campo4 = locVerbasAux(i).campo4
                locListaVerbas(j).campo5 = locVerbasAux(i).campo5

                ' The kind label is written only when it differs from the last one written, so
                ' within a group only its first row carries campo6.
                If LocVerbaF.Value <> locVerbasAux(i).campo6 Then
                    locListaVerbas(j).campo6 = locVerbasAux(i).campo6
                    LocVerbaF.Value = locVerbasAux(i).campo6
                End If

                locListaVerbas(j).campo7 = locVerbasAux(i).campo7

            End If

        Next i

        j = 0
        Dim LocAux As Short
        LocAux = -1

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)

            If i > LocMetadeArray Then

                j = j + 1

                ' Exit Sub leaves the whole method here, so locListaVerbasF would not be rebuilt
                ' below.
                If j > VB6ArrayMethods.UBound6(locListaVerbas, 1) Then
                    Exit Sub
                End If

                locListaVerbas(j).campo8 = locVerbasAux(i).campo1
                locListaVerbas(j).campo9 = locVerbasAux(i).campo2
                locListaVerbas(j).campo10 = locVerbasAux(i).campo3
                locListaVerbas(j).campo11 = locVerbasAux(i).campo4
                locListaVerbas(j).campo12 = locVerbasAux(i).campo5

                ' LocAux starts at -1 (True), forcing the first right-column row to show its label
                ' even when it continues the group that ended the left column.
                If LocVerbaF.Value <> locVerbasAux(i).campo6 Or LocAux Then
                    locListaVerbas(j).campo13 = locVerbasAux(i).campo6
                    LocVerbaF.Value = locVerbasAux(i).campo6
                    LocAux = 0
                End If

                locListaVerbas(j).campo14 = locVerbasAux(i).campo7

            End If

        Next i

        ' locVerbasAux is reused to copy locListaVerbasF unchanged, with no grouping by kind.
        ReDim locVerbasAux(0)

        For i = 1 To VB6ArrayMethods.UBound6(locListaVerbasF, 1)

            ReDim Preserve locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1) + 1)

            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo1 = locListaVerbasF(i).campo1
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo2 = locListaVerbasF(i).campo2
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo3 = locListaVerbasF(i).campo3
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo4 = locListaVerbasF(i).campo4
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo5 = locListaVerbasF(i).campo5
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo6 = locListaVerbasF(i).campo6
            locVerbasAux(VB6ArrayMethods.UBound6(locVerbasAux, 1)).campo7 = locListaVerbasF(i).campo7

        Next i

        LocMetadeArray = Val(CStr(VB6ArrayMethods.UBound6(locVerbasAux, 1) / 2 + 0.5))

        ReDim locListaVerbasF(LocMetadeArray)

        j = 0

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)

            If i <= LocMetadeArray Then

                j = j + 1

                locListaVerbasF(j).campo1 = locVerbasAux(i).campo1
                locListaVerbasF(j).campo2 = locVerbasAux(i).campo2
                locListaVerbasF(j).campo3 = locVerbasAux(i).campo3
                locListaVerbasF(j).campo4 = locVerbasAux(i).campo4
                locListaVerbasF(j).campo5 = locVerbasAux(i).campo5
                ' Unlike the first list, every row here keeps its campo6 label.
                locListaVerbasF(j).campo6 = locVerbasAux(i).campo6
                locListaVerbasF(j).campo7 = locVerbasAux(i).campo7

            End If

        Next i

        j = 0

        For i = 1 To VB6ArrayMethods.UBound6(locVerbasAux, 1)

            If i > LocMetadeArray Then

                j = j + 1

                If j > VB6ArrayMethods.UBound6(locListaVerbasF, 1) Then
                    ' Exit For here only stops filling the right column; the method then ends
                    ' normally.
                    Exit For
                End If

                locListaVerbasF(j).campo8 = locVerbasAux(i).campo1
                locListaVerbasF(j).campo9 = locVerbasAux(i).campo2
                locListaVerbasF(j).campo10 = locVerbasAux(i).campo3
                locListaVerbasF(j).campo11 = locVerbasAux(i).campo4
                locListaVerbasF(j).campo12 = locVerbasAux(i).campo5
                locListaVerbasF(j).campo13 = locVerbasAux(i).campo6
                locListaVerbasF(j).campo14 = locVerbasAux(i).campo7

            End If

        Next i

    End Sub

End Class
