' Maintains seven categories of payroll items (verbas), one grid per category on a tabbed form,
' each item keyed by a numeric code checked against the Verba table and tagged with its category
' number in the "tipo" field. Form_Load creates the business object and the grid wrappers with one
' shared column layout, then CarregarGrids fills every grid from verbaGPBLL.ObtemVerbaPorTipo.
' While the user edits, each grid's ValidateCell handler checks the code, the sign and the value
' indicator and writes them into that grid's Dados rows, and its ClickButton handler opens a
' lookup for the code column. Saving gathers the rows of all seven grids into one container for a
' single verbaGPBLL.Grava call, deleting calls verbaGPBLL.Exclui, and both then reload every grid.
' The Enter handlers and picTabs_Click keep the visible tab and the focused grid paired through
' the same index, 0 to 6.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports Torravo.GP.PrestacaoContas.Controller

''' <summary>
''' Controller for one form, received in New and passed to the SUControlador base; the public
''' WithEvents control fields below are the grids, tab strip and button bar it drives.
''' </summary>
Public Class clrVerbaSagres
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Starts empty and is set to "VencimentoBase" only after a save succeeds.
    ''' </summary>
    Private glfControle As String = ""

    ''' <summary>
    ''' Data wrappers for the seven category grids, one per tab. Each is created and bound to its
    ''' ISUGrid in InicializaGrids, and declaring them WithEvents lets the ClickButton and
    ''' ValidateCell handlers below receive events once the fields are assigned.
    ''' </summary>
    Private WithEvents glfGridVencimentoBase As SULibrary.clsGridData
    Private WithEvents glfGridSubsidio As SULibrary.clsGridData
    Private WithEvents glfGridProventosMedia As SULibrary.clsGridData
    Private WithEvents glfGridComplementoPiso As SULibrary.clsGridData
    Private WithEvents glfGridDescontoPrevidenciario As SULibrary.clsGridData
    Private WithEvents glfGridBasePrevidencia As SULibrary.clsGridData
    Private WithEvents glfGridBaseIRRF As SULibrary.clsGridData

    ''' <summary>
    ''' Business object shared by all categories: ObtemVerbaPorTipo loads one category, Grava saves
    ''' the combined rows and Exclui deletes. It is created in Form_Load, so it must exist before
    ''' any loader, save or delete runs.
    ''' </summary>
    Private verbaGPBLL As clsSOLLERIOVerbaGPBLL

    ''' <summary>
    ''' Income tax base grid, shown on tab 6 and wrapped by glfGridBaseIRRF. The grid fields use
    ''' both the trg and tgr prefixes; each is paired with the glfGrid wrapper of the same category.
    ''' </summary>
    Public WithEvents trgBaseIRRF As SUControls.ISUGrid

    ''' <summary>
    ''' Tab 3 grid, wrapped by glfGridComplementoPiso.
    ''' </summary>
    Public WithEvents tgrComplementoPagamentoPiso As SUControls.ISUGrid

    ''' <summary>
    ''' Tab 4 grid, wrapped by glfGridDescontoPrevidenciario.
    ''' </summary>
    Public WithEvents trgDescontoPrevidenciario As SUControls.ISUGrid

    ''' <summary>
    ''' Tab 2 grid, wrapped by glfGridProventosMedia.
    ''' </summary>
    Public WithEvents tgrProventosMedia As SUControls.ISUGrid

    ''' <summary>
    ''' Tab 1 grid, wrapped by glfGridSubsidio.
    ''' </summary>
    Public WithEvents tgrSubsidio As SUControls.ISUGrid

    ''' <summary>
    ''' Tab 0 grid, wrapped by glfGridVencimentoBase; it is the grid that gets focus after every
    ''' reload.
    ''' </summary>
    Public WithEvents tgrVencimentoBase As SUControls.ISUGrid

    ''' <summary>
    ''' Tab 5 grid, wrapped by glfGridBasePrevidencia.
    ''' </summary>
    Public WithEvents trgBasePrevidencia As SUControls.ISUGrid

    ''' <summary>
    ''' Tab strip whose page index 0 to 6 selects the category grid; Grava sets it back to 0 in its
    ''' Finally block.
    ''' </summary>
    Public WithEvents picTabs As SUControls.ISUSSTab
    ''' <summary>
    ''' Button bar whose Menu is passed to the update log and to the permission check, and whose
    ''' EXCLUI button is disabled after a delete.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Setup runs in a fixed order: the business object and the wrappers with their columns must
    ''' exist before supLimpaForm and CarregarGrids touch the grids, because the loaders call
    ''' verbaGPBLL and fill the columns defined in InicializaGrids.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)

            verbaGPBLL = New clsSOLLERIOVerbaGPBLL

            InicializaGrids()

            Call supLimpaForm(Me.Form)

            Call CarregarGrids()

            ' Restores the normal mouse pointer once loading finishes; when a step above throws,
            ' the Catch skips this line.
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            ' Errors go to supTrataErro through the VB Err object, not the caught exception; every
            ' handler in this class follows the same pattern.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the lookup button of a cell. Only the code column (2) opens the Verba lookup, and
    ''' the chosen item comes back through the shared glbItemSelect, not as a return value.
    ''' </summary>
    Public Sub glfGridBaseIRRF_ButtonClick(ByVal ColumnName As String) Handles glfGridBaseIRRF.ClickButton
        Try
            ' Aligns the data cursor with the row the user clicked before the lookup opens.
            glfGridBaseIRRF.Dados.Index = Me.trgBaseIRRF.RowIndex

            Select Case Me.trgBaseIRRF.ColumnIndex
                Case 2 'Verba
                    ' ConsultaTabela leaves the chosen code in glbItemSelect; an empty value means
                    ' nothing was picked, and the grid is left as it was.
                    Call ConsultaTabela("Verba", "")

                    If glbItemSelect <> "" Then
                        ' Puts the picked item into the current cell, and the TAB keystroke then
                        ' moves focus off the cell as if the user had pressed the key.
                        Call supTGItemSelect(Me.trgBaseIRRF)
                        Call SendKeys("{TAB}", False)
                        ' Clears the shared selection so a later lookup from any grid starts
                        ' without this pick.
                        glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates one edited cell of the income tax base grid and copies the accepted value into the
    ''' matching Dados row; setting Cancel to True refuses the edit and keeps the user in the cell.
    ''' The six other ValidateCell handlers follow the same steps and differ only in grid and
    ''' category number.
    ''' </summary>
    Public Sub glfGridBaseIRRF_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridBaseIRRF.ValidateCell
        Dim lcsVerba As DAORecordset

        Try
            ' When supValidaCampo returns False, the cell is neither checked nor written.
            If supValidaCampo(trgBaseIRRF) = False Then
                Exit Sub
            End If

            'Se não estiver movimentando a grid com as setas, então atualiza o conteúdo do grid
            If glfGridBaseIRRF.Dados.Count <= 0 Then Exit Sub

            ' A Tag of "1" is a one-shot flag: this validation pass is skipped and the flag goes
            ' back to "0", so the next edit is checked again.
            If trgBaseIRRF.Tag = "1" Then
                trgBaseIRRF.Tag = "0"
                Exit Sub
            End If

            ' Moves the data cursor to the edited row, because the field writes below go to
            ' whichever row is current.
            glfGridBaseIRRF.Dados.Index = Row

            'Faz a consistência dos dados digitados e chama a atualização do registro correspondente
            Select Case col
                Case 2 'Verba
                    ' An emptied code cell is accepted without any write; the Count test is always
                    ' true here, because an empty grid has already left above.
                    If Value = vbNullString And glfGridBaseIRRF.Dados.Count > 0 Then
                        Exit Sub
                    End If

                    'Obrigatória
                    If Val(Value) = 0 Then
                        ' Reached when Val finds no number: "abc" or "0" both give 0 and are
                        ' refused, while "12x" gives 12 and goes on to the lookup.
                        Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Looks up the code in the company database, inserting the numeric result of
                    ' Val, so "0012" queries cdverba = 12. When the query call returns False, the
                    ' handler leaves without setting Cancel and before the block that closes
                    ' lcsVerba.
                    If supConsultaSQL(" SELECT cdVerba, dsVerba, tpcategoria" & _
                            " FROM Verba" & _
                            " WHERE cdverba = " & Val(Value), 0, glbDatabaseEmpresaODBC, lcsVerba) = False Then Exit Sub

                    ' The Finally closes the recordset on every way out of this block, including
                    ' the Exit Sub paths below.
                    Try
                        ' No row means the code is not registered in Verba, so the edit is
                        ' refused.
                        If lcsVerba.EOF Then
                            Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Scans every row for the same code in a different row. Example: rows 0, 1
                        ' and 2 hold 10, 20 and 0; typing 10 in row 2 matches row 0, whose index
                        ' differs from Row, and is refused, while retyping 10 in row 0 matches
                        ' only itself and passes.
                        glfGridBaseIRRF.Dados.MoveFirst()

                        Do While glfGridBaseIRRF.Dados.EOF = False
                            If glfGridBaseIRRF.Dados.Fields("cdVerbaGP").AsInteger = Val(Value) And glfGridBaseIRRF.Dados.Index <> Row Then
                                Call supSMsgBox("Verba já informada.", vbExclamation)

                                Cancel = True
                                Exit Sub
                            End If

                            glfGridBaseIRRF.Dados.MoveNext()
                        Loop

                        ' The scan left the cursor past the last row, so it is moved back to the
                        ' edited row before writing.
                        glfGridBaseIRRF.Dados.Index = Row

                        ' Value is a String assigned to an integer field, and Option Strict Off
                        ' lets the conversion happen at run time; the description comes from the
                        ' Verba row just read.
                        glfGridBaseIRRF.Dados.FieldByName("cdVerbaGP").AsInteger = Value
                        glfGridBaseIRRF.Dados.FieldByName("Descricao").AsString = lcsVerba("DsVerba").Value
                    Finally
                        Call lcsVerba.Close()
                    End Try

                Case 4 'Operação
                    ' Only the empty string is refused here; the message names + and -, the combo
                    ' choices besides a blank.
                    If Value = vbNullString Then
                        Call supSMsgBox("Valor da operação inválido. Os valores aceitos são somente os caracteres ' + ' e ' - '.  ", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridBaseIRRF.Dados.Index = Row
                    glfGridBaseIRRF.Dados.FieldByName("inOperacao").AsString = Value

                Case 5 'Valor
                    ' An empty value indicator is refused; HOME is sent to the cell before Cancel
                    ' keeps it in edit mode.
                    If Value = vbNullString Then
                        Call supSMsgBox("Indicador valor inválido.", vbExclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridBaseIRRF.Dados.Index = Row
                    glfGridBaseIRRF.Dados.FieldByName("inValor").AsString = Value

            End Select

            ' Every accepted edit, whatever its column, stamps the row with this grid's category,
            ' so the rows keep their category in the single container built by Grava.
            glfGridBaseIRRF.Dados.Fields("tipo").AsInteger = TipoVerbaSOLLERIO.BaseIRRF

            ' Redraws the edited row from the current Dados row.
            Call glfGridBaseIRRF.AtualizaLinha(glfGridBaseIRRF.Dados.Index)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow as the income tax base grid, for the tab 3 grid.
    ''' </summary>
    Public Sub glfGridComplementoPiso_ButtonClick(ByVal ColumnName As String) Handles glfGridComplementoPiso.ClickButton
        Try
            glfGridComplementoPiso.Dados.Index = Me.tgrComplementoPagamentoPiso.RowIndex

            Select Case Me.tgrComplementoPagamentoPiso.ColumnIndex
                Case 2 'Verba
                    Call ConsultaTabela("Verba", "")

                    If glbItemSelect <> "" Then
                        Call supTGItemSelect(Me.tgrComplementoPagamentoPiso)
                        Call SendKeys("{TAB}", False)
                        glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same validation as the income tax base handler, applied to the tab 3 grid; accepted rows are
    ''' stamped ComplementoParaPagamentoDePiso.
    ''' </summary>
    Public Sub glfGridComplementoPiso_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridComplementoPiso.ValidateCell
        Dim lcsVerba As DAORecordset

        Try
            If supValidaCampo(tgrComplementoPagamentoPiso) = False Then
                Exit Sub
            End If

            'Se não estiver movimentando a grid com as setas, então atualiza o conteúdo do grid
            If glfGridComplementoPiso.Dados.Count <= 0 Then Exit Sub

            ' One-shot skip flag on this grid's Tag, reset to "0" here so the next edit is
            ' checked.
            If tgrComplementoPagamentoPiso.Tag = "1" Then
                tgrComplementoPagamentoPiso.Tag = "0"
                Exit Sub
            End If

            glfGridComplementoPiso.Dados.Index = Row

            'Faz a consistência dos dados digitados e chama a atualização do registro correspondente
            Select Case col
                Case 2 'Verba
                    ' Empty code cells are accepted without a write, since the grid is known to
                    ' hold rows at this point.
                    If Value = vbNullString And glfGridComplementoPiso.Dados.Count > 0 Then
                        Exit Sub
                    End If

                    'Obrigatória
                    If Val(Value) = 0 Then
                        Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Same lookup query, written with & and no line continuations; the SQL text it
                    ' builds is identical to the other handlers.
                    If supConsultaSQL(" SELECT cdVerba, dsVerba, tpcategoria" &
                            " FROM Verba" &
                            " WHERE cdverba = " & Val(Value), 0, glbDatabaseEmpresaODBC, lcsVerba) = False Then Exit Sub

                    Try
                        If lcsVerba.EOF Then
                            Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Duplicates are searched only inside this grid, so the same code may
                        ' still appear in another category's grid.
                        glfGridComplementoPiso.Dados.MoveFirst()

                        Do While glfGridComplementoPiso.Dados.EOF = False
                            If glfGridComplementoPiso.Dados.Fields("cdVerbaGP").AsInteger = Val(Value) And glfGridComplementoPiso.Dados.Index <> Row Then
                                Call supSMsgBox("Verba já informada.", vbExclamation)

                                Cancel = True
                                Exit Sub
                            End If

                            glfGridComplementoPiso.Dados.MoveNext()
                        Loop

                        ' Returns the cursor to the edited row after the scan moved it past the
                        ' last row.
                        glfGridComplementoPiso.Dados.Index = Row

                        glfGridComplementoPiso.Dados.FieldByName("cdVerbaGP").AsInteger = Value
                        glfGridComplementoPiso.Dados.FieldByName("Descricao").AsString = lcsVerba("DsVerba").Value
                    Finally
                        Call lcsVerba.Close()
                    End Try

                Case 4 'Operação
                    ' Empty operation refused; any other value is stored as typed.
                    If Value = vbNullString Then
                        Call supSMsgBox("Valor da operação inválido. Os valores aceitos são somente os caracteres ' + ' e ' - '.  ", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridComplementoPiso.Dados.Index = Row
                    glfGridComplementoPiso.Dados.FieldByName("inOperacao").AsString = Value

                Case 5 'Valor
                    ' Empty value indicator refused, with HOME sent before the cell is kept in
                    ' edit mode.
                    If Value = vbNullString Then
                        Call supSMsgBox("Indicador valor inválido.", vbExclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridComplementoPiso.Dados.Index = Row
                    glfGridComplementoPiso.Dados.FieldByName("inValor").AsString = Value

            End Select

            ' Stamps the row with the piso complement category on every accepted edit.
            glfGridComplementoPiso.Dados.Fields("tipo").AsInteger = TipoVerbaSOLLERIO.ComplementoParaPagamentoDePiso

            Call glfGridComplementoPiso.AtualizaLinha(glfGridComplementoPiso.Dados.Index)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup button handler for the tab 4 grid; only the code column opens the Verba lookup.
    ''' </summary>
    Public Sub glfGridDescontoPrevidenciario_ButtonClick(ByVal ColumnName As String) Handles glfGridDescontoPrevidenciario.ClickButton
        Try
            glfGridDescontoPrevidenciario.Dados.Index = Me.trgDescontoPrevidenciario.RowIndex

            Select Case Me.trgDescontoPrevidenciario.ColumnIndex
                Case 2 'Verba
                    Call ConsultaTabela("Verba", "")

                    ' A non-empty glbItemSelect means the user picked a code, which is written to
                    ' the cell before focus moves on with TAB.
                    If glbItemSelect <> "" Then
                        Call supTGItemSelect(Me.trgDescontoPrevidenciario)
                        Call SendKeys("{TAB}", False)
                        glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation for the tab 4 grid, with the same steps as the other handlers; accepted rows are
    ''' stamped DescontoPrevidenciario.
    ''' </summary>
    Public Sub glfGridDescontoPrevidenciario_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridDescontoPrevidenciario.ValidateCell
        Dim lcsVerba As DAORecordset

        Try
            If supValidaCampo(trgDescontoPrevidenciario) = False Then
                Exit Sub
            End If

            'Se não estiver movimentando a grid com as setas, então atualiza o conteúdo do grid
            If glfGridDescontoPrevidenciario.Dados.Count <= 0 Then Exit Sub

            ' Skips this pass once when Tag holds "1" and clears the flag.
            If trgDescontoPrevidenciario.Tag = "1" Then
                trgDescontoPrevidenciario.Tag = "0"
                Exit Sub
            End If

            glfGridDescontoPrevidenciario.Dados.Index = Row

            'Faz a consistência dos dados digitados e chama a atualização do registro correspondente
            Select Case col
                Case 2 'Verba
                    ' An emptied code cell leaves the row unchanged.
                    If Value = vbNullString And glfGridDescontoPrevidenciario.Dados.Count > 0 Then
                        Exit Sub
                    End If

                    'Obrigatória
                    If Val(Value) = 0 Then
                        Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Queries Verba by the numeric code; a failed query call leaves without
                    ' refusing the edit.
                    If supConsultaSQL(" SELECT cdVerba, dsVerba, tpcategoria" & _
                            " FROM Verba" & _
                            " WHERE cdverba = " & Val(Value), 0, glbDatabaseEmpresaODBC, lcsVerba) = False Then Exit Sub

                    Try
                        ' An unknown code is refused with Cancel, and the Finally below still
                        ' closes the recordset.
                        If lcsVerba.EOF Then
                            Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Duplicate check over this grid's rows only, skipping the edited row
                        ' itself by comparing the cursor index with Row.
                        glfGridDescontoPrevidenciario.Dados.MoveFirst()

                        Do While glfGridDescontoPrevidenciario.Dados.EOF = False
                            If glfGridDescontoPrevidenciario.Dados.Fields("cdVerbaGP").AsInteger = Val(Value) And glfGridDescontoPrevidenciario.Dados.Index <> Row Then
                                Call supSMsgBox("Verba já informada.", vbExclamation)

                                Cancel = True
                                Exit Sub
                            End If

                            glfGridDescontoPrevidenciario.Dados.MoveNext()
                        Loop

                        ' Cursor back on the edited row, then code and description are written to
                        ' it.
                        glfGridDescontoPrevidenciario.Dados.Index = Row
                        glfGridDescontoPrevidenciario.Dados.FieldByName("cdVerbaGP").AsInteger = Value
                        glfGridDescontoPrevidenciario.Dados.FieldByName("Descricao").AsString = lcsVerba("DsVerba").Value
                    Finally
                        Call lcsVerba.Close()
                    End Try

                Case 4 'Operação
                    ' Refuses an empty operation; the value is otherwise stored as typed.
                    If Value = vbNullString Then
                        Call supSMsgBox("Valor da operação inválido. Os valores aceitos são somente os caracteres ' + ' e ' - '.  ", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridDescontoPrevidenciario.Dados.Index = Row
                    glfGridDescontoPrevidenciario.Dados.FieldByName("inOperacao").AsString = Value

                Case 5 'Valor
                    ' Refuses an empty value indicator and sends HOME to the cell.
                    If Value = vbNullString Then
                        Call supSMsgBox("Indicador valor inválido.", vbExclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridDescontoPrevidenciario.Dados.Index = Row
                    glfGridDescontoPrevidenciario.Dados.FieldByName("inValor").AsString = Value

            End Select

            ' Tags the row as DescontoPrevidenciario so it keeps its category in the saved
            ' container.
            glfGridDescontoPrevidenciario.Dados.Fields("tipo").AsInteger = TipoVerbaSOLLERIO.DescontoPrevidenciario

            Call glfGridDescontoPrevidenciario.AtualizaLinha(glfGridDescontoPrevidenciario.Dados.Index)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup button handler for the tab 2 grid, following the same steps as the other grids.
    ''' </summary>
    Public Sub glfGridProventosMedia_ButtonClick(ByVal ColumnName As String) Handles glfGridProventosMedia.ClickButton
        Try
            glfGridProventosMedia.Dados.Index = Me.tgrProventosMedia.RowIndex

            Select Case Me.tgrProventosMedia.ColumnIndex
                Case 2 'Verba
                    Call ConsultaTabela("Verba", "")

                    ' Writes the picked code only when the lookup returned one, then clears the
                    ' shared selection.
                    If glbItemSelect <> "" Then
                        Call supTGItemSelect(Me.tgrProventosMedia)
                        Call SendKeys("{TAB}", False)
                        glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation for the tab 2 grid; accepted rows are stamped ProventosPelaMédiaDasRemunerações.
    ''' </summary>
    Public Sub glfGridProventosMedia_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridProventosMedia.ValidateCell
        Dim lcsVerba As DAORecordset

        Try
            If supValidaCampo(tgrProventosMedia) = False Then
                Exit Sub
            End If

            'Se não estiver movimentando a grid com as setas, então atualiza o conteúdo do grid
            If glfGridProventosMedia.Dados.Count <= 0 Then Exit Sub

            ' One-shot skip flag check for this grid.
            If tgrProventosMedia.Tag = "1" Then
                tgrProventosMedia.Tag = "0"
                Exit Sub
            End If

            glfGridProventosMedia.Dados.Index = Row

            'Faz a consistência dos dados digitados e chama a atualização do registro correspondente
            Select Case col
                Case 2 'Verba
                    ' Empty code means no change to the row.
                    If Value = vbNullString And glfGridProventosMedia.Dados.Count > 0 Then
                        Exit Sub
                    End If

                    'Obrigatória
                    If Val(Value) = 0 Then
                        Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Lookup of the typed code in Verba, using Val so only the leading number
                    ' reaches the query.
                    If supConsultaSQL(" SELECT cdVerba, dsVerba, tpcategoria" & _
                            " FROM Verba" & _
                            " WHERE cdverba = " & Val(Value), 0, glbDatabaseEmpresaODBC, lcsVerba) = False Then Exit Sub

                    Try
                        ' An unregistered code is refused.
                        If lcsVerba.EOF Then
                            Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Scans the whole grid for the same code in another row; the first match
                        ' refuses the edit and leaves at once.
                        glfGridProventosMedia.Dados.MoveFirst()

                        Do While glfGridProventosMedia.Dados.EOF = False
                            If glfGridProventosMedia.Dados.Fields("cdVerbaGP").AsInteger = Val(Value) And glfGridProventosMedia.Dados.Index <> Row Then
                                Call supSMsgBox("Verba já informada.", vbExclamation)

                                Cancel = True
                                Exit Sub
                            End If

                            glfGridProventosMedia.Dados.MoveNext()
                        Loop

                        ' Writes to the edited row only after the cursor has been restored from
                        ' the scan.
                        glfGridProventosMedia.Dados.Index = Row
                        glfGridProventosMedia.Dados.FieldByName("cdVerbaGP").AsInteger = Value
                        glfGridProventosMedia.Dados.FieldByName("Descricao").AsString = lcsVerba("DsVerba").Value
                    Finally
                        Call lcsVerba.Close()
                    End Try

                Case 4 'Operação
                    ' Empty operation refused.
                    If Value = vbNullString Then
                        Call supSMsgBox("Valor da operação inválido. Os valores aceitos são somente os caracteres ' + ' e ' - '.  ", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridProventosMedia.Dados.Index = Row
                    glfGridProventosMedia.Dados.FieldByName("inOperacao").AsString = Value

                Case 5 'Valor
                    ' Empty value indicator refused.
                    If Value = vbNullString Then
                        Call supSMsgBox("Indicador valor inválido.", vbExclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridProventosMedia.Dados.Index = Row
                    glfGridProventosMedia.Dados.FieldByName("inValor").AsString = Value

            End Select

            ' Stamps the category of the tab 2 grid.
            glfGridProventosMedia.Dados.Fields("tipo").AsInteger = TipoVerbaSOLLERIO.ProventosPelaMédiaDasRemunerações

            Call glfGridProventosMedia.AtualizaLinha(glfGridProventosMedia.Dados.Index)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup button handler for the tab 1 grid.
    ''' </summary>
    Public Sub glfGridSubsidio_ButtonClick(ByVal ColumnName As String) Handles glfGridSubsidio.ClickButton
        Try
            glfGridSubsidio.Dados.Index = Me.tgrSubsidio.RowIndex

            Select Case Me.tgrSubsidio.ColumnIndex
                Case 2 'Verba
                    Call ConsultaTabela("Verba", "")

                    ' When a code was picked, it is written to the cell and focus moves on with
                    ' TAB.
                    If glbItemSelect <> "" Then
                        Call supTGItemSelect(Me.tgrSubsidio)
                        Call SendKeys("{TAB}", False)
                        glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation for the tab 1 grid; accepted rows are stamped Subsidio.
    ''' </summary>
    Public Sub glfGridSubsidio_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridSubsidio.ValidateCell

        Dim lcsVerba As DAORecordset

        Try
            If supValidaCampo(tgrSubsidio) = False Then
                Exit Sub
            End If

            'Se não estiver movimentando a grid com as setas, então atualiza o conteúdo do grid
            If glfGridSubsidio.Dados.Count <= 0 Then Exit Sub

            ' One-shot skip flag check for this grid.
            If tgrSubsidio.Tag = "1" Then
                tgrSubsidio.Tag = "0"
                Exit Sub
            End If

            glfGridSubsidio.Dados.Index = Row

            'Faz a consistência dos dados digitados e chama a atualização do registro correspondente
            Select Case col
                Case 2 'Verba
                    ' Empty code cells are accepted without a write.
                    If Value = vbNullString And glfGridSubsidio.Dados.Count > 0 Then
                        Exit Sub
                    End If

                    'Obrigatória
                    If Val(Value) = 0 Then
                        Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Looks up the numeric code in Verba; a False result leaves the handler
                    ' without refusing the edit.
                    If supConsultaSQL(" SELECT cdVerba, dsVerba, tpcategoria" & _
                            " FROM Verba" & _
                            " WHERE cdverba = " & Val(Value), 0, glbDatabaseEmpresaODBC, lcsVerba) = False Then Exit Sub

                    ' An unregistered code is refused.
                    If lcsVerba.EOF Then
                        Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Duplicate scan within this grid, ignoring the edited row.
                    glfGridSubsidio.Dados.MoveFirst()

                    Do While glfGridSubsidio.Dados.EOF = False
                        If glfGridSubsidio.Dados.Fields("cdVerbaGP").AsInteger = Val(Value) And glfGridSubsidio.Dados.Index <> Row Then
                            Call supSMsgBox("Verba já informada.", vbExclamation)

                            Cancel = True
                            Exit Sub
                        End If

                        glfGridSubsidio.Dados.MoveNext()
                    Loop

                    ' Moves back to the edited row before writing the code and description.
                    glfGridSubsidio.Dados.Index = Row
                    glfGridSubsidio.Dados.FieldByName("cdVerbaGP").AsInteger = Value
                    glfGridSubsidio.Dados.FieldByName("Descricao").AsString = lcsVerba("DsVerba").Value

                    ' Releases the lookup recordset after its description has been copied.
                    Call lcsVerba.Close()

                Case 4 'Operação
                    ' Empty operation refused.
                    If Value = vbNullString Then
                        Call supSMsgBox("Valor da operação inválido. Os valores aceitos são somente os caracteres ' + ' e ' - '.  ", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridSubsidio.Dados.Index = Row
                    glfGridSubsidio.Dados.FieldByName("inOperacao").AsString = Value

                Case 5 'Valor
                    ' Empty value indicator refused, with HOME sent to the cell.
                    If Value = vbNullString Then
                        Call supSMsgBox("Indicador valor inválido.", vbExclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridSubsidio.Dados.Index = Row
                    glfGridSubsidio.Dados.FieldByName("inValor").AsString = Value
            End Select

            ' Stamps the row with the subsidy category.
            glfGridSubsidio.Dados.Fields("tipo").AsInteger = TipoVerbaSOLLERIO.Subsidio

            Call glfGridSubsidio.AtualizaLinha(glfGridSubsidio.Dados.Index)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup button handler for the tab 0 grid.
    ''' </summary>
    Public Sub glfGridVencimentoBase_ButtonClick(ByVal ColumnName As String) Handles glfGridVencimentoBase.ClickButton
        Try
            glfGridVencimentoBase.Dados.Index = Me.tgrVencimentoBase.RowIndex

            Select Case Me.tgrVencimentoBase.ColumnIndex
                Case 2 'Verba
                    Call ConsultaTabela("Verba", "")

                    ' Applies a picked code to the cell, then clears the shared selection.
                    If glbItemSelect <> "" Then
                        Call supTGItemSelect(Me.tgrVencimentoBase)
                        Call SendKeys("{TAB}", False)
                        glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation for the tab 0 grid; accepted rows are stamped VencimentoBase.
    ''' </summary>
    Public Sub glfGridVencimentoBase_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridVencimentoBase.ValidateCell
        Dim lcsVerba As DAORecordset

        Try
            If supValidaCampo(tgrVencimentoBase) = False Then
                Exit Sub
            End If

            'Se não estiver movimentando a grid com as setas, então atualiza o conteúdo do grid
            If glfGridVencimentoBase.Dados.Count <= 0 Then Exit Sub

            ' One-shot skip flag check for this grid.
            If tgrVencimentoBase.Tag = "1" Then
                tgrVencimentoBase.Tag = "0"
                Exit Sub
            End If

            glfGridVencimentoBase.Dados.Index = Row

            'Faz a consistência dos dados digitados e chama a atualização do registro correspondente
            Select Case col
                Case 2 'Verba
                    ' Empty code cells leave the row unchanged.
                    If Value = vbNullString And glfGridVencimentoBase.Dados.Count > 0 Then
                        Exit Sub
                    End If

                    'Obrigatória
                    If Val(Value) = 0 Then
                        Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Looks up the numeric code in Verba.
                    If supConsultaSQL(" SELECT cdVerba, dsVerba, tpcategoria" & _
                            " FROM Verba" & _
                            " WHERE cdverba = " & Val(Value), 0, glbDatabaseEmpresaODBC, lcsVerba) = False Then Exit Sub

                    Try
                        ' Unknown code refused; the Finally closes the recordset.
                        If lcsVerba.EOF Then
                            Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Duplicate scan within this grid, ignoring the edited row.
                        glfGridVencimentoBase.Dados.MoveFirst()

                        Do While glfGridVencimentoBase.Dados.EOF = False
                            If glfGridVencimentoBase.Dados.Fields("cdVerbaGP").AsInteger = Val(Value) And glfGridVencimentoBase.Dados.Index <> Row Then
                                Call supSMsgBox("Verba já informada.", vbExclamation)

                                Cancel = True
                                Exit Sub
                            End If

                            glfGridVencimentoBase.Dados.MoveNext()
                        Loop

                        ' Cursor restored to the edited row, then code and description are
                        ' written.
                        glfGridVencimentoBase.Dados.Index = Row
                        glfGridVencimentoBase.Dados.FieldByName("cdVerbaGP").AsInteger = Value
                        glfGridVencimentoBase.Dados.FieldByName("Descricao").AsString = lcsVerba("DsVerba").Value
                    Finally
                        Call lcsVerba.Close()
                    End Try

                Case 4 'Operação
                    ' Empty operation refused.
                    If Value = vbNullString Then
                        Call supSMsgBox("Valor da operação inválido. Os valores aceitos são somente os caracteres ' + ' e ' - '.  ", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridVencimentoBase.Dados.Index = Row
                    glfGridVencimentoBase.Dados.FieldByName("inOperacao").AsString = Value

                Case 5 'Valor
                    ' Empty value indicator refused.
                    If Value = vbNullString Then
                        Call supSMsgBox("Indicador valor inválido.", vbExclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridVencimentoBase.Dados.Index = Row
                    glfGridVencimentoBase.Dados.FieldByName("inValor").AsString = Value
            End Select

            ' Stamps the row with the VencimentoBase category on every accepted edit.
            glfGridVencimentoBase.Dados.Fields("tipo").AsString = TipoVerbaSOLLERIO.VencimentoBase

            Call glfGridVencimentoBase.AtualizaLinha(glfGridVencimentoBase.Dados.Index)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup button handler for the tab 5 grid.
    ''' </summary>
    Public Sub glfGridBasePrevidencia_ButtonClick(ByVal ColumnName As String) Handles glfGridBasePrevidencia.ClickButton
        Try
            glfGridBasePrevidencia.Dados.Index = Me.trgBasePrevidencia.RowIndex

            Select Case Me.trgBasePrevidencia.ColumnIndex
                Case 2 'Verba
                    Call ConsultaTabela("Verba", "")

                    ' Applies a picked code and moves focus on with TAB.
                    If glbItemSelect <> "" Then
                        Call supTGItemSelect(Me.trgBasePrevidencia)
                        Call SendKeys("{TAB}", False)
                        glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation for the tab 5 grid; accepted rows are stamped BasePrevidencia.
    ''' </summary>
    Public Sub glfGridBasePrevidencia_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridBasePrevidencia.ValidateCell

        Dim lcsVerba As DAORecordset

        Try
            If supValidaCampo(trgBasePrevidencia) = False Then
                Exit Sub
            End If

            'Se não estiver movimentando a grid com as setas, então atualiza o conteúdo do grid
            If glfGridBasePrevidencia.Dados.Count <= 0 Then Exit Sub

            ' One-shot skip flag check for this grid.
            If trgBasePrevidencia.Tag = "1" Then
                trgBasePrevidencia.Tag = "0"
                Exit Sub
            End If

            glfGridBasePrevidencia.Dados.Index = Row

            'Faz a consistência dos dados digitados e chama a atualização do registro correspondente
            Select Case col
                Case 2 'Verba
                    ' Empty code cells leave the row unchanged.
                    If Value = vbNullString And glfGridBasePrevidencia.Dados.Count > 0 Then
                        Exit Sub
                    End If

                    'Obrigatória
                    If Val(Value) = 0 Then
                        Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Looks up the numeric code in Verba; a failed query call leaves without
                    ' refusing the edit.
                    If supConsultaSQL(" SELECT cdVerba, dsVerba, tpcategoria" & _
                            " FROM Verba" & _
                            " WHERE cdverba = " & Val(Value), 0, glbDatabaseEmpresaODBC, lcsVerba) = False Then Exit Sub

                    Try
                        ' Unknown code refused.
                        If lcsVerba.EOF Then
                            Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Duplicate scan within this grid, ignoring the edited row.
                        glfGridBasePrevidencia.Dados.MoveFirst()

                        Do While glfGridBasePrevidencia.Dados.EOF = False
                            If glfGridBasePrevidencia.Dados.Fields("cdVerbaGP").AsInteger = Val(Value) And glfGridBasePrevidencia.Dados.Index <> Row Then
                                Call supSMsgBox("Verba já informada.", vbExclamation)

                                Cancel = True
                                Exit Sub
                            End If

                            glfGridBasePrevidencia.Dados.MoveNext()
                        Loop

                        ' Cursor restored to the edited row before the writes.
                        glfGridBasePrevidencia.Dados.Index = Row
                        glfGridBasePrevidencia.Dados.FieldByName("cdVerbaGP").AsInteger = Value
                        glfGridBasePrevidencia.Dados.FieldByName("Descricao").AsString = lcsVerba("DsVerba").Value
                    Finally
                        Call lcsVerba.Close()
                    End Try

                Case 4 'Operação
                    ' Empty operation refused.
                    If Value = vbNullString Then
                        Call supSMsgBox("Valor da operação inválido. Os valores aceitos são somente os caracteres ' + ' e ' - '.  ", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridBasePrevidencia.Dados.Index = Row
                    glfGridBasePrevidencia.Dados.FieldByName("inOperacao").AsString = Value

                Case 5 'Valor
                    ' Empty value indicator refused.
                    If Value = vbNullString Then
                        Call supSMsgBox("Indicador valor inválido.", vbExclamation)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGridBasePrevidencia.Dados.Index = Row
                    glfGridBasePrevidencia.Dados.FieldByName("inValor").AsString = Value
            End Select

            ' Stamps the row with the BasePrevidencia category and redraws it.
            glfGridBasePrevidencia.Dados.Fields("tipo").AsInteger = TipoVerbaSOLLERIO.BasePrevidencia
            Call glfGridBasePrevidencia.AtualizaLinha(glfGridBasePrevidencia.Dados.Index)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On a tab change, focus goes to the grid of the new page. This index-to-grid mapping must
    ''' match the Enter handlers below, which set the tab from the grid; changing one without the
    ''' other would show one category while editing another.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        Try
            Select Case Me.picTabs.Tab
                Case 0
                    Call supVoltaCampo(tgrVencimentoBase)
                Case 1
                    Call supVoltaCampo(tgrSubsidio)
                Case 2
                    Call supVoltaCampo(tgrProventosMedia)
                Case 3
                    Call supVoltaCampo(tgrComplementoPagamentoPiso)
                Case 4
                    Call supVoltaCampo(trgDescontoPrevidenciario)
                Case 5
                    Call supVoltaCampo(trgBasePrevidencia)
                Case 6
                    Call supVoltaCampo(trgBaseIRRF)
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the rows of all seven grids, in tab order, into one container with the same five
    ''' fields and passes it to verbaGPBLL.Grava in a single call. On success it logs the change,
    ''' reloads every grid from the database and sets the control marker.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            ' The container has no ID column; only the code, description, sign, value indicator
            ' and category of each row are sent.
            Dim lcnDados As New clsContainer

            lcnDados.AddField("cdVerbaGP", enuContainerDataType.ctnInteger)
            lcnDados.AddField("Descricao", enuContainerDataType.ctnString)
            lcnDados.AddField("inOperacao", enuContainerDataType.ctnString)
            lcnDados.AddField("inValor", enuContainerDataType.ctnString)
            lcnDados.AddField("tipo", enuContainerDataType.ctnInteger)

            '================= VENCIMENTO BASE
            glfGridVencimentoBase.Dados.MoveFirst()

            ' Each category loop stops at the first row whose code is 0, so rows after it in the
            ' same grid are not copied. Example: codes 5, 0, 7 send only the row with 5.
            Do While glfGridVencimentoBase.Dados.EOF = False
                If glfGridVencimentoBase.Dados.Fields("cdVerbaGP").AsInteger = 0 Then
                    Exit Do
                End If

                ' Insert adds a new container row, which the FieldByName writes below fill.
                lcnDados.Insert()

                lcnDados.FieldByName("cdVerbaGP").AsInteger = glfGridVencimentoBase.Dados.Fields("cdVerbaGP").AsInteger
                lcnDados.FieldByName("Descricao").AsString = glfGridVencimentoBase.Dados.Fields("DsVerba").AsString
                lcnDados.FieldByName("inOperacao").AsString = glfGridVencimentoBase.Dados.Fields("inOperacao").AsString
                lcnDados.FieldByName("inValor").AsString = glfGridVencimentoBase.Dados.Fields("inValor").AsString
                ' The category travels with each row, which is how rows from the seven grids stay
                ' apart in the single container.
                lcnDados.FieldByName("tipo").AsInteger = glfGridVencimentoBase.Dados.Fields("tipo").AsInteger

                glfGridVencimentoBase.Dados.MoveNext()
            Loop

            '================= Subsídio
            glfGridSubsidio.Dados.MoveFirst()

            ' Subsidy rows, appended after the base salary rows, with the same stop at the first
            ' zero code.
            Do While glfGridSubsidio.Dados.EOF = False
                If glfGridSubsidio.Dados.Fields("cdVerbaGP").AsInteger = 0 Then
                    Exit Do
                End If

                lcnDados.Insert()

                lcnDados.FieldByName("cdVerbaGP").AsInteger = glfGridSubsidio.Dados.Fields("cdVerbaGP").AsInteger
                lcnDados.FieldByName("Descricao").AsString = glfGridSubsidio.Dados.Fields("DsVerba").AsString
                lcnDados.FieldByName("inOperacao").AsString = glfGridSubsidio.Dados.Fields("inOperacao").AsString
                lcnDados.FieldByName("inValor").AsString = glfGridSubsidio.Dados.Fields("inValor").AsString
                lcnDados.FieldByName("tipo").AsInteger = glfGridSubsidio.Dados.Fields("tipo").AsInteger

                glfGridSubsidio.Dados.MoveNext()
            Loop

            '================= Proventos pela média das remunerações
            glfGridProventosMedia.Dados.MoveFirst()

            ' Rows of the average-pay category, appended next.
            Do While glfGridProventosMedia.Dados.EOF = False
                If glfGridProventosMedia.Dados.Fields("cdVerbaGP").AsInteger = 0 Then
                    Exit Do
                End If

                lcnDados.Insert()

                lcnDados.FieldByName("cdVerbaGP").AsInteger = glfGridProventosMedia.Dados.Fields("cdVerbaGP").AsInteger
                lcnDados.FieldByName("Descricao").AsString = glfGridProventosMedia.Dados.Fields("DsVerba").AsString
                lcnDados.FieldByName("inOperacao").AsString = glfGridProventosMedia.Dados.Fields("inOperacao").AsString
                lcnDados.FieldByName("inValor").AsString = glfGridProventosMedia.Dados.Fields("inValor").AsString
                lcnDados.FieldByName("tipo").AsInteger = glfGridProventosMedia.Dados.Fields("tipo").AsInteger

                glfGridProventosMedia.Dados.MoveNext()
            Loop

            '================= Complemento para pagamento de Piso
            glfGridComplementoPiso.Dados.MoveFirst()

            ' Piso complement rows, appended next.
            Do While glfGridComplementoPiso.Dados.EOF = False
                If glfGridComplementoPiso.Dados.Fields("cdVerbaGP").AsInteger = 0 Then
                    Exit Do
                End If

                lcnDados.Insert()

                lcnDados.FieldByName("cdVerbaGP").AsInteger = glfGridComplementoPiso.Dados.Fields("cdVerbaGP").AsInteger
                lcnDados.FieldByName("Descricao").AsString = glfGridComplementoPiso.Dados.Fields("DsVerba").AsString
                lcnDados.FieldByName("inOperacao").AsString = glfGridComplementoPiso.Dados.Fields("inOperacao").AsString
                lcnDados.FieldByName("inValor").AsString = glfGridComplementoPiso.Dados.Fields("inValor").AsString
                lcnDados.FieldByName("tipo").AsInteger = glfGridComplementoPiso.Dados.Fields("tipo").AsInteger

                glfGridComplementoPiso.Dados.MoveNext()
            Loop

            '================= Desconto previdenciario
            glfGridDescontoPrevidenciario.Dados.MoveFirst()

            ' Social security discount rows, appended next.
            Do While glfGridDescontoPrevidenciario.Dados.EOF = False
                If glfGridDescontoPrevidenciario.Dados.Fields("cdVerbaGP").AsInteger = 0 Then
                    Exit Do
                End If

                lcnDados.Insert()

                lcnDados.FieldByName("cdVerbaGP").AsInteger = glfGridDescontoPrevidenciario.Dados.Fields("cdVerbaGP").AsInteger
                lcnDados.FieldByName("Descricao").AsString = glfGridDescontoPrevidenciario.Dados.Fields("DsVerba").AsString
                lcnDados.FieldByName("inOperacao").AsString = glfGridDescontoPrevidenciario.Dados.Fields("inOperacao").AsString
                lcnDados.FieldByName("inValor").AsString = glfGridDescontoPrevidenciario.Dados.Fields("inValor").AsString
                lcnDados.FieldByName("tipo").AsInteger = glfGridDescontoPrevidenciario.Dados.Fields("tipo").AsInteger

                glfGridDescontoPrevidenciario.Dados.MoveNext()
            Loop

            '================= Base Previdencia
            glfGridBasePrevidencia.Dados.MoveFirst()

            ' Social security base rows, appended next.
            Do While glfGridBasePrevidencia.Dados.EOF = False
                If glfGridBasePrevidencia.Dados.Fields("cdVerbaGP").AsInteger = 0 Then
                    Exit Do
                End If

                lcnDados.Insert()

                lcnDados.FieldByName("cdVerbaGP").AsInteger = glfGridBasePrevidencia.Dados.Fields("cdVerbaGP").AsInteger
                lcnDados.FieldByName("Descricao").AsString = glfGridBasePrevidencia.Dados.Fields("DsVerba").AsString
                lcnDados.FieldByName("inOperacao").AsString = glfGridBasePrevidencia.Dados.Fields("inOperacao").AsString
                lcnDados.FieldByName("inValor").AsString = glfGridBasePrevidencia.Dados.Fields("inValor").AsString
                lcnDados.FieldByName("tipo").AsInteger = glfGridBasePrevidencia.Dados.Fields("tipo").AsInteger

                glfGridBasePrevidencia.Dados.MoveNext()
            Loop

            '================= Base IRRF
            glfGridBaseIRRF.Dados.MoveFirst()

            ' Income tax base rows, appended last.
            Do While glfGridBaseIRRF.Dados.EOF = False
                If glfGridBaseIRRF.Dados.Fields("cdVerbaGP").AsInteger = 0 Then
                    Exit Do
                End If

                lcnDados.Insert()

                lcnDados.FieldByName("cdVerbaGP").AsInteger = glfGridBaseIRRF.Dados.Fields("cdVerbaGP").AsInteger
                lcnDados.FieldByName("Descricao").AsString = glfGridBaseIRRF.Dados.Fields("DsVerba").AsString
                lcnDados.FieldByName("inOperacao").AsString = glfGridBaseIRRF.Dados.Fields("inOperacao").AsString
                lcnDados.FieldByName("inValor").AsString = glfGridBaseIRRF.Dados.Fields("inValor").AsString
                lcnDados.FieldByName("tipo").AsInteger = glfGridBaseIRRF.Dados.Fields("tipo").AsInteger

                glfGridBaseIRRF.Dados.MoveNext()
            Loop

            ' ID is set to 0 before every Grava and Exclui call in this class.
            verbaGPBLL.ID = 0

            ' When Grava reports failure the handler leaves without logging or reloading, so the
            ' edited rows stay on screen; the Finally still moves to tab 0.
            If Not verbaGPBLL.Grava(lcnDados) Then
                Exit Sub
            End If

            ' Records the change against the button bar's menu with a fixed action text.
            Call supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOVERBASTCEPE")

            ' Reloads from the database so the grids show what was saved, including the stored
            ' IDs.
            Call CarregarGrids()

            ' Set only on this success path, after the reload.
            glfControle = "VencimentoBase"
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Runs on success, on early exit and on error alike, so the first tab is always shown
            ' afterwards.
            picTabs.Tab = 0
        End Try
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by reloading every grid from the database.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call CarregarGrids()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Creates and binds the seven wrappers, then gives them identical column sets. It must run
    ''' once before any loader fills Dados, because the loaders write the column names defined here.
    ''' </summary>
    Private Sub InicializaGrids()

        'Cria os objetos que farão a gestão das informações do grid
        glfGridVencimentoBase = New SULibrary.clsGridData
        ' Assigning the WithEvents field is what attaches this class's Handles methods for the
        ' grid.
        glfGridVencimentoBase.Grid = tgrVencimentoBase

        glfGridSubsidio = New SULibrary.clsGridData
        glfGridSubsidio.Grid = tgrSubsidio

        glfGridProventosMedia = New SULibrary.clsGridData
        glfGridProventosMedia.Grid = tgrProventosMedia

        glfGridComplementoPiso = New SULibrary.clsGridData
        glfGridComplementoPiso.Grid = tgrComplementoPagamentoPiso

        glfGridDescontoPrevidenciario = New SULibrary.clsGridData
        glfGridDescontoPrevidenciario.Grid = trgDescontoPrevidenciario

        glfGridBasePrevidencia = New SULibrary.clsGridData
        glfGridBasePrevidencia.Grid = trgBasePrevidencia

        glfGridBaseIRRF = New SULibrary.clsGridData
        glfGridBaseIRRF.Grid = trgBaseIRRF

        '===============================================================================
        'Código que deve estar presente em todas as grids
        'Código que deve estar presente em todas as grids
        Dim lcl As New Collection
        ' Loop variable; the For Each below assigns it each wrapper in turn.
        Dim lclGridData As New SULibrary.clsGridData
        Dim lcolCol As SULibrary.clsGridColumn

        ' The collection lets one loop apply the same layout to every grid; a new category would
        ' need its wrapper added here too.
        Call lcl.Add(glfGridVencimentoBase)
        Call lcl.Add(glfGridSubsidio)
        Call lcl.Add(glfGridProventosMedia)
        Call lcl.Add(glfGridComplementoPiso)
        Call lcl.Add(glfGridDescontoPrevidenciario)
        Call lcl.Add(glfGridBasePrevidencia)
        Call lcl.Add(glfGridBaseIRRF)

        For Each lclGridData In lcl
            ' Hidden, read-only column that holds the stored record ID filled in by the Carregar
            ' methods.
            Call lclGridData.AdicionaColuna("ID", enuGridColumnType.grdInteger, "ID")
            lcolCol = lclGridData.ColunaPorNome("ID")
            lcolCol.Editavel = False
            lcolCol.Visivel = False
            lcolCol.TipoColuna = enuGridColumnType.grdInteger
            '===============================================================================

            Call lclGridData.AdicionaColuna("cdVerbaGP", enuGridColumnType.grdInteger, "Verba")
            lcolCol = lclGridData.ColunaPorNome("cdVerbaGP")
            ' The mask and size limit the code to four digits; ExibirBotaoConsulta shows the
            ' lookup button that raises ClickButton.
            lcolCol.Mascara = "####"
            lcolCol.SaiVazio = True
            lcolCol.SaiZerado = True
            lcolCol.Visivel = True
            lcolCol.Editavel = True
            lcolCol.ExibirBotaoConsulta = True
            lcolCol.TipoColuna = enuGridColumnType.grdInteger
            lcolCol.Obrigatorio = True
            lcolCol.Tamanho = 4
            lcolCol.Largura = 12
            lcolCol.AlinhamentoTitulo = SUControls.SUGridAlignment.grdDireita
            lcolCol.AlinhamentoConteudo = SUControls.SUGridAlignment.grdDireita

            ' The description is filled only by validation and loading, never typed, so it is
            ' marked not editable.
            Call lclGridData.AdicionaColuna("Descricao", enuGridColumnType.grdString, "Descrição")
            lcolCol = lclGridData.ColunaPorNome("Descricao")
            lcolCol.Visivel = True
            lcolCol.Editavel = False
            lcolCol.Obrigatorio = True
            lcolCol.Tamanho = 100
            lcolCol.AlinhamentoTitulo = SUControls.SUGridAlignment.grdEsquerda
            lcolCol.AlinhamentoConteudo = SUControls.SUGridAlignment.grdEsquerda

            ' Sign column as a combo; the blank item lets a new row start with no choice.
            Call lclGridData.AdicionaColuna("inOperacao", enuGridColumnType.grdCombo, "(+/-)")
            lcolCol = lclGridData.ColunaPorNome("inOperacao")
            lcolCol.Visivel = True
            lcolCol.Editavel = True
            lcolCol.Obrigatorio = True
            lcolCol.Tamanho = 5
            lcolCol.TipoColuna = enuGridColumnType.grdCombo
            lcolCol.AlinhamentoTitulo = SUControls.SUGridAlignment.grdCentro
            lcolCol.AlinhamentoConteudo = SUControls.SUGridAlignment.grdCentro

            ' The three combo entries are a blank, "+" and "-".
            lclGridData.ColunaPorNome("inOperacao").AdicionaItemCombo(" ", " ")
            lclGridData.ColunaPorNome("inOperacao").AdicionaItemCombo("+", "+")
            lclGridData.ColunaPorNome("inOperacao").AdicionaItemCombo("-", "-")

            ' Value indicator column as a combo, with the same leading blank.
            Call lclGridData.AdicionaColuna("inValor", enuGridColumnType.grdCombo, "Valor Mensal/Integral")
            lcolCol = lclGridData.ColunaPorNome("inValor")
            lcolCol.Visivel = True
            lcolCol.Editavel = True
            lcolCol.Obrigatorio = True
            lcolCol.TipoColuna = enuGridColumnType.grdCombo
            lcolCol.AlinhamentoTitulo = SUControls.SUGridAlignment.grdEsquerda
            lcolCol.AlinhamentoConteudo = SUControls.SUGridAlignment.grdEsquerda

            ' The entries pair the codes " ", "M" and "I" with the captions blank, "Mensal" and
            ' "Integral".
            lclGridData.ColunaPorNome("inValor").AdicionaItemCombo(" ", " ")
            lclGridData.ColunaPorNome("inValor").AdicionaItemCombo("M", "Mensal")
            lclGridData.ColunaPorNome("inValor").AdicionaItemCombo("I", "Integral")

            'Atualiza o grid
            Call lclGridData.MontaGrid()
        Next lclGridData
    End Sub

    ''' <summary>
    ''' Replaces both the on-screen rows and the Dados rows with the stored items of one category;
    ''' clearing both first keeps rows from piling up on each reload.
    ''' </summary>
    Private Sub CarregarGridVencimentoBase()
        Dim lcn As New clsContainer

        Call tgrVencimentoBase.Clear()
        Call glfGridVencimentoBase.Dados.DeleteAll()

        ' Only rows of this category come back, so each grid holds a single tipo.
        lcn = verbaGPBLL.ObtemVerbaPorTipo(TipoVerbaSOLLERIO.VencimentoBase)

        lcn.MoveFirst()

        Do While lcn.EOF = False
            glfGridVencimentoBase.Dados.Insert()
            glfGridVencimentoBase.Dados.Fields("cdVerbaGP").AsInteger = lcn.Fields("cdVerbaGP").AsInteger
            ' The stored description arrives as DsVerba and is shown in the Descricao column.
            glfGridVencimentoBase.Dados.Fields("Descricao").AsString = lcn.Fields("DsVerba").AsString
            glfGridVencimentoBase.Dados.Fields("inOperacao").AsString = lcn.Fields("inOperacao").AsString
            glfGridVencimentoBase.Dados.Fields("inValor").AsString = lcn.Fields("inValor").AsString
            glfGridVencimentoBase.Dados.Fields("tipo").AsInteger = lcn.Fields("tipo").AsInteger
            ' Keeps the stored record ID in the hidden ID column.
            glfGridVencimentoBase.Dados.Fields("ID").AsInteger = lcn.Fields("ID").AsInteger

            lcn.MoveNext()
        Loop

        ' Pushes the filled Dados rows to the grid display.
        Call glfGridVencimentoBase.Atualiza()

        ' Positions the grid on its last row after loading.
        Call supTGPosicionaUltimaLinha(tgrVencimentoBase)
    End Sub

    ''' <summary>
    ''' Loads the tab 1 grid the same way: clear, fetch by category, copy each row, redraw.
    ''' </summary>
    Private Sub CarregarGridSubsidio()
        Dim lcn As New clsContainer

        Call tgrSubsidio.Clear()
        Call glfGridSubsidio.Dados.DeleteAll()

        ' Fetches only the subsidy rows.
        lcn = verbaGPBLL.ObtemVerbaPorTipo(TipoVerbaSOLLERIO.Subsidio)

        lcn.MoveFirst()

        Do While lcn.EOF = False

            glfGridSubsidio.Dados.Insert()
            ' ID is copied first here; field order does not matter, since each write targets the
            ' row just inserted.
            glfGridSubsidio.Dados.Fields("ID").AsInteger = lcn.Fields("ID").AsInteger
            glfGridSubsidio.Dados.Fields("cdVerbaGP").AsInteger = lcn.Fields("cdVerbaGP").AsInteger
            glfGridSubsidio.Dados.Fields("Descricao").AsString = lcn.Fields("DsVerba").AsString
            glfGridSubsidio.Dados.Fields("inOperacao").AsString = lcn.Fields("inOperacao").AsString
            glfGridSubsidio.Dados.Fields("inValor").AsString = lcn.Fields("inValor").AsString
            glfGridSubsidio.Dados.Fields("tipo").AsInteger = lcn.Fields("tipo").AsInteger

            lcn.MoveNext()
        Loop

        Call glfGridSubsidio.Atualiza()

        Call supTGPosicionaUltimaLinha(tgrSubsidio)
    End Sub

    ''' <summary>
    ''' Loads the tab 2 grid from the stored rows of its category.
    ''' </summary>
    Private Sub CarregarGridProventosPelaMediaDasRemuneracoes()
        Dim lcn As New clsContainer

        Call tgrProventosMedia.Clear()
        Call glfGridProventosMedia.Dados.DeleteAll()

        ' Fetches only the rows of the average-pay category.
        lcn = verbaGPBLL.ObtemVerbaPorTipo(TipoVerbaSOLLERIO.ProventosPelaMédiaDasRemunerações)

        lcn.MoveFirst()

        Do While lcn.EOF = False
            glfGridProventosMedia.Dados.Insert()
            glfGridProventosMedia.Dados.Fields("ID").AsInteger = lcn.Fields("ID").AsInteger
            glfGridProventosMedia.Dados.Fields("cdVerbaGP").AsInteger = lcn.Fields("cdVerbaGP").AsInteger
            glfGridProventosMedia.Dados.Fields("Descricao").AsString = lcn.Fields("DsVerba").AsString
            glfGridProventosMedia.Dados.Fields("inOperacao").AsString = lcn.Fields("inOperacao").AsString
            glfGridProventosMedia.Dados.Fields("inValor").AsString = lcn.Fields("inValor").AsString
            glfGridProventosMedia.Dados.Fields("tipo").AsInteger = lcn.Fields("tipo").AsInteger

            lcn.MoveNext()
        Loop

        ' Redraws the grid from the filled Dados rows.
        Call glfGridProventosMedia.Atualiza()

        Call supTGPosicionaUltimaLinha(tgrProventosMedia)
    End Sub

    ''' <summary>
    ''' Loads the tab 3 grid from the stored rows of its category.
    ''' </summary>
    Private Sub CarregarGridComplementoParaPagamentoDePiso()
        Dim lcn As New clsContainer

        Call tgrComplementoPagamentoPiso.Clear()
        Call glfGridComplementoPiso.Dados.DeleteAll()

        ' Fetches only the piso complement rows.
        lcn = verbaGPBLL.ObtemVerbaPorTipo(TipoVerbaSOLLERIO.ComplementoParaPagamentoDePiso)

        lcn.MoveFirst()

        Do While lcn.EOF = False
            glfGridComplementoPiso.Dados.Insert()
            glfGridComplementoPiso.Dados.Fields("ID").AsInteger = lcn.Fields("ID").AsInteger
            glfGridComplementoPiso.Dados.Fields("cdVerbaGP").AsInteger = lcn.Fields("cdVerbaGP").AsInteger
            glfGridComplementoPiso.Dados.Fields("Descricao").AsString = lcn.Fields("DsVerba").AsString
            glfGridComplementoPiso.Dados.Fields("inOperacao").AsString = lcn.Fields("inOperacao").AsString
            glfGridComplementoPiso.Dados.Fields("inValor").AsString = lcn.Fields("inValor").AsString
            glfGridComplementoPiso.Dados.Fields("tipo").AsInteger = lcn.Fields("tipo").AsInteger

            lcn.MoveNext()
        Loop

        ' Redraws the grid, then positions it on its last row.
        Call glfGridComplementoPiso.Atualiza()

        Call supTGPosicionaUltimaLinha(tgrComplementoPagamentoPiso)
    End Sub

    ''' <summary>
    ''' Loads the tab 4 grid from the stored rows of its category.
    ''' </summary>
    Private Sub CarregarGridDescontoPrevidenciario()
        Dim lcn As New clsContainer

        Call trgDescontoPrevidenciario.Clear()
        Call glfGridDescontoPrevidenciario.Dados.DeleteAll()

        ' Fetches only the social security discount rows.
        lcn = verbaGPBLL.ObtemVerbaPorTipo(TipoVerbaSOLLERIO.DescontoPrevidenciario)

        lcn.MoveFirst()

        Do While lcn.EOF = False
            glfGridDescontoPrevidenciario.Dados.Insert()
            glfGridDescontoPrevidenciario.Dados.Fields("ID").AsInteger = lcn.Fields("ID").AsInteger
            glfGridDescontoPrevidenciario.Dados.Fields("cdVerbaGP").AsInteger = lcn.Fields("cdVerbaGP").AsInteger
            glfGridDescontoPrevidenciario.Dados.Fields("Descricao").AsString = lcn.Fields("DsVerba").AsString
            glfGridDescontoPrevidenciario.Dados.Fields("inOperacao").AsString = lcn.Fields("inOperacao").AsString
            glfGridDescontoPrevidenciario.Dados.Fields("inValor").AsString = lcn.Fields("inValor").AsString
            glfGridDescontoPrevidenciario.Dados.Fields("tipo").AsInteger = lcn.Fields("tipo").AsInteger

            lcn.MoveNext()
        Loop

        ' Redraws the grid from Dados.
        Call glfGridDescontoPrevidenciario.Atualiza()

        Call supTGPosicionaUltimaLinha(trgDescontoPrevidenciario)
    End Sub

    ''' <summary>
    ''' Loads the tab 5 grid; it is public, unlike most of the other loaders, but works the same
    ''' way.
    ''' </summary>
    Public Sub CarregarGridBasePrevidencia()
        Dim lcn As New clsContainer

        Call trgBasePrevidencia.Clear()
        Call glfGridBasePrevidencia.Dados.DeleteAll()

        ' Fetches only the social security base rows.
        lcn = verbaGPBLL.ObtemVerbaPorTipo(TipoVerbaSOLLERIO.BasePrevidencia)

        lcn.MoveFirst()

        Do While lcn.EOF = False
            glfGridBasePrevidencia.Dados.Insert()
            glfGridBasePrevidencia.Dados.Fields("ID").AsInteger = lcn.Fields("ID").AsInteger
            glfGridBasePrevidencia.Dados.Fields("cdVerbaGP").AsInteger = lcn.Fields("cdVerbaGP").AsInteger
            glfGridBasePrevidencia.Dados.Fields("Descricao").AsString = lcn.Fields("DsVerba").AsString
            glfGridBasePrevidencia.Dados.Fields("inOperacao").AsString = lcn.Fields("inOperacao").AsString
            glfGridBasePrevidencia.Dados.Fields("inValor").AsString = lcn.Fields("inValor").AsString
            glfGridBasePrevidencia.Dados.Fields("tipo").AsInteger = lcn.Fields("tipo").AsInteger

            lcn.MoveNext()
        Loop

        ' Redraws the grid from Dados.
        Call glfGridBasePrevidencia.Atualiza()

        Call supTGPosicionaUltimaLinha(trgBasePrevidencia)

    End Sub

    ''' <summary>
    ''' Loads the tab 6 grid; public like the tab 5 loader.
    ''' </summary>
    Public Sub CarregarGridBaseIRRF()
        Dim lcn As New clsContainer

        Call trgBaseIRRF.Clear()
        Call glfGridBaseIRRF.Dados.DeleteAll()

        ' Fetches only the income tax base rows.
        lcn = verbaGPBLL.ObtemVerbaPorTipo(TipoVerbaSOLLERIO.BaseIRRF)

        lcn.MoveFirst()

        Do While lcn.EOF = False
            glfGridBaseIRRF.Dados.Insert()
            glfGridBaseIRRF.Dados.Fields("ID").AsInteger = lcn.Fields("ID").AsInteger
            glfGridBaseIRRF.Dados.Fields("cdVerbaGP").AsInteger = lcn.Fields("cdVerbaGP").AsInteger
            glfGridBaseIRRF.Dados.Fields("Descricao").AsString = lcn.Fields("DsVerba").AsString
            glfGridBaseIRRF.Dados.Fields("inOperacao").AsString = lcn.Fields("inOperacao").AsString
            glfGridBaseIRRF.Dados.Fields("inValor").AsString = lcn.Fields("inValor").AsString
            glfGridBaseIRRF.Dados.Fields("tipo").AsInteger = lcn.Fields("tipo").AsInteger

            lcn.MoveNext()
        Loop

        ' Redraws the grid, then positions it on its last row.
        Call glfGridBaseIRRF.Atualiza()

        Call supTGPosicionaUltimaLinha(trgBaseIRRF)
    End Sub

    ''' <summary>
    ''' Reloads the seven categories in tab order and then focuses the first grid; Form_Load, Grava,
    ''' Limpa and Exclui all call it.
    ''' </summary>
    Private Sub CarregarGrids()
        CarregarGridVencimentoBase()
        CarregarGridSubsidio()
        CarregarGridProventosPelaMediaDasRemuneracoes()
        CarregarGridComplementoParaPagamentoDePiso()
        CarregarGridDescontoPrevidenciario()
        CarregarGridBasePrevidencia()
        CarregarGridBaseIRRF()
        ' Focus goes back to the tab 0 grid after every reload.
        Call supVoltaCampo(tgrVencimentoBase)
    End Sub

    ''' <summary>
    ''' Entering the piso complement grid brings tab 3 to the front, matching picTabs_Click.
    ''' </summary>
    Public Sub tgrComplementoPagamentoPiso_Enter()
        Try
            picTabs.Tab = 3
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the average-pay grid brings tab 2 to the front.
    ''' </summary>
    Public Sub tgrProventosMedia_Enter()
        Try
            picTabs.Tab = 2
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the subsidy grid brings tab 1 to the front.
    ''' </summary>
    Public Sub tgrSubsidio_Enter()
        Try
            picTabs.Tab = 1
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the base salary grid brings tab 0 to the front.
    ''' </summary>
    Public Sub tgrVencimentoBase_Enter()
        Try
            picTabs.Tab = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the income tax base grid brings tab 6 to the front.
    ''' </summary>
    Public Sub trgBaseIRRF_Enter()
        Try
            picTabs.Tab = 6
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the social security base grid brings tab 5 to the front.
    ''' </summary>
    Public Sub trgBasePrevidencia_Enter()
        Try
            picTabs.Tab = 5
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the social security discount grid brings tab 4 to the front.
    ''' </summary>
    Public Sub trgDescontoPrevidenciario_Enter()
        Try
            picTabs.Tab = 4
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes after a confirmation and then a permission check, in that order, so the user is
    ''' asked to confirm before permission is checked.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            ' Any answer other than No goes on to the permission check.
            If supFMsgBox("Confirma a exclusão de todas as Verbas?", vbQuestion + vbYesNo, 0) = vbNo Then
                Exit Sub
            End If

            'Verifica se o usuário possui autorização para executar a ação do botão
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

            ' Same ID value used before a save.
            verbaGPBLL.ID = 0

            ' When Exclui reports failure, the grids and the button are left as they were.
            If Not verbaGPBLL.Exclui() Then
                Exit Sub
            End If

            ' Reloads so the grids show what is left after the delete.
            Call CarregarGrids()

            ' Disables the delete button once the delete succeeds.
            sbbButtonBar.Buttons("EXCLUI").Enabled = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to the SUControlador base; the grids and business object are set up later,
    ''' in Form_Load.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
