' Keeps two editable lists for the type chosen in cboTipoCritica: one for leave codes and one for
' absence codes, each paired with an occurrence code and a day count, stored in
' SequenciaImportacaoAfastamento and SequenciaImportacaoFalta. The grids hold no data of their
' own: the Fetch handlers read cells from locArrayAfastamento and locArrayFalta, and the
' CellValidate handlers write accepted edits back into them. The arrays are therefore the working
' copy while the form is open. CarregaGrid fills both arrays when the combo is left, Grava
' replaces the stored rows for the selected type inside one transaction, and Exclui deletes them.
' The combo's ListIndex is used directly as the cdCritica value in every query.
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.VB6Strings
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBConversion
Imports VBLibrary.VBFileSystem
Imports VBLibrary.VBInteraction
Imports VBLibrary.VBRUN
Imports VBLibrary.VBStrings
Imports SULibrary
Imports SUControls
Imports GP.DAO
Imports GP.Comum
Imports GP.Dominio
Imports Microsoft.VisualBasic


Public Class clrMVAfastamentoFalta
    Inherits SUControlador

    ''' <summary>
    ''' One grid row holds the leave or absence code, its description from the code table, the
    ''' occurrence code and the day count. A NrDias of 0 means the count is not yet filled in, and
    ''' the grid shows it blank.
    ''' </summary>
    Private Structure typCritica
        Dim cdCodigo As String
        Dim nmDescricao As String
        Dim cdOcorrencia As String
        Dim NrDias As Short
    End Structure
    ''' <summary>
    ''' Both arrays are used from index 1 and slot 0 is an unused placeholder, so UBound is the row
    ''' count that the code hands to each grid's Rows property.
    ''' </summary>
    Dim locArrayAfastamento() As typCritica
    Dim locArrayFalta() As typCritica

    Public WithEvents trgAfastamento As ISUGrid
    Public WithEvents trgFalta As ISUGrid
    Public WithEvents cboTipoCritica As ISUComboBox
    Public WithEvents sbbButtonBar As ISUButtonBar

#Region " Sub CarregaGrid "
    ''' <summary>
    ''' Rebuilds both lists for the selected type. It resets the arrays to the placeholder slot,
    ''' empties the grids, then reads each table joined to its description table, ordered by code,
    ''' and appends one array entry per record. After both loads it adds a blank row to each list
    ''' for new entries and enables Grava and Exclui according to supPermiteGravacao.
    ''' </summary>
    Private Sub CarregaGrid()
        Dim lr_Recordset As DAORecordset

        ReDim locArrayAfastamento(0)
        trgAfastamento.Clear()
        trgAfastamento.Refresh(0)

        ReDim locArrayFalta(0)
        trgFalta.Clear()
        trgFalta.Refresh(0)
        glbSQL = "Select SequenciaImportacaoAfastamento.*, MotivoAfastamento.dsAfastamento from SequenciaImportacaoAfastamento, MotivoAfastamento"
        glbSQL = glbSQL & " Where SequenciaImportacaoAfastamento.cdAfastamento = MotivoAfastamento.cdAfastamento "
        glbSQL = glbSQL & " and SequenciaImportacaoAfastamento.cdCritica = " & cboTipoCritica.ListIndex
        glbSQL = glbSQL & " order by SequenciaImportacaoAfastamento.cdAfastamento"
        ' If the leave query fails, the method returns with both grids empty and the absence list
        ' not loaded; the button states stay as they were.
        If Not supCreateRecordset(CStr(glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lr_Recordset) Then
            Exit Sub
        End If
        Do While Not lr_Recordset.EOF
            ' The array grows by one slot per record, so after three records UBound is 3 and the
            ' grid is given 3 rows.
            ReDim Preserve locArrayAfastamento(UBound(locArrayAfastamento) + 1)

            locArrayAfastamento(UBound(locArrayAfastamento)).cdCodigo = lr_Recordset!cdAfastamento.Value
            locArrayAfastamento(UBound(locArrayAfastamento)).nmDescricao = lr_Recordset!dsAfastamento.Value
            locArrayAfastamento(UBound(locArrayAfastamento)).cdOcorrencia = lr_Recordset!cdOcorrencia.Value
            locArrayAfastamento(UBound(locArrayAfastamento)).NrDias = lr_Recordset!NrDias.Value

            lr_Recordset.MoveNext()
        Loop
        lr_Recordset.Close()

        trgAfastamento.Rows = UBound(locArrayAfastamento)
        trgAfastamento.Refresh(0)

        glbSQL = "Select SequenciaImportacaoFalta.*, Ausencia.dsAusencia from SequenciaImportacaoFalta, Ausencia"
        glbSQL = glbSQL & " Where SequenciaImportacaoFalta.cdFalta = Ausencia.cdAusencia "
        glbSQL = glbSQL & " and SequenciaImportacaoFalta.cdCritica = " & cboTipoCritica.ListIndex
        glbSQL = glbSQL & " order by SequenciaImportacaoFalta.cdFalta"
        ' A failure here leaves the leave grid filled but skips the trailing blank rows and the
        ' button update.
        If Not supCreateRecordset(CStr(glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lr_Recordset) Then
            Exit Sub
        End If
        Do While Not lr_Recordset.EOF
            ReDim Preserve locArrayFalta(UBound(locArrayFalta) + 1)

            locArrayFalta(UBound(locArrayFalta)).cdCodigo = lr_Recordset!cdFalta.Value
            locArrayFalta(UBound(locArrayFalta)).nmDescricao = lr_Recordset!dsAusencia.Value
            locArrayFalta(UBound(locArrayFalta)).cdOcorrencia = lr_Recordset!cdOcorrencia.Value
            locArrayFalta(UBound(locArrayFalta)).NrDias = lr_Recordset!NrDias.Value

            lr_Recordset.MoveNext()
        Loop
        lr_Recordset.Close()

        trgFalta.Rows = UBound(locArrayFalta)
        trgFalta.Refresh(0)
        ' Each call adds one empty entry at the end, which gives the user a row to type into.
        trgAfastamento_RowInsert(0)
        trgFalta_RowInsert(0)

        ' The enabled state of Exclui is read elsewhere as well: RowDelete does nothing while it
        ' is disabled, and Grava logs ALT instead of INC while it is enabled.
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

    End Sub
#End Region

#Region "Sub cboTipoCritica_Leave"

    ''' <summary>
    ''' The lists are reloaded when focus leaves the combo, so changing the type discards any
    ''' unsaved edits in both grids.
    ''' </summary>
    Public Sub cboTipoCritica_Leave()
        Try
            If Not supValidaCampo(cboTipoCritica) Then
                Exit Sub
            End If

            CarregaGrid()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region " Sub Exclui"

    ''' <summary>
    ''' After confirmation and an authorization check, deletes every stored row of both tables for
    ''' the selected type and logs the deletion.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try

            If Not supConfirmaExclusao() Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' Both deletes and the log write share one transaction; any failure rolls back and
            ' jumps to Fim, so either all three succeed or nothing changes.
            supBeginTrans()

            glbSQL = "DELETE * from SequenciaImportacaoAfastamento"
            glbSQL = glbSQL & " Where cdCritica = " & cboTipoCritica.ListIndex
            If Not supCreateRecordset(CStr(glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo Fim
            End If

            glbSQL = "DELETE * from SequenciaImportacaoFalta"
            glbSQL = glbSQL & " Where cdCritica = " & cboTipoCritica.ListIndex
            If Not supCreateRecordset(CStr(glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo Fim
            End If

            If Not supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC SequenciaImportacaoAfastamento/Falta-Critica:" & cboTipoCritica.ListIndex) Then
                supRollback()
                GoTo Fim
            End If
            supCommitTrans()
' Reached both on success and on every failure path, so the form is cleared in either case.
Fim:
            Call supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region " Sub Grava"

    ''' <summary>
    ''' Saves by replacing rather than updating: all stored rows for the selected type are deleted,
    ''' then each array entry is inserted again. Everything runs in one transaction, so a failure
    ''' part way through restores the previous set.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim iPos As Integer

        Try
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            supBeginTrans()

            glbSQL = "DELETE * from SequenciaImportacaoAfastamento"
            glbSQL = glbSQL & " Where cdCritica = " & cboTipoCritica.ListIndex
            If Not supCreateRecordset(CStr(glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo Fim
            End If

            glbSQL = "DELETE * from SequenciaImportacaoFalta"
            glbSQL = glbSQL & " Where cdCritica = " & cboTipoCritica.ListIndex
            If Not supCreateRecordset(CStr(glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo Fim
            End If

            'gera nova sequencia
            For iPos = 1 To UBound(locArrayAfastamento)
                ' Skips the trailing blank row and any entry whose code has a negative numeric
                ' value. Val of an empty code is 0, so the explicit empty test is what catches
                ' blank rows.
                If Val(locArrayAfastamento(iPos).cdCodigo) < 0 Or locArrayAfastamento(iPos).cdCodigo = "" Then            'valida se existe a linha
                    GoTo ProximaLinhaAfa
                End If

                glbSQL = "INSERT INTO SequenciaImportacaoAfastamento ("
                glbSQL = glbSQL & "cdCritica, "
                glbSQL = glbSQL & "cdAfastamento, "
                glbSQL = glbSQL & "cdOcorrencia, "
                glbSQL = glbSQL & "nrDias) "
                glbSQL = glbSQL & " VALUES ("
                ' cdCritica is the combo index, and the code and day count go in unquoted as
                ' numbers. Only cdOcorrencia is quoted, with embedded apostrophes doubled. For
                ' example, code 12 with occurrence H3 and 5 days under type 1 gives VALUES (1, 12,
                ' 'H3', 5).
                glbSQL = glbSQL & cboTipoCritica.ListIndex & ", "
                glbSQL = glbSQL & locArrayAfastamento(iPos).cdCodigo & ", "
                glbSQL = glbSQL & "'" & Replace(locArrayAfastamento(iPos).cdOcorrencia, "'", "''") & "', "
                glbSQL = glbSQL & locArrayAfastamento(iPos).NrDias & ")"

                If Not supCreateRecordset(CStr(glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo Fim
                End If
ProximaLinhaAfa:
            Next

            'gera nova sequencia
            For iPos = 1 To UBound(locArrayFalta)
                ' Same skip rule as the leave loop, so the blank entry row is never inserted.
                If Val(locArrayFalta(iPos).cdCodigo) < 0 Or locArrayFalta(iPos).cdCodigo = "" Then            'valida se existe a linha
                    GoTo ProximaLinha
                End If

                glbSQL = "INSERT INTO SequenciaImportacaoFalta ("
                glbSQL = glbSQL & "cdCritica, "
                glbSQL = glbSQL & "cdFalta, "
                glbSQL = glbSQL & "cdOcorrencia, "
                glbSQL = glbSQL & "nrDias) "
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & cboTipoCritica.ListIndex & ", "
                glbSQL = glbSQL & locArrayFalta(iPos).cdCodigo & ", "
                glbSQL = glbSQL & "'" & Replace(locArrayFalta(iPos).cdOcorrencia, "'", "''") & "', "
                glbSQL = glbSQL & locArrayFalta(iPos).NrDias & ")"

                If Not supCreateRecordset(CStr(glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo Fim
                End If
ProximaLinha:
            Next

            ' The log entry is labelled ALT when the Exclui button is enabled and INC otherwise,
            ' followed by the table names and the type index.
            If Not supLogAtualizacao(Me.sbbButtonBar.Menu, "" & If(sbbButtonBar.Buttons.Item("Exclui").Enabled, "ALT", "INC") & " SequenciaImportacaoAfastamento/Falta-Critica:" & cboTipoCritica.ListIndex) Then
                supRollback()
                GoTo Fim
            End If
            supCommitTrans()
Fim:
            ' As in Exclui, the form is cleared whether the save committed or was rolled back.
            Call supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region " Sub Limpa"

    ''' <summary>
    ''' Disables Grava and Exclui before clearing, so nothing can be saved or deleted until
    ''' CarregaGrid runs again, then returns focus to the combo.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            Call Limpa_Form()
            Call supVoltaCampo(cboTipoCritica)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Sub Form_Load"

    ''' <summary>
    ''' Fills the combo with three types. Their positions 0, 1 and 2 become the cdCritica values
    ''' stored in the tables, so reordering or inserting items changes which stored rows each type
    ''' reads and writes.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            With cboTipoCritica
                .Clear()
                .AddItem("Nenhuma", -1)
                .AddItem("Banrisul", -1)
                .AddItem("Banco do Brasil", -1)
                .ListIndex = 0
            End With

            trgAfastamento.Column(1).HelpButton = True            'glossário p/ código


            ' Prepares the placeholder slot before Limpa_Form sets the grid row count from UBound.
            ReDim locArrayAfastamento(0)

            Call Limpa_Form()
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Sub Limpa_Form"
    ''' <summary>
    ''' Returns the screen to its idle state: the combo on the first type, both buttons disabled and
    ''' both grids showing zero rows.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            If cboTipoCritica.ListIndex = -1 Then cboTipoCritica.ListIndex = 0
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False


            ReDim locArrayAfastamento(0)
            ' An array holding only the placeholder has UBound 0, so the grid shows no rows.
            trgAfastamento.Rows = UBound(locArrayAfastamento)
            trgAfastamento.Refresh(0)

            ' trgFalta is sized from locArrayAfastamento, which was just reset, so it also shows
            ' zero rows.
            trgFalta.Rows = UBound(locArrayAfastamento)
            trgFalta.Refresh(0)
            cboTipoCritica.ListIndex = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Sub trgAfastamento_CellChange"

    ''' <summary>
    ''' Passes the cell change on to supTGCellChange for the leave grid.
    ''' </summary>
    Public Sub trgAfastamento_CellChange()
        Try
            Call supTGCellChange(trgAfastamento)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "Sub trgAfastamento_ButtonClick"
    ''' <summary>
    ''' Opens the lookup dialog for the code column only; any other column returns at once. The
    ''' dialog is set up through globals: the database name is used on platform 1 and the ODBC
    ''' connect string otherwise, together with the table, fields, column titles, returned field and
    ''' query.
    ''' </summary>
    Public Sub trgAfastamento_ButtonClick()
        Try
            Select Case trgAfastamento.ColumnIndex
                Case 1  ' Código

                    If glbPlataforma = 1 Then
                        glbConnect = ""
                        glbNomeDatabase = glbDataBaseEmpresa.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If

                    glbTituloConsulta = "Afastamento"
                    glbNomeTabela = "MotivoAfastamento"
                    glbCampo = "[CdAfastamento][DsAfastamento]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdAfastamento"
                    glbSQL = "Select * from MotivoAfastamento order by cdAfastamento"
                Case Else
                    Exit Sub
            End Select

            Call supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect means the user picked a record. The pick is written into
            ' the current cell, a TAB moves focus on, and the global is reset so a later lookup
            ' does not reuse it.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgAfastamento)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Sub trgAfastamento_Fetch"
    ''' <summary>
    ''' Supplies each cell from the array by row index, which starts at 1 because of the placeholder
    ''' slot. Column 4 shows blank for 0, so new rows look empty; other column numbers leave Value
    ''' untouched.
    ''' </summary>
    Public Sub trgAfastamento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgAfastamento.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locArrayAfastamento(Row).cdCodigo
                Case 2
                    Value = locArrayAfastamento(Row).nmDescricao
                Case 3
                    Value = locArrayAfastamento(Row).cdOcorrencia
                Case 4
                    If locArrayAfastamento(Row).NrDias = 0 Then
                        Value = ""
                    Else
                        Value = locArrayAfastamento(Row).NrDias
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Sub trgAfastamento_RowInsert"
    ''' <summary>
    ''' Appends an empty entry, with an empty code and NrDias 0, and resizes the grid. The Row
    ''' argument is not used, so rows are only ever added at the end.
    ''' </summary>
    Public Sub trgAfastamento_RowInsert(ByVal Row As Integer)
        Try

            ReDim Preserve locArrayAfastamento(UBound(locArrayAfastamento) + 1)
            trgAfastamento.Rows = UBound(locArrayAfastamento)
            trgAfastamento.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Sub trgAfastamento_RowDelete"
    ''' <summary>
    ''' Removes the current row by shifting later entries down one slot and shrinking the array. For
    ''' example, with 3 rows and row 2 selected, entry 3 is copied into slot 2, the array shrinks to
    ''' UBound 2 and the grid shows 2 rows. It acts only while Exclui is enabled and a row is
    ''' selected.
    ''' </summary>
    Public Sub trgAfastamento_RowDelete(ByVal Row As Integer)
        Dim Col As Short

        Try
            If Not sbbButtonBar.Buttons.Item("Exclui").Enabled Then
                Exit Sub
            End If
            If trgAfastamento.RowIndex > 0 Then

                ' Col holds a row number here, not a column.
                For Col = trgAfastamento.RowIndex + 1 To trgAfastamento.Rows
                    locArrayAfastamento(Col - 1) = locArrayAfastamento(Col)
                Next

                If UBound(locArrayAfastamento) > 0 Then
                    ReDim Preserve locArrayAfastamento(UBound(locArrayAfastamento) - 1)
                End If

                ' When the last row is removed, a blank row is added back so the grid keeps a
                ' place to type.
                If UBound(locArrayAfastamento) = 0 Then
                    trgAfastamento_RowInsert(Row)
                Else
                    trgAfastamento.Rows = UBound(locArrayAfastamento)
                    trgAfastamento.Refresh(0)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Sub trgAfastamento_CellValidate"
    ''' <summary>
    ''' Checks one edited cell and stores it in the array; setting Cancel makes the grid reject the
    ''' edit.
    ''' </summary>
    Public Sub trgAfastamento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgAfastamento.CellValidate
        Dim iPos As Short
        Dim sDescricao As String = ""

        Try
            Select Case Col
                Case 1  ' Codigo
                    ' This first pass can only match when the row already holds the typed code,
                    ' because it requires the row's stored code to equal Value. A new code typed
                    ' on a blank row passes on to the lookup.
                    For iPos = 1 To UBound(locArrayAfastamento)
                        If locArrayAfastamento(iPos).cdCodigo = locArrayAfastamento(Row).cdCodigo And _
                                locArrayAfastamento(iPos).cdCodigo = Value And iPos <> Row Then
                            supSMsgBox("Código já informado!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' Comparing the trimmed text with 0 converts it to a number, so a non-numeric
                    ' code raises an error that supTrataErro handles. Codes of zero or below skip
                    ' the lookup.
                    If Trim(Value) <> "" AndAlso Trim(Value) > 0 Then
                        ' The code is accepted only if MotivoAfastamento returns a description for
                        ' it; the description is stored with it and shown in column 2.
                        sDescricao = BuscaDescricao("MotivoAfastamento", Value, "cdAfastamento", "dsAfastamento", "")
                        If Trim(sDescricao) <> "" Then
                            locArrayAfastamento(Row).cdCodigo = Value
                            locArrayAfastamento(Row).nmDescricao = sDescricao
                            trgAfastamento.Refresh(trgAfastamento.RowIndex)
                        Else
                            supSMsgBox("Afastamento não Cadastrado", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                        ' Runs after the code has been stored in this row, so it now finds any
                        ' other row with the same code. Example: row 1 holds 5 and the user types
                        ' 5 into blank row 2. The first pass finds nothing, the lookup stores 5 in
                        ' row 2, and here row 1 matches, so the edit is cancelled.
                        For iPos = 1 To UBound(locArrayAfastamento)
                            If locArrayAfastamento(iPos).cdCodigo = locArrayAfastamento(Row).cdCodigo And _
                                    locArrayAfastamento(iPos).cdCodigo = Value And iPos <> Row Then
                                supSMsgBox("Código já informado!", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    End If
                Case 3 ' Ocorrência
                    Value = Trim(UCase(Value))
                    ' Types 1 and 2 accept only H3 or H9, checked after trimming and upper-casing,
                    ' so h3 counts as H3. Type 0 accepts any non-empty text.
                    If cboTipoCritica.ListIndex = 1 Or cboTipoCritica.ListIndex = 2 Then    ' Banrisul ou Banco do Brasil
                        If Value = "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        If Value <> "H3" And Value <> "H9" Then
                            supSMsgBox("Informe a ocorrência H3 ou H9!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        If Value = "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    locArrayAfastamento(Row).cdOcorrencia = Value
                    trgAfastamento.Refresh(trgAfastamento.RowIndex)

                Case 4 ' NrDias
                    Value = Trim(Value)
                    ' Rejects an empty value and the literal 0. The text is then converted to
                    ' Short on assignment, so non-numeric input raises an error that supTrataErro
                    ' handles.
                    If Value = "" Or Value = "0" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    locArrayAfastamento(Row).NrDias = Value
                    trgAfastamento.Refresh(trgAfastamento.RowIndex)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region


#Region "Sub trgFalta_ButtonClick"
    ''' <summary>
    ''' Same lookup flow as the leave grid, run against the Ausencia table for the code column.
    ''' </summary>
    Public Sub trgFalta_ButtonClick()
        Try
            Select Case trgFalta.ColumnIndex
                Case 1  ' Código
                    If glbPlataforma = 1 Then
                        glbConnect = ""
                        glbNomeDatabase = glbDataBaseEmpresa.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If
                    glbTituloConsulta = "Consulta Ausência"
                    glbNomeTabela = "Ausencia"
                    glbCampo = "cdAusencia dsAusencia"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdAusencia"
                    glbSQL = "SELECT * FROM Ausencia ORDER BY cdAusencia"
                Case Else
                    Exit Sub
            End Select

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgFalta)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Sub trgFalta_RowDelete"
    ''' <summary>
    ''' Same shift-and-shrink removal as trgAfastamento_RowDelete, applied to locArrayFalta, and
    ''' likewise allowed only while Exclui is enabled.
    ''' </summary>
    Public Sub trgFalta_RowDelete(ByVal Row As Integer)
        Dim Col As Short

        Try
            If Not sbbButtonBar.Buttons.Item("Exclui").Enabled Then
                Exit Sub
            End If
            If trgFalta.RowIndex > 0 Then

                For Col = trgFalta.RowIndex + 1 To trgFalta.Rows
                    locArrayFalta(Col - 1) = locArrayFalta(Col)
                Next

                If UBound(locArrayFalta) > 0 Then
                    ReDim Preserve locArrayFalta(UBound(locArrayFalta) - 1)
                End If

                If UBound(locArrayFalta) = 0 Then
                    trgFalta_RowInsert(Row)
                Else
                    trgFalta.Rows = UBound(locArrayFalta)
                    trgFalta.Refresh(0)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Sub trgFalta_Fetch"
    ''' <summary>
    ''' Mirrors trgAfastamento_Fetch for the absence array, showing a day count of 0 as blank.
    ''' </summary>
    Public Sub trgFalta_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFalta.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locArrayFalta(Row).cdCodigo
                Case 2
                    Value = locArrayFalta(Row).nmDescricao
                Case 3
                    Value = locArrayFalta(Row).cdOcorrencia
                Case 4
                    If locArrayFalta(Row).NrDias = 0 Then
                        Value = ""
                    Else
                        Value = locArrayFalta(Row).NrDias
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Sub trgFalta_RowInsert"
    ''' <summary>
    ''' Appends one empty absence entry and resizes the grid; the Row argument is not used.
    ''' </summary>
    Public Sub trgFalta_RowInsert(ByVal Row As Integer)
        Try

            ReDim Preserve locArrayFalta(UBound(locArrayFalta) + 1)
            trgFalta.Rows = UBound(locArrayFalta)
            trgFalta.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Sub trgFalta_CellValidate"
    ''' <summary>
    ''' Applies the same cell rules as the leave grid, with codes checked against the Ausencia
    ''' table.
    ''' </summary>
    Public Sub trgFalta_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFalta.CellValidate
        Dim iPos As Short
        Dim sDescricao As String = ""

        Try
            Select Case Col
                Case 1  ' Codigo
                    ' This pre-check runs only when the row already holds the typed code, that is,
                    ' when the same value is entered again.
                    If locArrayFalta(Row).cdCodigo = Value Then
                        For iPos = 1 To UBound(locArrayFalta)
                            If locArrayFalta(iPos).cdCodigo = locArrayFalta(Row).cdCodigo And _
                                    locArrayFalta(iPos).cdCodigo = Value And iPos <> Row Then
                                supSMsgBox("Código já informado!", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    End If

                    If Trim(Value) <> "" AndAlso Trim(Value) > 0 Then
                        sDescricao = BuscaDescricao("Ausencia", Value, "cdAusencia", "dsAusencia", "")
                        If Trim(sDescricao) <> "" Then
                            locArrayFalta(Row).cdCodigo = Value
                            locArrayFalta(Row).nmDescricao = sDescricao
                            trgFalta.Refresh(trgFalta.RowIndex)
                        Else
                            supSMsgBox("Falta não Cadastrada", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' Unlike in the leave grid, this check runs even when the code is blank or not
                    ' positive. After a successful lookup the row holds Value, so any other row
                    ' with the same code cancels the edit.
                    For iPos = 1 To UBound(locArrayFalta)
                        If locArrayFalta(iPos).cdCodigo = locArrayFalta(Row).cdCodigo And _
                                locArrayFalta(iPos).cdCodigo = Value And iPos <> Row Then
                            supSMsgBox("Código já informado!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                Case 3 ' Ocorrência
                    Value = Trim(UCase(Value))
                    ' Same occurrence rule as the leave grid: types 1 and 2 require H3 or H9, and
                    ' type 0 accepts any non-empty value.
                    If cboTipoCritica.ListIndex = 1 Or cboTipoCritica.ListIndex = 2 Then  ' Banrisul ou Banco do Brasil
                        If Value = "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        If Value <> "H3" And Value <> "H9" Then
                            supSMsgBox("Informe a ocorrência H3 ou H9!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        If Value = "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    locArrayFalta(Row).cdOcorrencia = Value
                    trgFalta.Refresh(trgFalta.RowIndex)

                Case 4 ' NrDias
                    Value = Trim(Value)
                    ' The day count must be present and must not be the literal 0; the assignment
                    ' below converts the text to Short.
                    If Value = "" Or Value = "0" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    locArrayFalta(Row).NrDias = Value
                    trgFalta.Refresh(trgFalta.RowIndex)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Passes the form to SUControlador; the public grid, combo and button bar fields are not set
    ''' here.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
