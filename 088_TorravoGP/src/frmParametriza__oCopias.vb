' Edits, for one integration type read from glbParametro when the form loads, which copy
' integration type each TipoCargo row uses, and saves the choices to TipoIntegracaoTipoEmprego.
' Form_Load fills the 1-based locTipo array, which the grid trgTipo reads through Fetch;
' CellValidate writes column 3 back into it. Grava deletes every mapping of the current
' integration type and inserts one row per entry with a positive copy code between supBeginTrans
' and supCommitTrans. Exclui runs only the delete, and both close the form afterwards. Limpa
' blanks the copy codes in memory without touching the database.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Partial Public Class frmParametrizaçãoCopias
    ''' <summary>
    ''' Grid rows map straight to indexes, so index 0 is an unused placeholder; campo1 holds
    ''' cdTipoCargo, campo2 its description and campo3 the chosen copy code.
    ''' </summary>
    Private locTipo() As typQualquer
    Private locContador As Short
    ''' <summary>
    ''' Key for every delete, insert and validation on this form, taken from glbParametro in
    ''' Form_Load.
    ''' </summary>
    Private LocCdTipoIntegracao As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        ' Only the first row's code is checked; on zero the user is warned and focus goes back to
        ' the grid.
        If VB6ArrayMethods.UBound6(locTipo, 1) > 0 Then
            If Val(locTipo(1).campo1) = 0 Then
                supSMsgBox("Tabela Tipo Cargo/Emprego não Informada", vbExclamation + vbOKOnly)
                supVoltaCampo(trgTipo)
                Exit Sub
            End If
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub
        ' Both branches continue at EFT0, so the platform does not change the path here; it only
        ' reaches supCreateRecordset.
        If glbPlataforma = 1 Then
            GoTo EFT0
        End If
EFT0:
        ' From here errors jump to EFT2.
        On Error GoTo EFT2
        supBeginTrans()
        ' Removes every mapping of the current integration type; the key is a Short, so the
        ' statement holds only a number.
        glbSQL = "DELETE FROM TipoIntegracaoTipoEmprego "
        glbSQL = glbSQL & " Where cdTipoIntegracao =" & LocCdTipoIntegracao
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
            supRollback()
        Else
            supLogAtualizacao(sbbButtonBar.Menu, "EXC TipoIntegracaoTipoEmprego-cdTipoIntegracao:" & LocCdTipoIntegracao)
            supCommitTrans()
        End If
        ' The form closes whether the delete was committed or rolled back.
        supFechaForm()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
EFT2:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' A result of 1 retries the failing statement with Resume, 2 clears the form, and any
        ' other value just leaves the sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If VB6ArrayMethods.UBound6(locTipo, 1) > 0 Then
            If Val(locTipo(1).campo1) = 0 Then
                supSMsgBox("Tabela Tipo Cargo/Emprego não Informada", vbExclamation + vbOKOnly)
                supVoltaCampo(trgTipo)
                Exit Sub
            End If
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub
        If glbPlataforma = 1 Then
            GoTo EFT0
        End If
EFT0:
        On Error GoTo EFT3
        supBeginTrans()
        ' Saving is a full replace: the old mappings are deleted and the grid's current ones
        ' inserted, committed together only if every statement succeeds.
        glbSQL = "DELETE FROM TipoIntegracaoTipoEmprego "
        glbSQL = glbSQL & " Where cdTipoIntegracao =" & LocCdTipoIntegracao
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
            supRollback()
        Else
            Dim locLinha As Short
            ' Rows whose campo3 is blank or zero give Val 0 and are skipped, so those cargos get
            ' no mapping; e.g. campo1 "12", campo3 "105" inserts (LocCdTipoIntegracao, 12, 105).
            For locLinha = 1 To VB6ArrayMethods.UBound6(locTipo, 1)
                If Val(locTipo(locLinha).campo3) > 0 Then
                    glbSQL = "INSERT INTO TipoIntegracaoTipoEmprego ("
                    glbSQL = glbSQL & "cdTipoIntegracao, "
                    glbSQL = glbSQL & "cdTipoCargoEmprego, "
                    glbSQL = glbSQL & "cdTipoIntegracaoCopia) VALUES ("
                    glbSQL = glbSQL & LocCdTipoIntegracao & ","
                    glbSQL = glbSQL & Val(locTipo(locLinha).campo1) & ", "
                    glbSQL = glbSQL & Val(locTipo(locLinha).campo3) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuteSQL, glbPlataforma) Then
                        supRollback()
                        ' Jumping to saida skips the log and the commit after the rollback.
                        GoTo saida
                    End If
                End If
            Next locLinha
            supLogAtualizacao(sbbButtonBar.Menu, "ALT TipoIntegracaoTipoEmprego-cdTipoIntegracao:" & LocCdTipoIntegracao)
            supCommitTrans()
        End If
saida:
        supFechaForm()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
EFT3:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' Uses the form-level locContador as loop variable; the database is left unchanged
            ' until Grava runs.
            For locContador = 1 To VB6ArrayMethods.UBound6(locTipo, 1)
                locTipo(locContador).campo3 = ""
            Next locContador
            trgTipo.Refresh(0)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            ' Resets the array to the index-0 placeholder so loaded rows start at 1.
            ReDim locTipo(0)
            LocCdTipoIntegracao = glbParametro
            ' The left join keeps every TipoCargo even without a mapping; a cargo mapped under
            ' several integration types yields one row each, so it can appear more than once in
            ' the grid.
            glbSQL = "SELECT TipoCargo.cdTipoCargo, TipoCargo.dsTipoCargo,cdTipoIntegracao,cdTipoIntegracaoCopia"
            glbSQL = glbSQL & "  FROM TipoCargo left JOIN "
            glbSQL = glbSQL & "  TipoIntegracaoTipoEmprego ON TipoCargo.cdTipoCargo = TipoIntegracaoTipoEmprego.cdTipoCargoEmprego "
            glbSQL = glbSQL & "  group by TipoCargo.cdTipoCargo, TipoCargo.dsTipoCargo, cdTipoIntegracao, cdTipoIntegracaoCopia"
            glbSQL = glbSQL & "  order by cdTipoIntegracao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRecordset, glbPlataforma) Then Exit Sub
            While glbSnapShot.EOF = False
                ReDim Preserve locTipo(VB6ArrayMethods.UBound6(locTipo, 1) + 1)
                locTipo(VB6ArrayMethods.UBound6(locTipo, 1)).campo1 = glbSnapShot("cdTipoCargo").Value
                locTipo(VB6ArrayMethods.UBound6(locTipo, 1)).campo2 = glbSnapShot("dsTipoCargo").Value
                ' Only the row that belongs to the current integration type carries a copy code; a
                ' cargo also mapped to another type, e.g. 7 while editing 5, shows an extra row
                ' with column 3 blank.
                If glbSnapShot("CdTipoIntegracao").Value = LocCdTipoIntegracao Then
                    locTipo(VB6ArrayMethods.UBound6(locTipo, 1)).campo3 = glbSnapShot("cdTipoIntegracaoCopia").Value
                End If
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()
            ' The row count equals the upper bound, matching the 1-based array.
            trgTipo.Rows = VB6ArrayMethods.UBound6(locTipo, 1)
            trgTipo.Refresh(0)
            ' Column 3 gets a button that opens the lookup handled in trgTipo_ButtonClick.
            trgTipo.ColumnButton(3) = True
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgTipo_CellChange() Handles trgTipo.CellChange
        Try
            supTGCellChange(trgTipo)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgTipo_ButtonClick() Handles trgTipo.ButtonClick
        Try
            ' Only column 3 has a lookup; any other column leaves before supConsultaTabela is
            ' called.
            Select Case trgTipo.ColumnIndex
                Case 3
                    glbTituloConsulta = "Tipo de Integracao"
                    glbNomeTabela = "TipoIntegracao"
                    glbCampo = "[cdTipoIntegracao][dsTipoIntegracao]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "cdTipoIntegracao"
                    ' Lists codes above 99 plus the current type itself, the same set CellValidate
                    ' accepts.
                    glbSQL = "Select * from TipoIntegracao "
                    glbSQL = glbSQL & " where cdTipoIntegracao > 99"
                    glbSQL = glbSQL & " or cdTipoIntegracao =" & LocCdTipoIntegracao
                    glbSQL = glbSQL & " order by dsTipoIntegracao"
                    ' Platform 1 passes the database name to the lookup; other platforms pass the
                    ' ODBC connect string, each clearing the other global.
                    If glbPlataforma = 1 Then
                        glbConnect = ""
                        glbNomeDatabase = glbDataBaseEmpresa.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If
                Case Else
                    Exit Sub
            End Select
            supConsultaTabela("", Nothing)
            ' A chosen item is written into the grid and focus moves on; glbItemSelect is reset so
            ' a later lookup does not reuse it.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgTipo)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row indexes locTipo directly, relying on Rows having been set to its upper bound.
    ''' </summary>
    Private Sub trgTipo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef value As String) Handles trgTipo.Fetch
        Try
            Select Case col
                Case 1
                    value = Trim(locTipo(Row).campo1)
                Case 2
                    value = locTipo(Row).campo2
                Case 3
                    value = Trim(locTipo(Row).campo3)
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgTipo_Enter() Handles trgTipo.Enter
        Try
            supTGGotFocus(trgTipo)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgTipo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgTipo.KeyDown
        Try
            ' All the listed return codes are accepted with no further action here.
            Select Case supTGKeyDown(trgTipo, KeyCode, Shift)
                Case 800
                Case 900
                Case 1000
                Case 1100
                Case Else
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub trgTipo_RowInsert(ByVal Row As Integer) Handles trgTipo.RowInsert

    End Sub

    Private Sub trgTipo_RowDelete(ByVal Row As Integer) Handles trgTipo.RowDelete

    End Sub

    Private Sub trgTipo_KeyPress(ByRef KeyAscii As Short) Handles trgTipo.KeyPress
        Try
            supTGKeyPress(trgTipo, KeyAscii)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgTipo_Leave() Handles trgTipo.Leave
    End Sub

    Private Sub trgTipo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgTipo.CellValidate
        Try
            If supValidaCampo(trgTipo) = False Then Exit Sub
            Select Case col
                Case 3
                    ' The looked-up description is kept in glbParametro; LocCdTipoIntegracao
                    ' already holds the form's key, so overwriting it is harmless here.
                    glbParametro = BuscaDescricao("TipoIntegracao", value, "cdTipoIntegracao", "dsTipoIntegracao", "")
                    ' A positive code other than the current type must exist and be at least 100;
                    ' e.g. editing type 5, entering 5 or an existing 120 passes, 50 is rejected,
                    ' and 0 or blank passes and means no copy on save.
                    If Val(value) > 0 AndAlso LocCdTipoIntegracao <> Val(value) AndAlso (glbParametro = "" Or Val(value) < 100) Then
                        supSMsgBox("Opção Inválida!", vbExclamation + vbOKOnly)
                        modRotinas.SendKeys("{HOME}", False)
                        ' Cancel keeps the user in the cell, so the rejected value never reaches
                        ' locTipo.
                        Cancel = True
                        Exit Sub
                    End If
                    ' Accepted codes are stored uppercased.
                    locTipo(Row).campo3 = UCase(value)
            End Select
            trgTipo.RefreshRow = 0
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
