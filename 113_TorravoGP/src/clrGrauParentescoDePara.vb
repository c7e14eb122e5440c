' Edits the mapping between each GrauDependencia row and a grau-de-parentesco code, shown in a
' three-column virtual grid. Leitura reads every dependency, looks up its current mapping and
' stores the results in locParentesco. The grid's Fetch event reads that array cell by cell, and
' CellValidate updates column 3. Grava replaces the whole mapping table with the non-blank entries
' of the array inside one transaction, while Exclui empties the table. subLoadVListGrid fills the
' column 3 drop-down list with the available codes.
Imports SULibrary
Imports VBLibrary

Public Class clrGrauParentescoDePara
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' One entry per dependency, starting at index 1 with index 0 unused so that grid row numbers
    ''' index the array directly. campo1 holds the dependency code, campo2 its description, and
    ''' campo3 the mapped grau-de-parentesco code, which is blank when unmapped.
    ''' </summary>
    Private locParentesco() As typQualquer

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgGrauParentescoDePara As SUControls.ISUGrid

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub sbbButtonBar_Exclui()
        '---------------------------------------------------------------------------------------
        ' Procedure : sbbButtonBar_Exclui
        ' Purpose   : Caso confirme a exclusão, fará a exclusão do registro
        '---------------------------------------------------------------------------------------

        Try

            ' After confirmation and authorisation, every row of the mapping table is deleted, not
            ' only the selected one. Leitura reloads the grid whether the delete succeeds or
            ' fails.
            If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                Try
                    supBeginTrans()
                    If Not supCreateRecordset("DELETE from SOLLERIO_GrauParentesco_GP", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecuteSQL, SULibrary.glbPlataforma) Then
                        supRollback()
                        Leitura()
                        Exit Sub
                    Else
                        supCommitTrans()
                    End If
                Catch ex As System.Exception
                    supRollback()
                    Throw
                End Try

                'Chamada de reinicialização da tela
                Leitura()

            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            ' The Finally restores the mouse pointer even when authorisation fails and the Sub
            ' exits early.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' The table is emptied first and then rebuilt from the array, so entries whose campo3 is blank
    ''' end with no mapping row. For example, an entry with campo1 "2" and campo3 "5" is written as
    ''' Values (2, 5).
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        '---------------------------------------------------------------------------------------
        ' Procedure : sbbButtonBar_Grava
        ' Purpose   : Faz a gravação dos dados
        '---------------------------------------------------------------------------------------

        Dim locInt01 As Short


        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Try
                supBeginTrans()
                If Not supCreateRecordset("DELETE from SOLLERIO_GrauParentesco_GP", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecuteSQL, SULibrary.glbPlataforma) Then Exit Sub
                ' The loop starts at 1 because index 0 of locParentesco is unused.
                For locInt01 = 1 To VB6ArrayMethods.UBound6(locParentesco, 1)
                    If Trim(locParentesco(locInt01).campo3) <> "" Then
                        If Not supCreateRecordset(String.Format("INSERT into SOLLERIO_GrauParentesco_GP (cdGrauParentescoGP, cdGrauParentesco)" & vbNewLine &
                            "                                Values ({0}, {1})", locParentesco(locInt01).campo1, Val(locParentesco(locInt01).campo3)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecuteSQL, SULibrary.glbPlataforma) Then Exit Sub
                    End If
                Next
                supCommitTrans()
            Catch ex As System.Exception
                supRollback()
                Throw
            End Try

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()
        '---------------------------------------------------------------------------------------
        ' Procedure : sbbButtonBar_Limpa
        ' Purpose   : Botão Limpa: Executando a chamada para a rotina de inicialização
        '             dos campos do formulário.
        '---------------------------------------------------------------------------------------

        Try

            ' Reloads from the database instead of clearing, so unsaved grid edits are discarded.
            Limpa_form()

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Entry 1 of the list is blank, which allows a mapping to be cleared. Each grau-de-parentesco
    ''' row follows from entry 2, with the code as data and "code - description" as text; for
    ''' example, code 5 described as Filho shows as "5 - Filho".
    ''' </summary>
    Private Sub subLoadVListGrid()
        '---------------------------------------------------------------------------------------
        ' Procedure : subLoadVListGrid
        ' Purpose   : Carrega os Items da VList (Coluna 1 do Grid)
        '---------------------------------------------------------------------------------------

        Dim locRsGrauParentesco As DAORecordset
        Dim locLong01 As Short

        Try

            If Not supCreateRecordset("SELECT * FROM SOLLERIO_GrauParentesco", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecOpenForwardOnly, SULibrary.glbPlataforma, locRsGrauParentesco) Then Exit Sub

            ' The list is filled only when the table has rows; otherwise it is left untouched.
            If locRsGrauParentesco.RecordCount > 0 Then
                locLong01 = 0
                locLong01 = locLong01 + 1
                trgGrauParentescoDePara.VListData(locLong01) = ""
                trgGrauParentescoDePara.VListText(locLong01) = ""
                locRsGrauParentesco.MoveFirst()
                While Not locRsGrauParentesco.EOF
                    locLong01 = locLong01 + 1
                    trgGrauParentescoDePara.VListData(locLong01) = CStr(locRsGrauParentesco!cdGrauParentesco.Value)
                    trgGrauParentescoDePara.VListText(locLong01) = CStr(locRsGrauParentesco!cdGrauParentesco.Value) & " - " & CStr(locRsGrauParentesco!dsGrauParentesco.Value)

                    locRsGrauParentesco.MoveNext()
                End While
            End If

        Finally
            If locRsGrauParentesco IsNot Nothing Then
                locRsGrauParentesco.Close()
            End If
        End Try

    End Sub

    Public Sub Form_Load()
        '---------------------------------------------------------------------------------------
        ' Procedure : Form_Load
        ' Purpose   : Evento Form_Load: Inicializando o Formulário
        '---------------------------------------------------------------------------------------

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Form)

            ' Column 3 is made the drop-down column before the list is loaded and before Leitura
            ' fills the grid.
            trgGrauParentescoDePara.VListColumn = 3
            trgGrauParentescoDePara.VListStyle = 17
            subLoadVListGrid()

            Leitura()

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds locParentesco from GrauDependencia, running one query per dependency against the
    ''' mapping table. It then sizes the grid to the array's upper bound and re-enables the buttons
    ''' according to permissions. For three dependencies, the array gets indices 0 to 3 and the grid
    ''' gets three rows.
    ''' </summary>
    Private Sub Leitura()
        '---------------------------------------------------------------------------------------
        ' Procedure : Leitura
        '---------------------------------------------------------------------------------------

        Dim locRs_DePara As DAORecordset
        Dim locRs As DAORecordset

        Try

            If Not supCreateRecordset("SELECT * FROM GrauDependencia", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecOpenForwardOnly, SULibrary.glbPlataforma, locRs_DePara) Then Exit Sub

            ' Resetting to a single unused element discards the previous load before entries are
            ' appended.
            ReDim locParentesco(0)

            If locRs_DePara.RecordCount > 0 Then

                locRs_DePara.MoveFirst()
                While Not locRs_DePara.EOF
                    ReDim Preserve locParentesco(VB6ArrayMethods.UBound6(locParentesco, 1) + 1)
                    locParentesco(VB6ArrayMethods.UBound6(locParentesco, 1)).campo1 = CStr(locRs_DePara!CdGrauDependencia.Value)
                    locParentesco(VB6ArrayMethods.UBound6(locParentesco, 1)).campo2 = CStr(locRs_DePara!DsGrauDependencia.Value)

                    If Not supCreateRecordset("SELECT * FROM SOLLERIO_GrauParentesco_GP WHERE cdGrauParentescoGP = " & locRs_DePara!CdGrauDependencia.Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecOpenForwardOnly, SULibrary.glbPlataforma, locRs) Then Exit Sub
                    ' Only the first matching mapping row is used; without one, campo3 stays
                    ' empty.
                    If Not locRs.EOF Then
                        locParentesco(VB6ArrayMethods.UBound6(locParentesco, 1)).campo3 = CStr(locRs!cdGrauParentesco.Value)
                    End If

                    ' The per-dependency recordset is closed inside the loop because a new one is
                    ' created on the next pass.
                    locRs.Close()
                    locRs_DePara.MoveNext()
                End While
            End If

            trgGrauParentescoDePara.Clear()
            ' The row count equals the upper bound, which matches the number of entries because
            ' index 0 is unused. Refresh makes the grid fetch its cells again.
            trgGrauParentescoDePara.Rows = VB6ArrayMethods.UBound6(locParentesco, 1)
            trgGrauParentescoDePara.Refresh(0)
            trgGrauParentescoDePara.RowIndex = 1

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        Finally
            ' Fecha os objetos utilizados
            If locRs_DePara IsNot Nothing Then
                locRs_DePara.Close()
            End If
            If locRs IsNot Nothing Then
                locRs.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Disables Grava and Exclui and lets Leitura enable them again according to the user's
    ''' permissions.
    ''' </summary>
    Private Sub Limpa_form()
        '---------------------------------------------------------------------------------------
        ' Procedure : Limpa_form
        ' Purpose   : Ao invés de limpar inicia a pesquisa
        '---------------------------------------------------------------------------------------
        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Leitura()

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgGrauParentescoDePara_Click()
        '---------------------------------------------------------------------------------------
        ' Procedure : trgGrauParentescoDePara_Click
        ' Purpose   : Quando usuário clicar no grid, passar para a terceira coluna
        '---------------------------------------------------------------------------------------

        Try

            ' Moves the cursor to the mapping column, the one the user edits through the list.
            trgGrauParentescoDePara.ColumnIndex = 3

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies each cell from locParentesco by column: 1 is the dependency code, 2 the description
    ''' and 3 the mapped code. Row is used directly as the array index.
    ''' </summary>
    Public Sub trgGrauParentescoDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        '---------------------------------------------------------------------------------------
        ' Procedure : trgGrauParentescoDePara_Fetch
        '---------------------------------------------------------------------------------------

        Try

            Select Case col
                Case 1
                    Value = locParentesco(Row).campo1
                Case 2
                    Value = locParentesco(Row).campo2
                Case 3
                    Value = locParentesco(Row).campo3
            End Select

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgGrauParentescoDePara_Leave()
        '---------------------------------------------------------------------------------------
        ' Procedure : trgGrauParentescoDePara_Leave
        ' Purpose   : evento de saída do grau de parentesco de/para
        '---------------------------------------------------------------------------------------

        Try

            ' Only runs the library validation when the grid is left.
            If Not supValidaCampo(trgGrauParentescoDePara) Then Exit Sub

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgGrauParentescoDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        '---------------------------------------------------------------------------------------
        ' Procedure : trgGrauParentescoDePara_CellValidate
        ' Purpose   : Evento de validação do Grau de Parentesco de/para
        '---------------------------------------------------------------------------------------

        Try

            ' Stores the edited cell value in campo3, so Grava later writes it after Val converts
            ' it to a number. The refresh redraws the grid from the array.
            locParentesco(Row).campo3 = Value
            trgGrauParentescoDePara.Refresh(0)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
