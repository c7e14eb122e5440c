' Lets the user build a list of external entity codes in a grid, then writes that list and a
' checkbox option into shared globals. locMatrizEntidade backs the grid row for row from index 1,
' with campo1 holding the code and campo2 its name. trgEntidade reads the array through Fetch, and
' the grid's row count is kept equal to the array's upper bound. Form_Load fills the array from
' glbSelecaoAutonomo2, edits go through CellValidate, RowInsert and RowDelete, and Grava copies
' the codes back into glbSelecaoAutonomo2 before closing. A code of "0" stands for all entities,
' and once any row holds it, IncluiNovaLinhaEntidade adds no more rows.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN

Partial Public Class frmSelecionaEntidadeCP
    Inherits Torravo.GP.frmBase
    ''' <summary>
    ''' Grid backing store; element 0 is never shown, so an array index equals its grid row number.
    ''' </summary>
    Private locMatrizEntidade() As typQualquer
    Private locTabItens() As String
    ''' <summary>
    ''' Used by the Form_Load loop; the other methods declare a local of the same name that hides
    ''' this field.
    ''' </summary>
    Private locContador As Short

    Private Sub chkSomente_Click() Handles chkSomente.Click

        Try

            ' Click and Leave both map the checkbox to inOpcaoConsiderar, 1 when checked and 0
            ' otherwise, so the global matches the box whichever event fires.
            If chkSomente.Value Then
                glbSelecaoAutonomo.inOpcaoConsiderar = 1
            Else
                glbSelecaoAutonomo.inOpcaoConsiderar = 0
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkSomente_Leave() Handles chkSomente.Leave

        Try

            ' Nothing is written when supValidaCampo rejects the control.
            If Not supValidaCampo(chkSomente) Then Exit Sub

            If chkSomente.Value Then
                glbSelecaoAutonomo.inOpcaoConsiderar = 1
            Else
                glbSelecaoAutonomo.inOpcaoConsiderar = 0
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Try

            Dim locContador As Short

            ' Stops at the first row that is either the all marker "0" or a positive number; if no
            ' row qualifies, the For leaves locContador at UBound + 1. For example, with two blank
            ' rows the loop ends at 3, which exceeds 2 and shows the message.
            For locContador = 1 To UBound6(locMatrizEntidade, 1)
                If Trim(locMatrizEntidade(locContador).campo1) = "0" Then Exit For 'So considerar todos
                If Val(locMatrizEntidade(locContador).campo1) > 0 Then Exit For
            Next

            If locContador > UBound6(locMatrizEntidade, 1) Then
                supSMsgBox("Selecione uma Entidade!", vbExclamation)
                Call supVoltaCampo(trgEntidade)
                Exit Sub
            End If

            ' Rebuilds the global from scratch with index 0 unused, so element k is row k's
            ' trimmed code; blank rows, such as a trailing empty one, are copied as empty strings.
            ReDim glbSelecaoAutonomo2(0)
            For locContador = 1 To UBound6(locMatrizEntidade, 1)
                ReDim Preserve glbSelecaoAutonomo2(UBound6(glbSelecaoAutonomo2, 1) + 1)
                glbSelecaoAutonomo2(UBound6(glbSelecaoAutonomo2, 1)) = Trim(locMatrizEntidade(locContador).campo1)
            Next

            ' The button is disabled and the grid emptied before the form closes.
            sbbButtonBar.Buttons("Grava").Enabled = False
            trgEntidade.Rows = 0 'ZAP
            trgEntidade.Refresh(0)

            Call supFechaForm()

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Call LimpaCampos()

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the grid's current row (RowIndex, not a passed row) by shifting every later row up
    ''' one slot and dropping the last slot. With rows 1..3 and RowIndex 2, row 3 moves into 2 and
    ''' the upper bound becomes 2. A RowIndex of 0 or less means no row is current, so nothing
    ''' changes.
    ''' </summary>
    Private Sub ExcluiNovaLinhaEntidade()

        Dim locContador As Short

        If trgEntidade.RowIndex <= 0 Then Exit Sub

        For locContador = trgEntidade.RowIndex + 1 To trgEntidade.Rows
            locMatrizEntidade(locContador - 1).campo1 = locMatrizEntidade(locContador).campo1
            locMatrizEntidade(locContador - 1).campo2 = locMatrizEntidade(locContador).campo2
        Next

        ReDim Preserve locMatrizEntidade(UBound6(locMatrizEntidade, 1) - 1)

        ' When the only row was removed, a new blank row is added so the grid never has zero rows.
        If UBound6(locMatrizEntidade, 1) = 0 Then
            IncluiNovaLinhaEntidade()
            Exit Sub
        End If

        trgEntidade.Rows = UBound6(locMatrizEntidade, 1)
        trgEntidade.Refresh(0)

    End Sub

    Private Sub Form_Load()

        Call ajustaPropriedadesPadrao(Me)

        If glbItemSelect = "gpstomador" Then
            chkSomente.Visible = False
        End If

        ' Centres the form on the screen.
        Me.Top = (Screen6.Height - Me.Height) / 2
        Me.Left = (Screen6.Width - Me.Width) / 2

        ' Entity type 1 appends the individual-contributor label to both the form and checkbox
        ' captions.
        If glbSelecaoAutonomo.inTipoEntidade = 1 Then
            Me.Caption &= "/Contribuinte Individual"
            chkSomente.Caption &= "/Contribuinte Individual"
        End If

        trgEntidade.ColumnButton(1) = True
        trgEntidade.Enabled = True
        trgEntidade.ColumnIndex = 1

        ReDim locMatrizEntidade(0)
        If glbSelecaoAutonomo.inOpcaoConsiderar = 1 Then
            chkSomente.Value = CheckBoxConstants.vbChecked
        Else
            chkSomente.Value = CheckBoxConstants.vbUnchecked
        End If

        Try
            ' An upper bound of 0 means no saved selection, so the grid starts with the single all
            ' row.
            If UBound6(glbSelecaoAutonomo2, 1) = 0 Then
                IncluiNovaLinhaEntidade()
                locMatrizEntidade(1).campo1 = "0" 'todos
                locMatrizEntidade(1).campo2 = "Todos" 'todos
            Else
                ' Each saved code gets its own row, named from EntidadeExternaOutros or "Todas"
                ' for the all marker; once a "0" row exists, IncluiNovaLinhaEntidade adds nothing
                ' and the values go into the current last row.
                For locContador = 1 To UBound6(glbSelecaoAutonomo2, 1)
                    IncluiNovaLinhaEntidade()

                    locMatrizEntidade(UBound6(locMatrizEntidade, 1)).campo1 = Trim(glbSelecaoAutonomo2(locContador))
                    locMatrizEntidade(UBound6(locMatrizEntidade, 1)).campo2 = If(glbSelecaoAutonomo2(locContador) = "0", "Todas", BuscaDescricao("EntidadeExternaOutros", glbSelecaoAutonomo2(locContador), "cdEntidade", "nmEntidade", ""))

                Next
                ' A blank row follows the loaded codes for the next entry.
                IncluiNovaLinhaEntidade()
            End If

            trgEntidade.Refresh(0)

        Catch
            ' On any failure while loading, the saved selection is discarded and the grid falls
            ' back to the all row.
            ReDim glbSelecaoAutonomo2(0)
            IncluiNovaLinhaEntidade()
            locMatrizEntidade(1).campo1 = "0" 'todos
            locMatrizEntidade(1).campo2 = "Todos" 'todos
            trgEntidade.Refresh(0)
        End Try

    End Sub

#Region "sbMFormatGrids"
    ''' <summary>
    ''' Grows the array and the grid by one blank row, unless any element, including element 0,
    ''' already holds "0"; this keeps the all marker from being combined with specific codes.
    ''' </summary>
    Private Sub IncluiNovaLinhaEntidade()

        Dim locContador As Short

        For locContador = 0 To UBound6(locMatrizEntidade, 1)

            If Trim(locMatrizEntidade(locContador).campo1) = "0" Then
                Exit Sub
            End If

        Next

        ReDim Preserve locMatrizEntidade(UBound6(locMatrizEntidade, 1) + 1)
        trgEntidade.Rows = UBound6(locMatrizEntidade, 1)
        trgEntidade.Refresh(0)

    End Sub

    ''' <summary>
    ''' Default state: checkbox cleared and one row set to all.
    ''' </summary>
    Private Sub InicializaObjetos()

        chkSomente.Value = CheckBoxConstants.vbUnchecked

        ReDim locMatrizEntidade(0)
        IncluiNovaLinhaEntidade()
        locMatrizEntidade(1).campo1 = "0" 'todos
        locMatrizEntidade(1).campo2 = "Todos" 'todos
        trgEntidade.Refresh(0)

    End Sub

    ''' <summary>
    ''' Leaves one blank row at index 1 and a one-row grid, without the all default.
    ''' </summary>
    Private Sub Limpa_Options()

        Try

            ReDim locMatrizEntidade(0)
            ReDim Preserve locMatrizEntidade(1)

            trgEntidade.Rows = 1
            trgEntidade.Refresh(0)

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub LimpaCampos()

        Call InicializaObjetos()

    End Sub

#End Region

#Region "trgEntidade"
    Private Sub trgEntidade_CellChange() Handles trgEntidade.CellChange

        Try

            Call supTGCellChange(trgEntidade)

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only column 1 has a lookup; it fills the shared glb settings read by supConsultaTabela,
    ''' which lists entities of worker category 13 ordered by name. The second glbTituloConsulta
    ''' assignment replaces the first.
    ''' </summary>
    Private Sub trgEntidade_ButtonClick() Handles trgEntidade.ButtonClick

        Try

            Select Case trgEntidade.ColumnIndex

                Case 1

                    glbTituloConsulta = "Entidade Externa do CP"
                    glbNomeTabela = "EntidadeExternaOutros"
                    glbCampo = "CdEntidade @NmEntidade cdCategoriaTrabalhador"
                    glbNomeColunas = "[Código] [Descrição] [Categoria do Trabalhador]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "CdEntidade"
                    glbSQL = "Select cdEntidade, nmEntidade, cdCategoriaTrabalhador from EntidadeExternaOutros "
                    glbTituloConsulta = "Entidade Externa/Contribuinte Individual"
                    glbSQL = glbSQL & " where CdCategoriaTrabalhador = 13 "
                    glbSQL = glbSQL & " order by NmEntidade"
                    glbNomeDatabase = ""

                    glbConnect = glbDatabaseEmpresaODBC.Connect
                Case Else
                    Exit Sub
            End Select

            Call supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect holds the chosen code: it is written into the cell, TAB
            ' moves the grid on, and the global is then cleared.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgEntidade)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEntidade_ColumnChange() Handles trgEntidade.ColumnChange

        Try

            Select Case trgEntidade.ColumnIndex

                Case 1 'codigo
                    ' Help topic for the code column.
                    trgEntidade.HelpContextID = 224010

            End Select

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Virtual grid callback: for each cell the grid asks for, it returns the trimmed code (column
    ''' 1) or name (column 2) of the array element with that row number.
    ''' </summary>
    Private Sub trgEntidade_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEntidade.Fetch

        Try

            Select Case Col

                Case 1
                    Value = Trim(locMatrizEntidade(Row).campo1)
                Case 2
                    Value = Trim(locMatrizEntidade(Row).campo2)

            End Select

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEntidade_Enter() Handles trgEntidade.Enter

        Try

            Call supTGGotFocus(trgEntidade)

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEntidade_RowInsert(ByVal Row As Integer) Handles trgEntidade.RowInsert

        Try

            Call IncluiNovaLinhaEntidade()

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEntidade_RowDelete(ByVal Row As Integer) Handles trgEntidade.RowDelete

        Try

            Call ExcluiNovaLinhaEntidade()

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEntidade_KeyPress(ByRef KeyAscii As Short) Handles trgEntidade.KeyPress

        Try

            Call supTGKeyPress(trgEntidade, KeyAscii)

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEntidade_Leave() Handles trgEntidade.Leave

        Try

            ' A result of 1 from supTGLostFocus sends focus back to the grid.
            If supTGLostFocus(trgEntidade) = 1 Then
                Call supVoltaCampo(trgEntidade)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only the code column is checked; Cancel = True keeps the user in the cell, and an accepted
    ''' value is stored in campo1 at the end.
    ''' </summary>
    Private Sub trgEntidade_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEntidade.CellValidate

        Try

            Dim locContador As Short

            Select Case Col
                Case 1

                    ' An empty code deletes the row when it is not the last one; if row 1 is the
                    ' only row, it becomes the all row; an empty last row after row 1 is stored
                    ' empty.
                    If Value = "" Then
                        If Row < UBound6(locMatrizEntidade, 1) Then
                            Cancel = False
                            Call ExcluiNovaLinhaEntidade()
                            Exit Sub
                        ElseIf Row = 1 Then
                            locMatrizEntidade(Row).campo1 = "0" 'todos
                            locMatrizEntidade(Row).campo2 = "Todos" 'todos
                            trgEntidade.Refresh(0)
                            Exit Sub
                        End If
                    Else
                        If Row = 1 And Val(Value) = 0 Then
                            locMatrizEntidade(Row).campo1 = Value
                            locMatrizEntidade(Row).campo2 = "Todos"
                            trgEntidade.Refresh(0)
                            Exit Sub
                        End If

                        ' Rejects a code already stored in another row; with rows "15" and "22",
                        ' typing 15 into row 2 matches row 1 and is cancelled.
                        For locContador = 1 To UBound6(locMatrizEntidade, 1)
                            If locMatrizEntidade(locContador).campo1 = Trim(Value) And locContador <> Row Then
                                supSMsgBox("Entidade já informado!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        locMatrizEntidade(Row).campo2 = BuscaDescricao("EntidadeExternaOutros", Value, "cdEntidade", "nmEntidade", "")


                        ' An empty name from BuscaDescricao means the code is not in
                        ' EntidadeExternaOutros, so the edit is cancelled.
                        If locMatrizEntidade(Row).campo2 = "" Then
                            supSMsgBox("Entidade não cadastrado!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If


                        locMatrizEntidade(Row).campo2 = BuscaDescricao("EntidadeExternaOutros", Value, "cdEntidade", "nmEntidade", "")

                        trgEntidade.Refresh(0)

                    End If

                    locMatrizEntidade(Row).campo1 = Value

            End Select

        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

End Class
