' Manages this form's editable event grids, each backed by an array whose element 0 is never
' displayed. A grid's Rows is always set to its array's upper bound, so array element i is grid
' row i. LocControle names the active array, and IncluiNovaLinha and excluilinha grow or shrink
' only that array and then resync its grid. The remuneration, pension and retirement grids each
' serve two arrays, the plain one and the one with the Liquida suffix, and LocControle chooses
' between them. Inicializacao_de_Campos empties every array and grid; load and the Limpa button
' both call it before LeituraTCE, and unload closes the two snapshots.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary


Imports VBLibrary.Clipbrd
Imports VBLibrary.VBRUN
Imports SUControls
Imports SUControls.SUGridModule
Imports SUControls.SUGridModule.Selection
Imports SUControls.SUGridModule.Column
Imports SUControls.SUGridModule.Columns
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.MDI
Imports VBLibrary.VB6.Strings



Partial Friend Class frmFuPrVerbas
    Inherits frmBase

    Public WithEvents picAmortizacao As SUControls.SUPictureBox
    ''' <summary>
    ''' Grid for the amortization events; its row count follows the upper bound of LocAmortizacao,
    ''' set by IncluiNovaLinha and excluilinha.
    ''' </summary>
    Public WithEvents trgAmortizacao As SUControls.SUGrid

''' <summary>
''' Handles the button bar's Limpa event by rebuilding the empty arrays and grids, running
''' LeituraTCE again, restoring the default options and returning to the first tab.
''' </summary>
Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

    Try

        'Chama a tela de Inclus
        Inicializacao_de_Campos()
        LeituraTCE()

        'Seta posição padrão da tela
        optRemBruto.Value = True
        optApoBruto.Value = True
        optPenBruto.Value = True
        zzzTrocaTab(picTabs, 0)

    Catch ex As Exception

        ' Any exception is passed to supTrataErro as the VB Err object rather than as ex.
        supTrataErro(Err, Nothing)

    End Try

End Sub

''' <summary>
''' Deletes the selected row of the grid whose array LocControle names. Because the row index is
''' also the array index, each later element is shifted down one place and the array shrinks by one.
''' Example: with 3 rows and row 2 selected, element 3 is copied to 2, the array becomes 0 to 2 and
''' the grid shows 2 rows. If the only visible row is removed, IncluiNovaLinha appends a blank
''' element, so the grid keeps one row.
''' </summary>
Private Sub excluilinha()

    If LocControle = "Remuneracao" Then 'Eventos de Remuneração

        ' RowIndex 0 means no data row is selected, and nothing is deleted.
        If tgrRemuneracao.RowIndex > 0 Then

            ' Rows equals the array's upper bound, so the last element read, LocRemuneracao(Rows),
            ' is in range. When the selected row is the last one, the loop body never runs and the
            ' ReDim below drops it.
            For x = tgrRemuneracao.RowIndex + 1 To tgrRemuneracao.Rows

                LocRemuneracao(x - 1).campo1 = LocRemuneracao(x).campo1
                LocRemuneracao(x - 1).campo2 = LocRemuneracao(x).campo2
                LocRemuneracao(x - 1).campo3 = LocRemuneracao(x).campo3
                LocRemuneracao(x - 1).campo4 = LocRemuneracao(x).campo4

            Next

            ' ReDim Preserve keeps elements 0 to bound-1 and discards the last slot, which now
            ' holds a duplicate of the one before it.
            ReDim Preserve LocRemuneracao(0 To UBound6(LocRemuneracao, 1) - 1)
            ' A bound of 0 leaves only the hidden element 0. IncluiNovaLinha runs under the same
            ' LocControle, grows the array back to one blank row and sets Rows itself.
            If UBound6(LocRemuneracao, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrRemuneracao.Rows = UBound6(LocRemuneracao, 1)
                tgrRemuneracao.Refresh(0)
            End If

        End If

    End If

    ' Uses the same tgrRemuneracao grid as the branch above; only LocControle decides which array
    ' its rows map to.
    If LocControle = "RemuneracaoLiquida" Then 'Eventos de Remuneração

        If tgrRemuneracao.RowIndex > 0 Then

            For x = tgrRemuneracao.RowIndex + 1 To tgrRemuneracao.Rows

                LocRemuneracaoLiquida(x - 1).campo1 = LocRemuneracaoLiquida(x).campo1
                LocRemuneracaoLiquida(x - 1).campo2 = LocRemuneracaoLiquida(x).campo2
                LocRemuneracaoLiquida(x - 1).campo3 = LocRemuneracaoLiquida(x).campo3
                LocRemuneracaoLiquida(x - 1).campo4 = LocRemuneracaoLiquida(x).campo4

            Next

            ReDim Preserve LocRemuneracaoLiquida(0 To UBound6(LocRemuneracaoLiquida, 1) - 1)
            If UBound6(LocRemuneracaoLiquida, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrRemuneracao.Rows = UBound6(LocRemuneracaoLiquida, 1)
                tgrRemuneracao.Refresh(0)
            End If

        End If

    End If

    ' Same shift-and-shrink pattern, applied to the pension grid.
    If LocControle = "Pensao" Then 'Eventos de Pensão

        If TgrPensao.RowIndex > 0 Then

            For x = TgrPensao.RowIndex + 1 To TgrPensao.Rows

                LocPensao(x - 1).campo1 = LocPensao(x).campo1
                LocPensao(x - 1).campo2 = LocPensao(x).campo2
                LocPensao(x - 1).campo3 = LocPensao(x).campo3
                LocPensao(x - 1).campo4 = LocPensao(x).campo4

            Next

            ReDim Preserve LocPensao(0 To UBound6(LocPensao, 1) - 1)
            If UBound6(LocPensao, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                TgrPensao.Rows = UBound6(LocPensao, 1)
                TgrPensao.Refresh(0)
            End If

        End If

    End If

    ' Shares TgrPensao with the Pensao branch and differs only in the array it edits.
    If LocControle = "PensaoLiquida" Then 'Eventos de Pensão

        If TgrPensao.RowIndex > 0 Then

            For x = TgrPensao.RowIndex + 1 To TgrPensao.Rows

                LocPensaoLiquida(x - 1).campo1 = LocPensaoLiquida(x).campo1
                LocPensaoLiquida(x - 1).campo2 = LocPensaoLiquida(x).campo2
                LocPensaoLiquida(x - 1).campo3 = LocPensaoLiquida(x).campo3
                LocPensaoLiquida(x - 1).campo4 = LocPensaoLiquida(x).campo4

            Next

            ReDim Preserve LocPensaoLiquida(0 To UBound6(LocPensaoLiquida, 1) - 1)
            If UBound6(LocPensaoLiquida, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                TgrPensao.Rows = UBound6(LocPensaoLiquida, 1)
                TgrPensao.Refresh(0)
            End If

        End If

    End If

    If LocControle = "Aposentadoria" Then 'Eventos de Aposentadoria

        If tgrAposentadoria.RowIndex > 0 Then

            For x = tgrAposentadoria.RowIndex + 1 To tgrAposentadoria.Rows

                LocAposentadoria(x - 1).campo1 = LocAposentadoria(x).campo1
                LocAposentadoria(x - 1).campo2 = LocAposentadoria(x).campo2
                LocAposentadoria(x - 1).campo3 = LocAposentadoria(x).campo3
                LocAposentadoria(x - 1).campo4 = LocAposentadoria(x).campo4

            Next

            ReDim Preserve LocAposentadoria(0 To UBound6(LocAposentadoria, 1) - 1)
            If UBound6(LocAposentadoria, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrAposentadoria.Rows = UBound6(LocAposentadoria, 1)
                tgrAposentadoria.Refresh(0)
            End If

        End If

    End If

    ' Shares tgrAposentadoria with the Aposentadoria branch.
    If LocControle = "AposentadoriaLiquida" Then 'Eventos de Aposentadoria

        If tgrAposentadoria.RowIndex > 0 Then

            For x = tgrAposentadoria.RowIndex + 1 To tgrAposentadoria.Rows

                LocAposentadoriaLiquida(x - 1).campo1 = LocAposentadoriaLiquida(x).campo1
                LocAposentadoriaLiquida(x - 1).campo2 = LocAposentadoriaLiquida(x).campo2
                LocAposentadoriaLiquida(x - 1).campo3 = LocAposentadoriaLiquida(x).campo3
                LocAposentadoriaLiquida(x - 1).campo4 = LocAposentadoriaLiquida(x).campo4

            Next

            ReDim Preserve LocAposentadoriaLiquida(0 To UBound6(LocAposentadoriaLiquida, 1) - 1)
            If UBound6(LocAposentadoriaLiquida, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrAposentadoria.Rows = UBound6(LocAposentadoriaLiquida, 1)
                tgrAposentadoria.Refresh(0)
            End If

        End If

    End If

    If LocControle = "Pessoal" Then 'Eventos de Pesoal

        If tgrPessoal.RowIndex > 0 Then

            ' Pessoal elements carry a fifth field, so campo5 is shifted as well. Only the fields
            ' listed in each loop move, so a field added to one of these element types must also
            ' be added to its copy loop.
            For x = tgrPessoal.RowIndex + 1 To tgrPessoal.Rows

                LocPessoal(x - 1).campo1 = LocPessoal(x).campo1
                LocPessoal(x - 1).campo2 = LocPessoal(x).campo2
                LocPessoal(x - 1).campo3 = LocPessoal(x).campo3
                LocPessoal(x - 1).campo4 = LocPessoal(x).campo4
                LocPessoal(x - 1).campo5 = LocPessoal(x).campo5

            Next

            ReDim Preserve LocPessoal(0 To UBound6(LocPessoal, 1) - 1)
            If UBound6(LocPessoal, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrPessoal.Rows = UBound6(LocPessoal, 1)
                tgrPessoal.Refresh(0)
            End If

        End If

    End If

    If LocControle = "Patronal" Then 'Eventos Patronais

        If tgrPatronal.RowIndex > 0 Then

            For x = tgrPatronal.RowIndex + 1 To tgrPatronal.Rows

                LocPatronal(x - 1).campo1 = LocPatronal(x).campo1
                LocPatronal(x - 1).campo2 = LocPatronal(x).campo2
                LocPatronal(x - 1).campo3 = LocPatronal(x).campo3
                LocPatronal(x - 1).campo4 = LocPatronal(x).campo4

            Next

            ReDim Preserve LocPatronal(0 To UBound6(LocPatronal, 1) - 1)
            If UBound6(LocPatronal, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrPatronal.Rows = UBound6(LocPatronal, 1)
                tgrPatronal.Refresh(0)
            End If

        End If

    End If

    If LocControle = "Beneficio" Then 'Eventos de Benefício

        If tgrBeneficio.RowIndex > 0 Then

            For x = tgrBeneficio.RowIndex + 1 To tgrBeneficio.Rows

                LocBeneficio(x - 1).campo1 = LocBeneficio(x).campo1
                LocBeneficio(x - 1).campo2 = LocBeneficio(x).campo2
                LocBeneficio(x - 1).campo3 = LocBeneficio(x).campo3
                LocBeneficio(x - 1).campo4 = LocBeneficio(x).campo4

            Next

            ReDim Preserve LocBeneficio(0 To UBound6(LocBeneficio, 1) - 1)
            If UBound6(LocBeneficio, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrBeneficio.Rows = UBound6(LocBeneficio, 1)
                tgrBeneficio.Refresh(0)
            End If

        End If

    End If

    ' The amortization branch works on trgAmortizacao.
    If LocControle = "Amortizacao" Then 'Eventos de Amortização

        If trgAmortizacao.RowIndex > 0 Then

            For x = trgAmortizacao.RowIndex + 1 To trgAmortizacao.Rows

                LocAmortizacao(x - 1).campo1 = LocAmortizacao(x).campo1
                LocAmortizacao(x - 1).campo2 = LocAmortizacao(x).campo2
                LocAmortizacao(x - 1).campo3 = LocAmortizacao(x).campo3
                LocAmortizacao(x - 1).campo4 = LocAmortizacao(x).campo4

            Next

            ReDim Preserve LocAmortizacao(0 To UBound6(LocAmortizacao, 1) - 1)
            If UBound6(LocAmortizacao, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                trgAmortizacao.Rows = UBound6(LocAmortizacao, 1)
                trgAmortizacao.Refresh(0)
            End If

        End If

    End If

End Sub

''' <summary>
''' Sets form defaults, resets all arrays and grids, styles the tab pages, then runs LeituraTCE once
''' the grids are configured.
''' </summary>
Private Sub Form_Load()

    Try

        ajustaPropriedadesPadrao(Me)
        ' Inicializacao_de_Campos runs right after the generic reset, so every array exists with
        ' bound 0 before any grid is touched.
        LimpaFormNovo(Me)

        'Chama a tela de Inclus
        Inicializacao_de_Campos()

        picPensao.BorderStyle = 0
        picRemuneracao.BorderStyle = 0
        PicAposentado.BorderStyle = 0

        picPessoal.BorderStyle = 0
        picPatronal.BorderStyle = 0
        PicBeneficio.BorderStyle = 0

        picAmortizacao.BorderStyle = 0

        ' picTabs is placed at fixed coordinates and all tab containers get the system control
        ' colour with no border.
        picTabs.Top = 610
        picTabs.Left = 50

        picPensao.BackColor = SystemColors.Control
        picRemuneracao.BackColor = SystemColors.Control
        PicAposentado.BackColor = SystemColors.Control
        picPessoal.BackColor = SystemColors.Control
        picPatronal.BackColor = SystemColors.Control
        PicBeneficio.BackColor = SystemColors.Control
        picAmortizacao.BackColor = SystemColors.Control

        'Configura a Tela Inicial
        zzzTrocaTab(picTabs, 0)

        ' Tab 6 is shown or hidden by the result of DeveExibirGuiaAmortizacao, which is checked
        ' once, at load.
        picTabs.TabVisible(6) = DeveExibirGuiaAmortizacao()

        ' Column 1 of every grid is given a button.
        tgrRemuneracao.ColumnButton(1) = True
        tgrAposentadoria.ColumnButton(1) = True
        TgrPensao.ColumnButton(1) = True
        tgrPessoal.ColumnButton(1) = True
        tgrPatronal.ColumnButton(1) = True
        tgrBeneficio.ColumnButton(1) = True
        trgAmortizacao.ColumnButton(1) = True

        ' LeituraTCE runs only after the arrays have been reset and the grids configured.
        LeituraTCE()

        ' Returns the screen pointer to the default cursor after loading.
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub


''' <summary>
''' On Error Resume Next makes any failure while closing the snapshots be ignored, so unloading
''' always continues. snpInstalacao is closed only when set, while glbSnapShot is closed
''' unconditionally.
''' </summary>
Private Sub Form_Unload(ByRef Cancel As Short)

    On Error Resume Next

    If snpInstalacao IsNot Nothing Then
        snpInstalacao.Close()
    End If

    glbSnapShot.Close()

End Sub

''' <summary>
''' Appends one default element to the array named by LocControle and sets its grid's Rows to the
''' new upper bound, so the new element appears as the last row. Example: from the reset state
''' (bound 0, zero rows) the array becomes 0 to 1 and the grid shows one row. If LocControle matches
''' none of the names, nothing changes.
''' </summary>
Private Sub IncluiNovaLinha()

    If LocControle = "Remuneracao" Then
        ReDim Preserve LocRemuneracao(0 To UBound6(LocRemuneracao, 1) + 1)
        tgrRemuneracao.Rows = UBound6(LocRemuneracao, 1)
        tgrRemuneracao.Refresh(0)
    End If

    ' The Liquida arrays resize the same grid as their plain counterparts, so Rows follows
    ' whichever array is active.
    If LocControle = "RemuneracaoLiquida" Then
        ReDim Preserve LocRemuneracaoLiquida(0 To UBound6(LocRemuneracaoLiquida, 1) + 1)
        tgrRemuneracao.Rows = UBound6(LocRemuneracaoLiquida, 1)
        tgrRemuneracao.Refresh(0)
    End If

    If LocControle = "Pensao" Then
        ReDim Preserve LocPensao(0 To UBound6(LocPensao, 1) + 1)
        TgrPensao.Rows = UBound6(LocPensao, 1)
        TgrPensao.Refresh(0)
    End If

    If LocControle = "PensaoLiquida" Then
        ReDim Preserve LocPensaoLiquida(0 To UBound6(LocPensaoLiquida, 1) + 1)
        TgrPensao.Rows = UBound6(LocPensaoLiquida, 1)
        TgrPensao.Refresh(0)
    End If

    If LocControle = "AposentadoriaLiquida" Then
        ReDim Preserve LocAposentadoriaLiquida(0 To UBound6(LocAposentadoriaLiquida, 1) + 1)
        tgrAposentadoria.Rows = UBound6(LocAposentadoriaLiquida, 1)
        tgrAposentadoria.Refresh(0)
    End If

    If LocControle = "Aposentadoria" Then
        ReDim Preserve LocAposentadoria(0 To UBound6(LocAposentadoria, 1) + 1)
        tgrAposentadoria.Rows = UBound6(LocAposentadoria, 1)
        tgrAposentadoria.Refresh(0)
    End If

    If LocControle = "Pessoal" Then
        ReDim Preserve LocPessoal(0 To UBound6(LocPessoal, 1) + 1)
        tgrPessoal.Rows = UBound6(LocPessoal, 1)
        tgrPessoal.Refresh(0)
    End If

    If LocControle = "Patronal" Then
        ReDim Preserve LocPatronal(0 To UBound6(LocPatronal, 1) + 1)
        tgrPatronal.Rows = UBound6(LocPatronal, 1)
        tgrPatronal.Refresh(0)
    End If

    If LocControle = "Beneficio" Then
        ReDim Preserve LocBeneficio(0 To UBound6(LocBeneficio, 1) + 1)
        tgrBeneficio.Rows = UBound6(LocBeneficio, 1)
        tgrBeneficio.Refresh(0)
    End If

    If LocControle = "Amortizacao" Then
        ReDim Preserve LocAmortizacao(0 To UBound6(LocAmortizacao, 1) + 1)
        trgAmortizacao.Rows = UBound6(LocAmortizacao, 1)
        trgAmortizacao.Refresh(0)
    End If

End Sub

''' <summary>
''' Returns every array to a single hidden element 0 and every grid to zero rows. LocControle is
''' assigned before each section, but nothing here reads it. It is left at "Amortizacao" afterwards,
''' so a later IncluiNovaLinha or excluilinha acts on the amortization array until LocControle is
''' set again.
''' </summary>
Private Sub Inicializacao_de_Campos()

    ' The remuneration arrays are reset before the grids are cleared, so their section below only
    ' sets Rows.
    ReDim LocRemuneracao(0)
    ReDim LocRemuneracaoLiquida(0)

    TgrPensao.Clear()
    tgrRemuneracao.Clear()
    tgrPessoal.Clear()
    tgrPatronal.Clear()
    tgrAposentadoria.Clear()
    tgrBeneficio.Clear()
    trgAmortizacao.Clear()

    'Inicializar controles Remuneracao
    LocControle = "Remuneracao"

    ' Only the Liquido options are cleared here; the Limpa handler sets the Bruto options itself.
    optRemLiquido.Value = False
    tgrRemuneracao.Rows = 0
    tgrRemuneracao.Refresh(0)

    'Inicializar controles Pensao
    LocControle = "Pensao"

    ReDim LocPensao(0)
    ReDim LocPensaoLiquida(0)
    TgrPensao.Rows = 0
    TgrPensao.Refresh(0)
    optPenLiquido.Value = False

    'Inicializar controles Aposentadoria
    LocControle = "Aposentadoria"

    ReDim LocAposentadoria(0)
    ReDim LocAposentadoriaLiquida(0)
    tgrAposentadoria.Rows = 0
    tgrAposentadoria.Refresh(0)
    optApoLiquido.Value = False

    'Inicializar controles Pessoal
    LocControle = "Pessoal"

    ReDim LocPessoal(0)
    tgrPessoal.Rows = 0
    tgrPessoal.Refresh(0)

    'Inicializar controles Patronal
    LocControle = "Patronal"

    ReDim LocPatronal(0)
    tgrPatronal.Rows = 0
    tgrPatronal.Refresh(0)

    'Inicializar controles Beneficio
    LocControle = "Beneficio"

    ReDim LocBeneficio(0)
    tgrBeneficio.Rows = 0
    tgrBeneficio.Refresh(0)

    'Inicializar controles Amortizacao
    LocControle = "Amortizacao"

    ' Resetting the amortization array happens even when its tab is hidden, so the array is never
    ' left unallocated.
    ReDim LocAmortizacao(0)
    trgAmortizacao.Rows = 0
    trgAmortizacao.Refresh(0)

End Sub

End Class
