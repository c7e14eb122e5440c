' Backs a form whose tabs each hold an editable grid, twelve in all, with a parallel array of
' typQualquer entries kept for each grid. Form_Load and the button bar's Limpa handler both reset
' the form through Inicializacao_de_Campos followed by LeituraTCE, then show the first tab.
' excluilinha removes the selected row from whichever grid the text in LocControle names. It
' shifts that grid's later array entries down one slot, shrinks the array and resizes the grid to
' match. Form_Unload closes the open recordsets.
Imports VBLibrary
Imports SULibrary

Partial Class frmSiprevVerbas
    Inherits frmBase

    ''' <summary>
    ''' Recordset held by the form; Form_Unload closes it only when it has been set.
    ''' </summary>
    Private snpInstalacao As VBLibrary.DAORecordset
    ''' <summary>
    ''' Each Loc array backs one grid, its entries 1 through Rows matching that grid's rows, since
    ''' excluilinha reads up to index Rows and then sets Rows to the array's upper bound;
    ''' excluilinha never moves index 0.
    ''' </summary>
    Private LocRemuneracao() As typQualquer
    Private LocBeneficio() As typQualquer
    Private LocPessoal() As typQualquer
    Private LocPatronal() As typQualquer
    Private LocBasePatronal() As typQualquer
    Private LocVlDevServPens() As typQualquer
    Private LocVlDifContrib() As typQualquer
    Private LocBaseCalculo() As typQualquer
    Private LocDecTerceiro() As typQualquer
    Private LocRemunBruta() As typQualquer
    Private LocRemunCargo() As typQualquer
    Private LocRemunContr() As typQualquer
    ''' <summary>
    ''' Loop counter kept at class level and reused by every block of excluilinha, so its value
    ''' after a call is the last index a loop reached.
    ''' </summary>
    Private x As Short
    ''' <summary>
    ''' Text compared exactly in excluilinha to pick the grid and array to edit; a value matching
    ''' none of the twelve keys, such as "13 Salario" without the ordinal sign, deletes nothing.
    ''' </summary>
    Private LocControle As String

    ''' <summary>
    ''' Grid and picture-box controls declared WithEvents so handlers with Handles clauses can
    ''' receive their events.
    ''' </summary>
    Public WithEvents trgDifContrib As SUControls.SUGrid
    Public WithEvents picBaseCalculo As SUControls.SUPictureBox
    Public WithEvents trgBaseCalculo As SUControls.SUGrid
    Public WithEvents picDecimoTerceiro As SUControls.SUPictureBox
    Public WithEvents trgDecimoTerceiro As SUControls.SUGrid
    Public WithEvents picRemBruta As SUControls.SUPictureBox
    Public WithEvents trgRemBruta As SUControls.SUGrid
    Public WithEvents picRemCargo As SUControls.SUPictureBox
    Public WithEvents trgRemCargo As SUControls.SUGrid
    Public WithEvents picRemContr As SUControls.SUPictureBox
    Public WithEvents trgRemContr As SUControls.SUGrid


    ''' <summary>
    ''' Resets the form when the button bar raises Limpa, in the same order as Form_Load:
    ''' reinitialise fields, re-read data, then return to the first tab.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Call Inicializacao_de_Campos()
            Call LeituraTCE()

            picTabs.Tab = 0

        Catch ex As Exception

            ' Any exception from the reset is passed to supTrataErro through the Err object rather
            ' than the caught exception.
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the current row of one grid by compacting its backing array. Each block below
    ''' follows the same steps, and the blocks differ only in their grid and array.
    ''' </summary>
    Private Sub excluilinha()


        ' Worked case: with Rows = 3 and RowIndex = 2, the loop runs once for x = 3 and copies
        ' entry 3 into entry 2. ReDim Preserve then cuts the upper bound from 3 to 2, and Rows
        ' becomes 2.
        If LocControle = "Remuneracao" Then
            ' RowIndex 0 or less means no data row is selected, so the block does nothing.
            If tgrRemuneracao.RowIndex > 0 Then
                ' Each later entry moves down one slot, overwriting the deleted row. When the last
                ' row is selected, the start exceeds Rows and the loop body never runs, so only
                ' the trim below removes it.
                For x = tgrRemuneracao.RowIndex + 1 To tgrRemuneracao.Rows
                    ' Only campo1 through campo4 are carried across in the shift.
                    LocRemuneracao(x - 1).campo1 = LocRemuneracao(x).campo1
                    LocRemuneracao(x - 1).campo2 = LocRemuneracao(x).campo2
                    LocRemuneracao(x - 1).campo3 = LocRemuneracao(x).campo3
                    LocRemuneracao(x - 1).campo4 = LocRemuneracao(x).campo4
                Next
                ' Drops the top slot, which after the shift is a duplicate of the one below it;
                ' Preserve keeps the remaining entries.
                ReDim Preserve LocRemuneracao(VB6ArrayMethods.UBound6(LocRemuneracao, 1) - 1)
                ' An upper bound of 0 means the grid has no data rows left, so IncluiNovaLinha is
                ' called in place of resizing the grid to zero rows.
                If VB6ArrayMethods.UBound6(LocRemuneracao, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    ' Keeps the grid's row count equal to the array's upper bound, and Refresh(0)
                    ' redraws it from the compacted data.
                    tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracao, 1)
                    tgrRemuneracao.Refresh(0)
                End If
            End If

        End If

        ' Same removal for the Beneficio grid; this grid's variable is spelled TgrBeneficio with a
        ' capital T.
        If LocControle = "Beneficio" Then
            If TgrBeneficio.RowIndex > 0 Then
                For x = TgrBeneficio.RowIndex + 1 To TgrBeneficio.Rows
                    LocBeneficio(x - 1).campo1 = LocBeneficio(x).campo1
                    LocBeneficio(x - 1).campo2 = LocBeneficio(x).campo2
                    LocBeneficio(x - 1).campo3 = LocBeneficio(x).campo3
                    LocBeneficio(x - 1).campo4 = LocBeneficio(x).campo4
                Next
                ReDim Preserve LocBeneficio(VB6ArrayMethods.UBound6(LocBeneficio, 1) - 1)
                If VB6ArrayMethods.UBound6(LocBeneficio, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    TgrBeneficio.Rows = VB6ArrayMethods.UBound6(LocBeneficio, 1)
                    TgrBeneficio.Refresh(0)
                End If
            End If

        End If

        ' Same removal for the Pessoal grid and LocPessoal.
        If LocControle = "Pessoal" Then
            If tgrPessoal.RowIndex > 0 Then
                For x = tgrPessoal.RowIndex + 1 To tgrPessoal.Rows
                    LocPessoal(x - 1).campo1 = LocPessoal(x).campo1
                    LocPessoal(x - 1).campo2 = LocPessoal(x).campo2
                    LocPessoal(x - 1).campo3 = LocPessoal(x).campo3
                    LocPessoal(x - 1).campo4 = LocPessoal(x).campo4
                Next
                ReDim Preserve LocPessoal(VB6ArrayMethods.UBound6(LocPessoal, 1) - 1)
                If VB6ArrayMethods.UBound6(LocPessoal, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    tgrPessoal.Rows = VB6ArrayMethods.UBound6(LocPessoal, 1)
                    tgrPessoal.Refresh(0)
                End If
            End If

        End If

        ' Same removal for the Patronal grid and LocPatronal.
        If LocControle = "Patronal" Then
            If tgrPatronal.RowIndex > 0 Then
                For x = tgrPatronal.RowIndex + 1 To tgrPatronal.Rows
                    LocPatronal(x - 1).campo1 = LocPatronal(x).campo1
                    LocPatronal(x - 1).campo2 = LocPatronal(x).campo2
                    LocPatronal(x - 1).campo3 = LocPatronal(x).campo3
                    LocPatronal(x - 1).campo4 = LocPatronal(x).campo4
                Next
                ReDim Preserve LocPatronal(VB6ArrayMethods.UBound6(LocPatronal, 1) - 1)
                If VB6ArrayMethods.UBound6(LocPatronal, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    tgrPatronal.Rows = VB6ArrayMethods.UBound6(LocPatronal, 1)
                    tgrPatronal.Refresh(0)
                End If
            End If

        End If

        ' Same removal for the BasePatronal grid and LocBasePatronal.
        If LocControle = "BasePatronal" Then
            If tgrBasePatronal.RowIndex > 0 Then
                For x = tgrBasePatronal.RowIndex + 1 To tgrBasePatronal.Rows
                    LocBasePatronal(x - 1).campo1 = LocBasePatronal(x).campo1
                    LocBasePatronal(x - 1).campo2 = LocBasePatronal(x).campo2
                    LocBasePatronal(x - 1).campo3 = LocBasePatronal(x).campo3
                    LocBasePatronal(x - 1).campo4 = LocBasePatronal(x).campo4
                Next
                ReDim Preserve LocBasePatronal(VB6ArrayMethods.UBound6(LocBasePatronal, 1) - 1)
                If VB6ArrayMethods.UBound6(LocBasePatronal, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    tgrBasePatronal.Rows = VB6ArrayMethods.UBound6(LocBasePatronal, 1)
                    tgrBasePatronal.Refresh(0)
                End If
            End If
        End If


        ' The key "VlDevContrib" pairs the grid trgDevContServPens with the array
        ' LocVlDevServPens, so the key text differs from both names.
        If LocControle = "VlDevContrib" Then
            If trgDevContServPens.RowIndex > 0 Then
                For x = trgDevContServPens.RowIndex + 1 To trgDevContServPens.Rows
                    LocVlDevServPens(x - 1).campo1 = LocVlDevServPens(x).campo1
                    LocVlDevServPens(x - 1).campo2 = LocVlDevServPens(x).campo2
                    LocVlDevServPens(x - 1).campo3 = LocVlDevServPens(x).campo3
                    LocVlDevServPens(x - 1).campo4 = LocVlDevServPens(x).campo4
                Next
                ReDim Preserve LocVlDevServPens(VB6ArrayMethods.UBound6(LocVlDevServPens, 1) - 1)
                If VB6ArrayMethods.UBound6(LocVlDevServPens, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    trgDevContServPens.Rows = VB6ArrayMethods.UBound6(LocVlDevServPens, 1)
                    trgDevContServPens.Refresh(0)
                End If
            End If
        End If

        ' The key "VlDifContrib" pairs trgDifContrib with LocVlDifContrib.
        If LocControle = "VlDifContrib" Then
            If trgDifContrib.RowIndex > 0 Then
                For x = trgDifContrib.RowIndex + 1 To trgDifContrib.Rows
                    LocVlDifContrib(x - 1).campo1 = LocVlDifContrib(x).campo1
                    LocVlDifContrib(x - 1).campo2 = LocVlDifContrib(x).campo2
                    LocVlDifContrib(x - 1).campo3 = LocVlDifContrib(x).campo3
                    LocVlDifContrib(x - 1).campo4 = LocVlDifContrib(x).campo4
                Next
                ReDim Preserve LocVlDifContrib(VB6ArrayMethods.UBound6(LocVlDifContrib, 1) - 1)
                If VB6ArrayMethods.UBound6(LocVlDifContrib, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    trgDifContrib.Rows = VB6ArrayMethods.UBound6(LocVlDifContrib, 1)
                    trgDifContrib.Refresh(0)
                End If

            End If
        End If

        ' Same removal for trgBaseCalculo and LocBaseCalculo.
        If LocControle = "BaseCalculo" Then
            If trgBaseCalculo.RowIndex > 0 Then
                For x = trgBaseCalculo.RowIndex + 1 To trgBaseCalculo.Rows
                    LocBaseCalculo(x - 1).campo1 = LocBaseCalculo(x).campo1
                    LocBaseCalculo(x - 1).campo2 = LocBaseCalculo(x).campo2
                    LocBaseCalculo(x - 1).campo3 = LocBaseCalculo(x).campo3
                    LocBaseCalculo(x - 1).campo4 = LocBaseCalculo(x).campo4
                Next
                ReDim Preserve LocBaseCalculo(VB6ArrayMethods.UBound6(LocBaseCalculo, 1) - 1)
                If VB6ArrayMethods.UBound6(LocBaseCalculo, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    trgBaseCalculo.Rows = VB6ArrayMethods.UBound6(LocBaseCalculo, 1)
                    trgBaseCalculo.Refresh(0)
                End If
            End If

        End If

        ' The key contains the ordinal sign and a space, and selects trgDecimoTerceiro with
        ' LocDecTerceiro.
        If LocControle = "13º Salario" Then
            If trgDecimoTerceiro.RowIndex > 0 Then
                For x = trgDecimoTerceiro.RowIndex + 1 To trgDecimoTerceiro.Rows
                    LocDecTerceiro(x - 1).campo1 = LocDecTerceiro(x).campo1
                    LocDecTerceiro(x - 1).campo2 = LocDecTerceiro(x).campo2
                    LocDecTerceiro(x - 1).campo3 = LocDecTerceiro(x).campo3
                    LocDecTerceiro(x - 1).campo4 = LocDecTerceiro(x).campo4
                Next
                ReDim Preserve LocDecTerceiro(VB6ArrayMethods.UBound6(LocDecTerceiro, 1) - 1)
                If VB6ArrayMethods.UBound6(LocDecTerceiro, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    trgDecimoTerceiro.Rows = VB6ArrayMethods.UBound6(LocDecTerceiro, 1)
                    trgDecimoTerceiro.Refresh(0)
                End If
            End If
        End If

        ' The key "RemBruta" pairs trgRemBruta with LocRemunBruta.
        If LocControle = "RemBruta" Then
            If trgRemBruta.RowIndex > 0 Then
                For x = trgRemBruta.RowIndex + 1 To trgRemBruta.Rows
                    LocRemunBruta(x - 1).campo1 = LocRemunBruta(x).campo1
                    LocRemunBruta(x - 1).campo2 = LocRemunBruta(x).campo2
                    LocRemunBruta(x - 1).campo3 = LocRemunBruta(x).campo3
                    LocRemunBruta(x - 1).campo4 = LocRemunBruta(x).campo4
                Next
                ReDim Preserve LocRemunBruta(VB6ArrayMethods.UBound6(LocRemunBruta, 1) - 1)
                If VB6ArrayMethods.UBound6(LocRemunBruta, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    trgRemBruta.Rows = VB6ArrayMethods.UBound6(LocRemunBruta, 1)
                    trgRemBruta.Refresh(0)
                End If

            End If
        End If

        ' The key "RemCargo" pairs trgRemCargo with LocRemunCargo.
        If LocControle = "RemCargo" Then
            If trgRemCargo.RowIndex > 0 Then
                For x = trgRemCargo.RowIndex + 1 To trgRemCargo.Rows
                    LocRemunCargo(x - 1).campo1 = LocRemunCargo(x).campo1
                    LocRemunCargo(x - 1).campo2 = LocRemunCargo(x).campo2
                    LocRemunCargo(x - 1).campo3 = LocRemunCargo(x).campo3
                    LocRemunCargo(x - 1).campo4 = LocRemunCargo(x).campo4
                Next
                ReDim Preserve LocRemunCargo(VB6ArrayMethods.UBound6(LocRemunCargo, 1) - 1)
                If VB6ArrayMethods.UBound6(LocRemunCargo, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    trgRemCargo.Rows = VB6ArrayMethods.UBound6(LocRemunCargo, 1)
                    trgRemCargo.Refresh(0)
                End If

            End If

        End If

        ' The key "RemContr" pairs trgRemContr with LocRemunContr. The keys are all distinct, so
        ' at most one block acts per call.
        If LocControle = "RemContr" Then
            If trgRemContr.RowIndex > 0 Then
                For x = trgRemContr.RowIndex + 1 To trgRemContr.Rows
                    LocRemunContr(x - 1).campo1 = LocRemunContr(x).campo1
                    LocRemunContr(x - 1).campo2 = LocRemunContr(x).campo2
                    LocRemunContr(x - 1).campo3 = LocRemunContr(x).campo3
                    LocRemunContr(x - 1).campo4 = LocRemunContr(x).campo4
                Next
                ReDim Preserve LocRemunContr(VB6ArrayMethods.UBound6(LocRemunContr, 1) - 1)
                If VB6ArrayMethods.UBound6(LocRemunContr, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    trgRemContr.Rows = VB6ArrayMethods.UBound6(LocRemunContr, 1)
                    trgRemContr.Refresh(0)
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' Prepares the form's appearance and grids, then loads data through the same reset pair used
    ''' by the Limpa handler.
    ''' </summary>
    Private Sub Form_Load()


        Try

            ' Applies the shared default properties first, so the specific settings below override
            ' them.
            Call ajustaPropriedadesPadrao(Me)

            ' Removes the borders of the picture boxes that host each tab's grid.
            picBeneficio.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picRemuneracao.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picPessoal.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picPatronal.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picBasePatronal.BorderStyle = VB6BorderStyleConstants.vbBSNone

            picDevolucaoPreviServPens.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picDifContrib.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picBaseCalculo.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picDecimoTerceiro.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picRemBruta.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picRemCargo.BorderStyle = VB6BorderStyleConstants.vbBSNone
            picRemContr.BorderStyle = VB6BorderStyleConstants.vbBSNone


            ' Opens the form on the first tab.
            picTabs.Tab = 0


            ' Column 1 of every grid gets a cell button.
            tgrRemuneracao.ColumnButton(1) = True
            TgrBeneficio.ColumnButton(1) = True
            tgrPessoal.ColumnButton(1) = True
            tgrPatronal.ColumnButton(1) = True
            tgrBasePatronal.ColumnButton(1) = True

            trgDevContServPens.ColumnButton(1) = True
            trgDifContrib.ColumnButton(1) = True
            trgBaseCalculo.ColumnButton(1) = True
            trgDecimoTerceiro.ColumnButton(1) = True
            trgRemBruta.ColumnButton(1) = True
            trgRemCargo.ColumnButton(1) = True
            trgRemContr.ColumnButton(1) = True

            ' Clears the form's controls before the fields are initialised and the data is read.
            Call LimpaFormNovo(Me)

            Call Inicializacao_de_Campos()
            Call LeituraTCE()
            ' Restores the default mouse pointer after loading; the exception path skips this
            ' line.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Releases the recordsets when the form closes; the Cancel argument is never set, so unloading
    ''' is not blocked.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Errors raised while closing are ignored, so a failure on the first Close still lets the
        ' second run.
        On Error Resume Next

        ' Closes only a recordset that was assigned.
        If Not snpInstalacao Is Nothing Then snpInstalacao.Close()

        ' Also closes the shared glbSnapShot when it is set, so any other code that uses it
        ' afterwards finds it closed.
        If Not glbSnapShot Is Nothing Then glbSnapShot.Close()

    End Sub

End Class
