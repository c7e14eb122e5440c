' Edits a mapping from each code of one table to a code of another. The pair of tables is chosen
' by the global selection read on load: "1" maps retirement types to benefit types, and "2" maps
' dependency degrees to kinship links. Leitura fills the grid's column-3 drop-down from the target
' table and builds locArray with one entry per source code plus its current mapped code. The grid
' pulls cell text from locArray through Fetch and writes edits back through CellValidate. Grava
' rewrites the whole mapping table from locArray inside a transaction, while Exclui empties the
' table and reloads.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Friend Class frmActuaryDePara
    Inherits frmBase

    ''' <summary>
    ''' Slot 0 is never filled, so entries 1..n line up with grid rows 1..n. campo1 holds the source
    ''' code, campo2 its description, and campo3 the mapped target code or blank when unmapped.
    ''' </summary>
    Private locArray() As typQualquer
    ''' <summary>
    ''' Holds "1" or "2" and picks the table pair in every method; it is set once from glbItemSelect
    ''' in Form_Load, so that global must be set before the form loads.
    ''' </summary>
    Private locChama As String

    ''' <summary>
    ''' After confirmation and an authorization check, deletes every row of the mapping table, since
    ''' the statement has no WHERE. It commits only if the delete succeeds and then reloads, so the
    ''' grid shows every code unmapped.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo ErrorHandler
        If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            supBeginTrans()
            If locChama = "1" Then
                glbSQL = "DELETE from ActuaryTipoBeneficioAtu"
            ElseIf locChama = "2" Then
                glbSQL = "DELETE from ActuaryVinculoParentescoAtu"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If
            Leitura()
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
ErrorHandler:
        ' A result of 1 retries the failing statement through Resume, and a result of 2 clears the
        ' form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the mapping wholesale: it deletes every row, then inserts one row per mapped entry,
    ''' all in one transaction, and closes the form after the commit.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo ErrorHandler
        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        supBeginTrans()
        If locChama = "1" Then
            glbSQL = "DELETE from ActuaryTipoBeneficioAtu"
        ElseIf locChama = "2" Then
            glbSQL = "DELETE from actuaryVinculoParentescoAtu"
        End If
        ' Wiping the table first makes entries the user blanked in the grid disappear, because
        ' blank entries are never inserted below.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo ErrorHandler
        Dim i As Short
        ' Starting at 0 includes the unused slot; the blank check skips it along with every
        ' unmapped entry.
        For i = 0 To UBound6(locArray, 1)
            If Trim(locArray(i).campo3) <> "" Then
                If locChama = "1" Then
                    glbSQL = "INSERT into ActuaryTipoBeneficioAtu (cdTipoAposentadoria,cdTipoBeneficio) "
                    ' Only the first three characters are parsed; for example, "123-ABC" gives 123
                    ' and "7" gives 7, so a longer code would be cut to three digits.
                    glbSQL = glbSQL & "Values (" & locArray(i).campo1 & "," & Val(Mid(locArray(i).campo3, 1, 3)) & ")"
                ElseIf locChama = "2" Then
                    glbSQL = "INSERT into actuaryVinculoParentescoAtu (cdGrauDependencia,cdVinculoParentesco) "
                    glbSQL = glbSQL & "Values (" & locArray(i).campo1 & "," & Val(locArray(i).campo3) & ")"
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo ErrorHandler
            End If
        Next
        supCommitTrans()
        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        supFechaForm()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
ErrorHandler:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo ErrorHandler
        Limpa_form()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Load()
        On Error GoTo ErrorHandler
        locChama = glbItemSelect
        If locChama = "1" Then
            Me.Caption = "Tipo de Aposentadoria - Tipo de Benefício"
        ElseIf locChama = "2" Then
            Me.Caption = "Relação de Dependência - Vínculo de Parentesco"
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ajustaPropriedadesPadrao(Me)
        ' Column 3 becomes the drop-down column that Leitura fills with target codes.
        trgDePara.VListColumn = 3
        trgDePara.VListStyle = 17
        Leitura()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Reloads everything from the database and so discards unsaved grid edits. The first pass
    ''' loads the target codes into the column-3 list, and the second builds locArray from the
    ''' source table with each code's current mapping.
    ''' </summary>
    Private Sub Leitura()
        Dim rec_tb_geral, rec_tb_dePara As DAORecordset
        Me.sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        Me.sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        If locChama = "1" Then
            glbSQL = "Select * from ActuaryTipoBeneficio order by cdTipoBeneficio"
        ElseIf locChama = "2" Then
            glbSQL = "Select * from ActuaryVinculoParentesco order by cdVinculoParentesco"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rec_tb_geral) Then Exit Sub
        ' List slot 1 stays blank so a mapping can be cleared, and target codes start at slot 2;
        ' with three target codes, the list uses slots 1 to 4.
        Me.trgDePara.VListText(1) = ""
        Dim i As Short
        i = 2
        Do While Not rec_tb_geral.EOF
            If locChama = "1" Then
                Me.trgDePara.VListData(i) = Format6(rec_tb_geral("cdTipoBeneficio").Value, "###", 0, 0)
                Me.trgDePara.VListText(i) = rec_tb_geral("dsTipoBeneficioAbrev").Value & "-" & rec_tb_geral("dsTipoBeneficio").Value
            ElseIf locChama = "2" Then
                Me.trgDePara.VListData(i) = Format6(rec_tb_geral("cdVinculoParentesco").Value, "###", 0, 0)
                Me.trgDePara.VListText(i) = Format6(rec_tb_geral("cdVinculoParentesco").Value, "000", 0, 0) & "-" & rec_tb_geral("dsVinculoParentesco").Value
            End If
            i = i + 1
            rec_tb_geral.MoveNext()
        Loop
        rec_tb_geral.Close()

        ' Resets to the single unused slot, and each source row is then appended with ReDim
        ' Preserve; three source rows end with UBound 3 in slots 1 to 3.
        ReDim locArray(0)
        Me.trgDePara.Clear()
        Me.trgDePara.Refresh(0)
        Me.sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        Me.sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        If locChama = "1" Then
            glbSQL = "Select * from TipoAposentadoria order by cdTipoAposentadoria"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rec_tb_geral) Then Exit Sub
            Do While Not rec_tb_geral.EOF
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = rec_tb_geral("cdTipoAposentadoria").Value
                locArray(UBound6(locArray, 1)).campo2 = rec_tb_geral("dsTipoAposentadoria").Value
                ' Runs one query per source code, and only the first matching mapping row is read.
                glbSQL = "Select * from ActuaryTipoBeneficioAtu Where cdTipoAposentadoria = " & rec_tb_geral("cdTipoAposentadoria").Value
                ' A failed query and a code with no mapping row both leave the entry blank.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rec_tb_dePara) Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                ElseIf rec_tb_dePara.EOF Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                Else
                    locArray(UBound6(locArray, 1)).campo3 = rec_tb_dePara("cdTipoBeneficio").Value
                End If
                rec_tb_dePara.Close()

                rec_tb_geral.MoveNext()
            Loop
            rec_tb_geral.Close()
        ElseIf locChama = "2" Then
            glbSQL = "Select * from GrauDependencia order by cdGrauDependencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rec_tb_geral) Then Exit Sub
            Do While Not rec_tb_geral.EOF
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = rec_tb_geral("cdGrauDependencia").Value
                locArray(UBound6(locArray, 1)).campo2 = rec_tb_geral("dsGrauDependencia").Value
                glbSQL = "Select * from ActuaryVinculoParentescoAtu Where cdGrauDependencia = " & rec_tb_geral("cdGrauDependencia").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rec_tb_dePara) Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                ElseIf rec_tb_dePara.EOF Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                Else
                    locArray(UBound6(locArray, 1)).campo3 = rec_tb_dePara("cdVinculoParentesco").Value
                End If
                rec_tb_dePara.Close()

                rec_tb_geral.MoveNext()
            Loop
            rec_tb_geral.Close()
        End If
        ' Slot 0 is excluded, so the upper bound equals the number of source codes; with three
        ' codes the grid gets three rows.
        Me.trgDePara.Rows = UBound6(locArray, 1)
        ' The previous row index is kept in Tag before the cursor moves back to row 1.
        Me.trgDePara.Tag = Trim(Str6(Me.trgDePara.RowIndex))
        Me.trgDePara.RowIndex = 1
        Me.trgDePara.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(Me.trgDePara)
        Me.trgDePara.Refresh(0)
    End Sub

    ''' <summary>
    ''' Turns both buttons off, then Leitura re-enables them according to permissions and reloads
    ''' the saved mapping.
    ''' </summary>
    Private Sub Limpa_form()
        On Error GoTo ErrorHandler
        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Me.sbbButtonBar.ButtonEnabled("Exclui") = False
        Leitura()
        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgDePara_CellChange() Handles trgDePara.CellChange
        On Error GoTo ErrorHandler
        supTGCellChange(Me.trgDePara)
        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Forces the cursor into column 3, the only column whose edits CellValidate stores.
    ''' </summary>
    Private Sub trgDePara_Click() Handles trgDePara.Click
        On Error GoTo ErrorHandler
        Me.trgDePara.ColumnIndex = 3
        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The grid requests each cell's text here. Row indexes locArray directly, which works because
    ''' slot 0 is unused and the rows start at 1.
    ''' </summary>
    Private Sub trgDePara_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgDePara.Fetch
        On Error GoTo ErrorHandler
        Select Case Col
            Case 1
                value = Trim(locArray(Row).campo1)
            Case 2
                value = locArray(Row).campo2
            Case 3
                value = locArray(Row).campo3
        End Select
        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Only a column-3 value is written to locArray, and only if supValidaCampo accepts it. Cancel
    ''' is not set, so a rejected value is simply not stored.
    ''' </summary>
    Private Sub trgDePara_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgDePara.CellValidate
        On Error GoTo ErrorHandler
        If Not supValidaCampo(trgDePara) Then Exit Sub
        Select Case Col
            Case 3
                locArray(Row).campo3 = value
        End Select
        trgDePara.RefreshRow = 0
        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

End Class
