' Edits a set of coded attributes for each job position in the Cargo table, keeping them in
' SiprevCargos and showing them in the virtual grid trgCargos. leitura builds locArray with one
' element per Cargo row, starting at index 1. The grid's Fetch handler reads cells straight from
' that array, so grid row N is locArray(N). CellValidate writes accepted edits back into the
' array. Grava checks the whole array, then in one transaction deletes every SiprevCargos row and
' reinserts one row per filled position, while Exclui empties the table and Limpa discards edits,
' both rebuilding the array and resetting the grid's row count to its upper bound.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Friend Class frmSiprevCargo
    Inherits frmBase
    Dim LoccdMatricula As String
    Dim locLen As Short
    Dim locContador As Short
    Dim LocMascara As String
    Dim LocVerific As Boolean
    Dim LocFechaFo As Boolean
    ''' <summary>
    ''' Working copy of the grid. Index 0 is created by ReDim and never filled by leitura. campo1
    ''' and campo2 hold cdCargo and dscargo. campo3 to campo11 hold cdCargoAcumulavel,
    ''' cdContagemTempo, inTecnicoCientifico, dsCarreira, dsOrgao, cdPoderOrgao,
    ''' inDedicacaoExclusiva, inAposentadoriaEspecial and CdTpMagisterio, matching grid columns 1 to
    ''' 11.
    ''' </summary>
    Dim locArray() As typQualquer

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' After confirmation, deletes every SiprevCargos row, not just the current one, inside a
    ''' transaction that is rolled back if the delete fails. It then rebuilds locArray and the grid,
    ''' so every position is listed again with whatever leitura now finds.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo label
        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion + vbDefaultButton1, 0) = vbYes Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            supBeginTrans()
            glbSQL = "DELETE from SiprevCargos"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTableDirect, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If
            LocVerific = True
            'PARA ESTE FORMULÁRIO, OS CAMPOS VAZIOS NÃO SÃO ELIMINADOS ENTÃO PRECISAMOS SALVAR O NÚMERO ORIGINAL DE LINHAS
            trgCargos.Clear()
            ' leitura must run before Rows is set, because the row count comes from the upper
            ' bound of the rebuilt array: with three Cargo rows the array runs 0 to 3 and the grid
            ' gets 3 rows.
            leitura()
            trgCargos.Rows = UBound6(locArray, 1)
            trgCargos.RowIndex = 1
            trgCargos.VListColumn = 3
            trgCargos.VListStyle = SUControls.SUGridVListStyle.VListDRComboPage
            trgCargos.Refresh(0)
            LocVerific = False

            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonEnabled("Exclui") = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

label:
        ' supVerificaErro picks the recovery: 1 re-runs the statement that raised the error
        ' through Resume, 2 clears the form with supLimpaForm, and any other result leaves the
        ' sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo label
        Dim Contador As Short
        Dim Contador1 As Short

        Contador = UBound6(locArray, 1)

        ' A row whose campo3 to campo8 are all empty counts as unused and is skipped. Any other
        ' row must have every field filled except campo6 (dsCarreira). For example, a row with
        ' only campo7 filled stops at campo3: the grid moves to that row and column 3, the message
        ' shows, and focus returns to the grid. campo9 to campo11 on their own never mark a row as
        ' used.
        For Contador1 = 0 To Contador
            If locArray(Contador1).campo3 = "" And locArray(Contador1).campo4 = "" And locArray(Contador1).campo5 = "" And locArray(Contador1).campo6 = "" And locArray(Contador1).campo7 = "" And locArray(Contador1).campo8 = "" Then

            Else
                If locArray(Contador1).campo3 = "" Then
                    LocFechaFo = False
                    trgCargos.RowIndex = Contador1
                    trgCargos.ColumnIndex = 3
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgCargos)
                    Exit Sub
                End If
                If locArray(Contador1).campo4 = "" Then
                    LocFechaFo = False
                    trgCargos.RowIndex = Contador1
                    trgCargos.ColumnIndex = 4
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgCargos)
                    Exit Sub
                End If
                If locArray(Contador1).campo5 = "" Then
                    LocFechaFo = False
                    trgCargos.RowIndex = Contador1
                    trgCargos.ColumnIndex = 5
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgCargos)
                    Exit Sub
                End If
                If locArray(Contador1).campo7 = "" Then
                    LocFechaFo = False
                    trgCargos.RowIndex = Contador1
                    trgCargos.ColumnIndex = 7
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgCargos)
                    Exit Sub
                End If
                If locArray(Contador1).campo8 = "" Then
                    LocFechaFo = False
                    trgCargos.RowIndex = Contador1
                    trgCargos.ColumnIndex = 8
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgCargos)
                    Exit Sub
                End If
                If locArray(Contador1).campo9 = "" Then
                    trgCargos.RowIndex = Contador1
                    trgCargos.ColumnIndex = 9
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgCargos)
                    Exit Sub
                End If
                If locArray(Contador1).campo10 = "" Then
                    trgCargos.RowIndex = Contador1
                    trgCargos.ColumnIndex = 10
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgCargos)
                    Exit Sub
                End If
                If locArray(Contador1).campo11 = "" Then
                    trgCargos.RowIndex = Contador1
                    trgCargos.ColumnIndex = 11
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(trgCargos)
                    Exit Sub
                End If

            End If
        Next Contador1

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Replaces the whole table. All rows are deleted and only elements with campo3 filled are
        ' inserted again, so every row that passed validation is written and unused rows disappear
        ' from SiprevCargos.
        supBeginTrans()
        glbSQL = "DELETE from SiprevCargos"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTableDirect, glbPlataforma) Then
            GoTo label
        End If

        ' Starts at 1, so the empty slot at index 0 is never written.
        For Contador1 = 1 To UBound6(locArray, 1)
            If Not CBool(locArray(Contador1).campo3 = "") Then
                glbSQL = "INSERT into SiprevCargos (cdCargo,cdCargoAcumulavel,cdContagemTempo,inTecnicoCientifico,dsCarreira,dsOrgao,cdPoderOrgao,inDedicacaoExclusiva,inAposentadoriaEspecial, CdTpMagisterio) "
                ' Numeric columns pass through ValorNumerico, so a blank or non-numeric value
                ' raises an error and jumps to label. The two text columns, dsCarreira and
                ' dsOrgao, are wrapped in double quotes with supDuplicaAspas applied to their
                ' content.
                glbSQL = glbSQL & "Values (" & ValorNumerico(locArray(Contador1).campo1) & "," & ValorNumerico(locArray(Contador1).campo3) & "," & ValorNumerico(locArray(Contador1).campo4) & "," & ValorNumerico(locArray(Contador1).campo5) & ","
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locArray(Contador1).campo6) & Chr(34) & ", "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locArray(Contador1).campo7) & Chr(34) & ", "
                glbSQL = glbSQL & ValorNumerico(locArray(Contador1).campo8) & ","
                glbSQL = glbSQL & ValorNumerico(locArray(Contador1).campo9) & ","
                glbSQL = glbSQL & ValorNumerico(locArray(Contador1).campo10) & ","
                glbSQL = glbSQL & ValorNumerico(locArray(Contador1).campo11) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTableDirect, glbPlataforma) Then
                    GoTo label
                End If
            End If
        Next Contador1

        supCommitTrans()
        sbbButtonBar.ButtonEnabled("Grava") = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

label:
        ' Case 1 re-runs the failing statement through Resume. Case 2 only restores the mouse
        ' pointer.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub


    ''' <summary>
    ''' Normalises a numeric field for SQL text by trimming it and converting it to Long and back,
    ''' so " 07 " becomes "7". An empty or non-numeric string throws an InvalidCastException, and a
    ''' value beyond the Long range throws an OverflowException.
    ''' </summary>
    Private Shared Function ValorNumerico(ByVal Valor As String) As String
        Return CStr(CLng(Trim(Valor)))
    End Function

    ''' <summary>
    ''' Discards unsaved edits by rebuilding locArray from the database and resizing the grid. It
    ''' then enables Grava and Exclui outright, replacing the permission-based values leitura may
    ''' have set.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            DoEvents6()
            LocVerific = True
            'PARA ESTE FORMULÁRIO, OS CAMPOS VAZIOS NÃO SÃO ELIMINADOS ENTÃO PRECISAMOS SALVAR O NÚMERO ORIGINAL DE LINHAS
            trgCargos.Clear()
            leitura()
            trgCargos.Rows = UBound6(locArray, 1)
            trgCargos.RowIndex = 1
            trgCargos.VListColumn = 3
            trgCargos.VListStyle = SUControls.SUGridVListStyle.VListDRComboPage
            trgCargos.Refresh(0)
            LocVerific = False

            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonEnabled("Exclui") = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the data, sizes the grid, and defines the drop-down lists for columns 3, 4, 5 and 8
    ''' before selecting row 1.
    ''' </summary>
    Private Sub Form_Load()
        Try
            LocVerific = False
            LocFechaFo = True
            leitura()

            trgCargos.Rows = UBound6(locArray, 1)
            trgCargos.Refresh(0)

            trgCargos.VListColumn = 3
            trgCargos.VListStyle = SUControls.SUGridVListStyle.VListDRComboPage
            ' Each entry pairs a code in VListData with its label in VListText. Column 3 offers
            ' codes 1, 2, 3 and 9, so the list positions and the codes differ at the fourth entry.
            trgCargos.VListData(1) = "1"
            trgCargos.VListText(1) = "1 - Não"
            trgCargos.VListData(2) = "2"
            trgCargos.VListText(2) = "2 - Profissional da Saúde"
            trgCargos.VListData(3) = "3"
            trgCargos.VListText(3) = "3 - Professor"
            trgCargos.VListData(4) = "9"
            trgCargos.VListText(4) = "9 - Outros"

            trgCargos.VListColumn = 4
            trgCargos.VListStyle = SUControls.SUGridVListStyle.VListDRComboPage
            trgCargos.VListData(1) = "1"
            trgCargos.VListText(1) = "1 - Não"
            trgCargos.VListData(2) = "2"
            trgCargos.VListText(2) = "2 - Professor"
            trgCargos.VListData(3) = "3"
            trgCargos.VListText(3) = "3 - Magistrado"
            trgCargos.VListData(4) = "4"
            trgCargos.VListText(4) = "4 - Membro do Ministério Público"
            trgCargos.VListData(5) = "5"
            trgCargos.VListText(5) = "5 - Membro do Tribunal de Contas"
            trgCargos.VListData(6) = "6"
            trgCargos.VListText(6) = "6 - Aposentadoria Especial (EC 47/2005)"
            trgCargos.VListData(7) = "7"
            trgCargos.VListText(7) = "7 - Outros"

            trgCargos.VListColumn = 5
            trgCargos.VListStyle = SUControls.SUGridVListStyle.VListDRComboPage
            ' Column 5 is a two-way choice with codes 0 and 1. Here the stored code is one less
            ' than the list position.
            trgCargos.VListData(1) = "0"
            trgCargos.VListText(1) = "0 - Não"
            trgCargos.VListData(2) = "1"
            trgCargos.VListText(2) = "1 - Sim"

            ' Column 8 offers codes 1 to 6. Columns 9 to 11 get no list here.
            trgCargos.VListColumn = 8
            trgCargos.VListStyle = SUControls.SUGridVListStyle.VListDRComboPage
            trgCargos.VListData(1) = "1"
            trgCargos.VListText(1) = "1 - Executivo"
            trgCargos.VListData(2) = "2"
            trgCargos.VListText(2) = "2 - Legislativo"
            trgCargos.VListData(3) = "3"
            trgCargos.VListText(3) = "3 - Judiciário"
            trgCargos.VListData(4) = "4"
            trgCargos.VListText(4) = "4 - Ministério Público"
            trgCargos.VListData(5) = "5"
            trgCargos.VListText(5) = "5 - Tribunal de Contas"
            trgCargos.VListData(6) = "6"
            trgCargos.VListText(6) = "6 - Outros"

            trgCargos.RowIndex = 1
            trgCargos.Refresh(0)

            ' Leaves column 3 as the current VList column, the same state Exclui and Limpa restore
            ' after a reload.
            trgCargos.VListColumn = 3
            trgCargos.VListStyle = SUControls.SUGridVListStyle.VListDRComboPage

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds locArray. For each Cargo row it appends one element, copies the code and
    ''' description, and runs a separate SiprevCargos query for that cdCargo, so N positions cost
    ''' N+1 queries. When that query fails, the nine fields are set to empty strings. When it
    ''' succeeds but returns no row, they are left as the new element holds them. Grava and Exclui
    ''' are set from the permission checks only when Cargo has at least one row.
    ''' </summary>
    Private Sub leitura()
        Dim TabelaCargos, RsCargoOrigem As DAORecordset

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ajustaPropriedadesPadrao(Me)
        glbSQL = "Cargo"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShotLockOptimistic, glbPlataforma, TabelaCargos)) = 0 Then

            ' Resets the array to a single unused slot so the first position lands at index 1,
            ' lining up with grid row 1.
            ReDim locArray(0)

            If Not TabelaCargos.EOF Then
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                Do While Not TabelaCargos.EOF
                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                    locArray(UBound6(locArray, 1)).campo1 = TabelaCargos("cdCargo").Value
                    locArray(UBound6(locArray, 1)).campo2 = TabelaCargos("dscargo").Value
                    glbSQL = " Select cdCargoAcumulavel,cdContagemTempo,inTecnicoCientifico,dsCarreira, dsOrgao, cdPoderOrgao, CdTpMagisterio"
                    ' coalesce turns null flags into empty strings, so a missing value shows as
                    ' blank and is then caught by Grava's required-field checks.
                    glbSQL = glbSQL & ",coalesce(inDedicacaoExclusiva,'') as inDedicacaoExclusiva, coalesce(inAposentadoriaEspecial,'') as inAposentadoriaEspecial"
                    glbSQL = glbSQL & " from SiprevCargos"
                    ' cdCargo is appended unquoted, so the comparison is numeric.
                    glbSQL = glbSQL & " Where cdCargo = " & TabelaCargos("cdCargo").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShotLockOptimistic, glbPlataforma, RsCargoOrigem) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                        locArray(UBound6(locArray, 1)).campo4 = ""
                        locArray(UBound6(locArray, 1)).campo5 = ""
                        locArray(UBound6(locArray, 1)).campo6 = ""
                        locArray(UBound6(locArray, 1)).campo7 = ""
                        locArray(UBound6(locArray, 1)).campo8 = ""
                        locArray(UBound6(locArray, 1)).campo9 = ""
                        locArray(UBound6(locArray, 1)).campo10 = ""
                        locArray(UBound6(locArray, 1)).campo11 = ""
                    Else
                        If Not RsCargoOrigem.EOF Then
                            locArray(UBound6(locArray, 1)).campo3 = RsCargoOrigem("cdCargoAcumulavel").Value
                            locArray(UBound6(locArray, 1)).campo4 = RsCargoOrigem("cdContagemTempo").Value
                            locArray(UBound6(locArray, 1)).campo5 = RsCargoOrigem("inTecnicoCientifico").Value
                            locArray(UBound6(locArray, 1)).campo6 = RsCargoOrigem("dsCarreira").Value
                            locArray(UBound6(locArray, 1)).campo7 = RsCargoOrigem("dsOrgao").Value
                            locArray(UBound6(locArray, 1)).campo8 = RsCargoOrigem("cdPoderOrgao").Value
                            locArray(UBound6(locArray, 1)).campo9 = RsCargoOrigem("inDedicacaoExclusiva").Value
                            locArray(UBound6(locArray, 1)).campo10 = RsCargoOrigem("inAposentadoriaEspecial").Value
                            locArray(UBound6(locArray, 1)).campo11 = RsCargoOrigem("cdTpMagisterio").Value
                        End If
                    End If
                    TabelaCargos.MoveNext()
                Loop
            End If

        End If

    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub
    Private Sub Limpa_form()
        Try
            ' Sets Grava and Exclui from the permission checks even when Cargo is empty, then
            ' rebuilds locArray. Unlike Limpa, it does not resize or refresh the grid.
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any click enables Grava, even without an edit. This makes saving possible again after a
    ''' successful Grava has disabled it.
    ''' </summary>
    Private Sub trgCargos_Click() Handles trgCargos.Click
        Try
            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies each cell from locArray(Row). Columns 1, 4, 5 and 8 to 11 are trimmed, while
    ''' columns 2, 3, 6 and 7 are shown as stored. Row indexes the array directly, which relies on
    ''' slot 0 being left unused.
    ''' </summary>
    Private Sub trgCargos_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgCargos.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
                Case 4
                    Value = Trim(locArray(Row).campo4)
                Case 5
                    Value = Trim(locArray(Row).campo5)
                Case 6
                    Value = locArray(Row).campo6
                Case 7
                    Value = locArray(Row).campo7
                Case 8
                    Value = Trim(locArray(Row).campo8)
                Case 9
                    Value = Trim(locArray(Row).campo9)
                Case 10
                    Value = Trim(locArray(Row).campo10)
                Case 11
                    Value = Trim(locArray(Row).campo11)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgCargos_Leave() Handles trgCargos.Leave
        Try
            ' A result of 1 from supTGLostFocus sends focus back into the grid instead of letting
            ' it leave.
            If supTGLostFocus(trgCargos) = 1 Then
                supVoltaCampo(trgCargos)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a cell edit into locArray. A blank value is allowed only while the row's stored
    ''' campo3 to campo8 are all empty; otherwise the edit is cancelled with a message. The check
    ''' reads the stored values, including the cell being edited. So blanking column 3 when it holds
    ''' "2" is refused, while blanking it on an untouched row passes and stores nothing.
    ''' </summary>
    Private Sub trgCargos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCargos.CellValidate
        Try
            ' When supValidaCampo fails, nothing is stored and the grid is not refreshed.
            If Not supValidaCampo(trgCargos) Then
                Exit Sub
            End If
            Select Case col
                Case 3
                    If Value = "" Then
                        If locArray(Row).campo3 = "" And locArray(Row).campo4 = "" And locArray(Row).campo5 = "" And locArray(Row).campo6 = "" And locArray(Row).campo7 = "" And locArray(Row).campo8 = "" Then
                            LocFechaFo = True
                            Cancel = False
                        Else
                            Cancel = True
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Exit Sub
                        End If
                    End If

                    ' A blank value never overwrites the stored field, so clearing an allowed cell
                    ' leaves the array unchanged.
                    If Not Value = "" Then
                        locArray(Row).campo3 = Value
                    End If

                Case 4
                    If Value = "" Then
                        If locArray(Row).campo3 = "" And locArray(Row).campo4 = "" And locArray(Row).campo5 = "" And locArray(Row).campo6 = "" And locArray(Row).campo7 = "" And locArray(Row).campo8 = "" Then
                            LocFechaFo = True
                            Cancel = False
                        Else
                            Cancel = True
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Exit Sub
                        End If
                    End If
                    If Not Value = "" Then
                        locArray(Row).campo4 = Value
                    End If
                Case 5
                    If Value = "" Then
                        If locArray(Row).campo3 = "" And locArray(Row).campo4 = "" And locArray(Row).campo5 = "" And locArray(Row).campo6 = "" And locArray(Row).campo7 = "" And locArray(Row).campo8 = "" Then
                            LocFechaFo = True
                            Cancel = False
                        Else
                            Cancel = True
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Exit Sub
                        End If
                    End If
                    If Not Value = "" Then
                        locArray(Row).campo5 = Value
                    End If
                ' Column 6 never cancels and always stores, even a blank. That makes dsCarreira
                ' the one field that can be cleared, in line with Grava treating it as optional.
                Case 6
                    If Trim(Value) = "" Then
                        If locArray(Row).campo3 = "" And locArray(Row).campo4 = "" And locArray(Row).campo5 = "" And locArray(Row).campo6 = "" And locArray(Row).campo7 = "" And locArray(Row).campo8 = "" Then
                            LocFechaFo = True
                            Cancel = False
                        End If
                    End If
                    locArray(Row).campo6 = Value
                Case 7
                    ' The emptiness test trims, but the stored value does not. A value of only
                    ' spaces that passes the test is kept as spaces, and Grava then sees campo7 as
                    ' filled.
                    If Trim(Value) = "" Then
                        If locArray(Row).campo3 = "" And locArray(Row).campo4 = "" And locArray(Row).campo5 = "" And locArray(Row).campo6 = "" And locArray(Row).campo7 = "" And locArray(Row).campo8 = "" Then
                            LocFechaFo = True
                            Cancel = False
                        Else
                            Cancel = True
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Exit Sub
                        End If
                    End If
                    If Not Value = "" Then
                        locArray(Row).campo7 = Value
                    End If
                Case 8
                    If Value = "" Then
                        If locArray(Row).campo3 = "" And locArray(Row).campo4 = "" And locArray(Row).campo5 = "" And locArray(Row).campo6 = "" And locArray(Row).campo7 = "" And locArray(Row).campo8 = "" Then
                            LocFechaFo = True
                            Cancel = False
                        Else
                            Cancel = True
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Exit Sub
                        End If
                    End If
                    If Not Value = "" Then
                        locArray(Row).campo8 = Value
                    End If
                ' Columns 9 and 10 accept a blank without any check and keep the previous value.
                ' They are enforced only when Grava runs.
                Case 9
                    If Not Value = "" Then
                        locArray(Row).campo9 = Value
                    End If
                Case 10
                    If Not Value = "" Then
                        locArray(Row).campo10 = Value
                    End If
                Case 11
                    If Value = "" Then
                        If locArray(Row).campo3 = "" And locArray(Row).campo4 = "" And locArray(Row).campo5 = "" And locArray(Row).campo6 = "" And locArray(Row).campo7 = "" And locArray(Row).campo8 = "" Then
                            LocFechaFo = True
                            Cancel = False
                        Else
                            Cancel = True
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Exit Sub
                        End If
                    End If
                    If Not Value = "" Then
                        locArray(Row).campo11 = Value
                    End If
            End Select
            ' Repaints so that Fetch reads the updated array.
            trgCargos.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
