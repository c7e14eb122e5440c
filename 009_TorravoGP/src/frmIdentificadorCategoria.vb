' Maintains the SisprevIdentificadorCategoria table, whose rows pair a numeric code with a
' description. It does this through a form with lookup, first/previous/next/last navigation, save,
' delete, print and clear. Every query goes through the shared glbSQL string and
' supCreateRecordset, and handlers read results from glbSnapShot unless they pass their own
' recordset. Leaving the code field runs Leitura, which locks the code and sets glfInclui.
' glfInclui then decides whether Grava inserts or updates. Limpa and Form_Load unlock the code
' field and propose the next free code, so a new cycle always starts from a cleared form.
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Friend Class frmIdentificadorCategoria

  ''' <summary>
  ''' Insert-or-update mode flag holding VB boolean values in a Short: True (-1) means the loaded
  ''' code has no row yet, and False (0) means a row exists. It starts at 0, so Grava updates unless
  ''' Leitura has found no row.
  ''' </summary>
  Private glfInclui As Short
  ''' <summary>
  ''' Opens the generic lookup grid. supConsultaTabela takes its whole setup from the global
  ''' variables assigned below, so they must all be set before the call.
  ''' </summary>
  Private Sub mskcdIdentCategoria_ButtonClick() Handles mskcdIdentCategoria.ButtonClick
    Try
      ' Platform 1 identifies the database by name with an empty connect string. Any other value
      ' uses the ODBC connect string with an empty name.
      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
      End If

      glbTituloConsulta = "Identificador de Categoria"
      glbNomeTabela = "SisprevIdentificadorCategoria"
      ' Bracketed field names pair up by position with the bracketed headers and the
      ' comma-separated widths: the code gets width 7 and the description width 30.
      glbCampo = "[cdIdentificadorCategoria] [dsIdentificadorCategoria]"
      glbNomeColunas = "[Código] [Descrição]"
      glbTamanhoColunas = "7, 30 "
      glbRetorno = "cdIdentificadorCategoria"
      glbSQL = "SELECT * FROM SisprevIdentificadorCategoria ORDER BY cdIdentificadorCategoria "
      supConsultaTabela("", Nothing)
      ' An empty glbItemSelect means the user closed the lookup without choosing, so focus just
      ' returns to the code field.
      If glbItemSelect <> "" Then
        Me.mskcdIdentCategoria.Text = CType(glbItemSelect, String)
      Else
        supVoltaCampo(Me.mskcdIdentCategoria)
      End If
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Steps to the record whose code is the nearest one below the current code.
  ''' </summary>
  Private Sub cmdEstCivilAnterior_Click() Handles cmdEstCivilAnterior.Click
    Try
      cmdEstCivilAnterior.Enabled = False
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
      ' The first query only tests whether the table has any rows, so an empty table shows a
      ' message instead of silently doing nothing.
      glbSQL = "SELECT TOP 1 * FROM SisprevIdentificadorCategoria"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_OPENTYPE_STATIC, glbPlataforma) Then
        cmdEstCivilAnterior.Enabled = True
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If
      If glbSnapShot.EOF Then
        glbSnapShot.Close()
        supSMsgBox("Tabela vazia", vbExclamation + vbOKOnly)
        ' Focus returns to the code field while it is still editable. Once a record is loaded and
        ' the code is locked, focus goes to the description instead.
        If mskcdIdentCategoria.Enabled Then
          supVoltaCampo(mskcdIdentCategoria)
        Else
          supVoltaCampo(txtdsIdentCateg)
        End If
        cmdEstCivilAnterior.Enabled = True
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If
      glbSnapShot.Close()
      glbSQL = "SELECT * FROM SisprevIdentificadorCategoria"
      glbSQL = glbSQL & " WHERE"
      ' Val turns the masked text into a number, so an empty code compares as 0.
      glbSQL = glbSQL & " cdIdentificadorCategoria < " & Val(mskcdIdentCategoria.Text)
      glbSQL = glbSQL & " ORDER BY "
      ' Sorting descending makes the first row the closest lower code. For example, with codes 2,
      ' 4 and 7 and a current code of 5, the rows come back as 4 then 2, and MoveFirst picks 4.
      glbSQL = glbSQL & " cdIdentificadorCategoria Desc"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_OPENTYPE_STATIC, glbPlataforma) Then
        cmdEstCivilAnterior.Enabled = True
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If
      ' No lower code means the current record is already the first, so the form is left
      ' unchanged.
      If glbSnapShot.EOF Then
        glbSnapShot.Close()
        If mskcdIdentCategoria.Enabled Then
          supVoltaCampo(mskcdIdentCategoria)
        Else
          supVoltaCampo(txtdsIdentCateg)
        End If
        cmdEstCivilAnterior.Enabled = True
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If
      glbSnapShot.MoveFirst()
      ' A row was read from the table, so later saves must update rather than insert.
      glfInclui = 0
      Me.mskcdIdentCategoria.Text = glbSnapShot("cdIdentificadorCategoria").Value
      Me.txtdsIdentCateg.Text = glbSnapShot("dsIdentificadorCategoria").Value
      glbSnapShot.Close()
      ' Delete and save are enabled only as far as the user's permissions allow, and the code is
      ' locked so the loaded key cannot be edited.
      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
      sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
      sbbButtonBar.ButtonEnabled("Limpa") = True
      mskcdIdentCategoria.Enabled = False
      cmdEstCivilAnterior.Enabled = True
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
      supVoltaCampo(txtdsIdentCateg)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  Private Sub cmdEstCivilAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdEstCivilAnterior.MouseDown
  End Sub
  ''' <summary>
  ''' Deletes the row for the current code inside a transaction. An empty description is treated as
  ''' nothing loaded, and focus goes back to that field.
  ''' </summary>
  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Try
      If Trim(txtdsIdentCateg.Text) = "" Then
        supVoltaCampo(txtdsIdentCateg)
        Exit Sub
      End If
      If supConfirmaExclusao() Then
        ' Authorization is checked after the confirmation prompt, against the menu and the name of
        ' the button that raised the event.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
        supBeginTrans()
        glbSQL = "DELETE FROM SisprevIdentificadorCategoria WHERE cdIdentificadorCategoria = " & Val(Me.mskcdIdentCategoria.Text)
        ' supCreateRecordset runs the DELETE using the dynaset open type and the work recordset. A
        ' False return rolls back the whole transaction.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_OPENTYPE_DYNASET, glbPlataforma, snpWork) Then
          supRollback()
        Else
          ' The audit log entry and DeletaFiltroResultadoCod run inside the same transaction as
          ' the DELETE, before the commit.
          supLogAtualizacao(sbbButtonBar.Menu, "EXC SisprevIdentificadorCategoria-cdIdentificadorCategoria:" & Me.mskcdIdentCategoria.Text)
          DeletaFiltroResultadoCod(0, 0, 3)
          supCommitTrans()
        End If
        ' The form is cleared whether the delete committed or rolled back.
        supLimpaForm(Me)
      Else
        supVoltaCampo(txtdsIdentCateg)
      End If
    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Try
  End Sub
  ''' <summary>
  ''' Inserts or updates the current code and description inside a transaction, choosing between
  ''' them with the form-level glfInclui.
  ''' </summary>
  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Try
      If Not supCampoPreenchido(txtdsIdentCateg) Then Exit Sub
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
      If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
      supBeginTrans()

      ' This local hides the field of the same name. The Me.glfInclui test reads the form's mode,
      ' while the local only chooses the log prefix.
      Dim glfInclui As Short

      ' True (-1) comes from Leitura finding no row for the code, which leads to an INSERT.
      If Me.glfInclui = True Then
        glfInclui = False
        glbSQL = "INSERT INTO SisprevIdentificadorCategoria (cdIdentificadorCategoria,dsIdentificadorCategoria)"
        ' Single quotes in the description are doubled so the text stays one SQL string literal.
        ' For example, O'Neil becomes O''Neil.
        glbSQL = glbSQL & " VALUES(" & Val(Me.mskcdIdentCategoria.Text) & ",'" & Replace(Me.txtdsIdentCateg.Text, "'", "''") & "')"
      Else
        glfInclui = True
        glbSQL = "UPDATE SisprevIdentificadorCategoria SET dsIdentificadorCategoria = '" & Replace(Me.txtdsIdentCateg.Text, "'", "''") & "' "
        glbSQL = glbSQL & "WHERE cdIdentificadorCategoria = " & Val(Me.mskcdIdentCategoria.Text)
      End If

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_OPENTYPE_DYNASET, glbPlataforma, snpWork) Then
        supRollback()
      Else
        ' An insert leaves the local at 0, giving "INC". An update leaves it at True (-1), giving
        ' "ALT".
        supLogAtualizacao(sbbButtonBar.Menu, IIf(glfInclui = 0, "INC", "ALT") & " SisprevIdentificadorCategoria-cdIdentificadorCategoria:" & Me.mskcdIdentCategoria.Text)
        supCommitTrans()
      End If

      ' The form is cleared after both outcomes, so a rolled-back save discards what was typed.
      supLimpaForm(Me)
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Try
  End Sub
  ''' <summary>
  ''' Prints one report line per row in code order. It uses its own recordset so the shared
  ''' glbSnapShot is left untouched.
  ''' </summary>
  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    Dim rsSisprevIdentificadorCategoria As DAORecordset
    Try
      supLimpaForm(Me)
      glbSQL = "SELECT * FROM SisprevIdentificadorCategoria ORDER BY cdIdentificadorCategoria"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_OPENTYPE_STATIC, glbPlataforma, rsSisprevIdentificadorCategoria) Then Exit Sub
      If rsSisprevIdentificadorCategoria.EOF Then
        supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
      Else
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        Do While Not rsSisprevIdentificadorCategoria.EOF
          ' glbRelatorioCancelado is checked before every row so the report can be stopped partway
          ' through. Report finalization still runs after the loop.
          If glbRelatorioCancelado Then Exit Do
          glbColunas(1).dsTexto = rsSisprevIdentificadorCategoria("cdIdentificadorCategoria").Value
          ' Column 2 is always a single space between the code and the description.
          glbColunas(2).dsTexto = " "
          glbColunas(3).dsTexto = rsSisprevIdentificadorCategoria("dsIdentificadorCategoria").Value
          supMontaImprimeLinhaDetalhe()
          rsSisprevIdentificadorCategoria.MoveNext()
        Loop
        supFinalizaRelatorio(Nothing)
      End If
      rsSisprevIdentificadorCategoria.Close()
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
      supVoltaCampo(Me.mskcdIdentCategoria)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Resets the form for a new entry. Delete and save stay disabled until Leitura runs for a code.
  ''' </summary>
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Try
      sbbButtonBar.ButtonEnabled("Exclui") = False
      sbbButtonBar.ButtonEnabled("Grava") = False
      Limpa_form()
      ' fugBuscaProximoCodigo proposes the next code for the table's key column, and CInt turns
      ' its result into a whole number before it is shown.
      Me.mskcdIdentCategoria.Text = CInt(fugBuscaProximoCodigo(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, "SisprevIdentificadorCategoria", "cdIdentificadorCategoria", ""))
      supVoltaCampo(Me.mskcdIdentCategoria)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Loads the row with the lowest code. TOP 1 combined with an ascending ORDER BY returns only
  ''' that row.
  ''' </summary>
  Private Sub cmdPrimeiroEstCivil_Click() Handles cmdPrimeiroEstCivil.Click
    Try
      cmdPrimeiroEstCivil.Enabled = False
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
      glbSQL = "SELECT TOP 1 * FROM SisprevIdentificadorCategoria ORDER BY cdIdentificadorCategoria"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_OPENTYPE_STATIC, glbPlataforma) Then Exit Sub
      ' Emptiness is judged by RecordCount here, whereas the previous-record handler tests EOF.
      If glbSnapShot.RecordCount = 0 Then
        glbSnapShot.Close()
        supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
        supVoltaCampo(mskcdIdentCategoria)
        cmdPrimeiroEstCivil.Enabled = True
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If
      ' Like the other navigation handlers, this switches the form to update mode and locks the
      ' code after filling both fields.
      glfInclui = False
      Me.mskcdIdentCategoria.Text = glbSnapShot("cdIdentificadorCategoria").Value
      Me.txtdsIdentCateg.Text = glbSnapShot("dsIdentificadorCategoria").Value
      glbSnapShot.Close()
      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
      sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
      sbbButtonBar.ButtonEnabled("Limpa") = True
      mskcdIdentCategoria.Enabled = False
      supVoltaCampo(txtdsIdentCateg)
      cmdPrimeiroEstCivil.Enabled = True
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  Private Sub cmdPrimeiroEstCivil_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiroEstCivil.MouseDown
  End Sub
  ''' <summary>
  ''' Steps to the record whose code is the nearest one above the current code. It mirrors the
  ''' previous-record handler, but uses TOP 1 with an ascending sort instead of MoveFirst.
  ''' </summary>
  Private Sub cmdProximoEstCivil_Click() Handles cmdProximoEstCivil.Click
    Try
      cmdProximoEstCivil.Enabled = False
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
      glbSQL = "SELECT TOP 1 * FROM SisprevIdentificadorCategoria"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_OPENTYPE_STATIC, glbPlataforma) Then
        cmdProximoEstCivil.Enabled = True
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If
      If glbSnapShot.RecordCount = 0 Then
        glbSnapShot.Close()
        supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
        If mskcdIdentCategoria.Enabled Then
          supVoltaCampo(mskcdIdentCategoria)
        Else
          supVoltaCampo(txtdsIdentCateg)
        End If
        cmdProximoEstCivil.Enabled = True
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If
      glbSnapShot.Close()
      glbSQL = "SELECT TOP 1 * FROM SisprevIdentificadorCategoria WHERE "
      ' For example, with codes 2, 4 and 7 and a current code of 5, the query returns only 7.
      glbSQL = glbSQL & "cdIdentificadorCategoria > " & Val(mskcdIdentCategoria.Text)
      glbSQL = glbSQL & " ORDER BY cdIdentificadorCategoria"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_OPENTYPE_STATIC, glbPlataforma) Then
        cmdProximoEstCivil.Enabled = True
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If
      ' No higher code means the current record is the last one, so nothing changes.
      If glbSnapShot.RecordCount = 0 Then
        glbSnapShot.Close()
        If mskcdIdentCategoria.Enabled Then
          supVoltaCampo(mskcdIdentCategoria)
        Else
          supVoltaCampo(txtdsIdentCateg)
        End If
        cmdProximoEstCivil.Enabled = True
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If
      glfInclui = False
      Me.mskcdIdentCategoria.Text = glbSnapShot("cdIdentificadorCategoria").Value
      Me.txtdsIdentCateg.Text = glbSnapShot("dsIdentificadorCategoria").Value
      glbSnapShot.Close()
      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
      sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
      sbbButtonBar.ButtonEnabled("Limpa") = True
      mskcdIdentCategoria.Enabled = False
      supVoltaCampo(txtdsIdentCateg)
      cmdProximoEstCivil.Enabled = True
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  Private Sub cmdProximoEstCivil_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximoEstCivil.MouseDown
  End Sub
  ''' <summary>
  ''' Loads the row with the highest code by sorting descending and taking one row.
  ''' </summary>
  Private Sub cmdUltimoEstCivil_Click() Handles cmdUltimoEstCivil.Click
    Try
      cmdUltimoEstCivil.Enabled = False
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
      glbSQL = "SELECT TOP 1 * FROM SisprevIdentificadorCategoria ORDER BY cdIdentificadorCategoria DESC"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_OPENTYPE_STATIC, glbPlataforma) Then Exit Sub
      If glbSnapShot.RecordCount = 0 Then
        glbSnapShot.Close()
        supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
        supVoltaCampo(Me.mskcdIdentCategoria)
        cmdUltimoEstCivil.Enabled = True
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If
      glfInclui = False
      Me.mskcdIdentCategoria.Text = glbSnapShot("cdIdentificadorCategoria").Value
      Me.txtdsIdentCateg.Text = glbSnapShot("dsIdentificadorCategoria").Value
      glbSnapShot.Close()
      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
      sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
      sbbButtonBar.ButtonEnabled("Limpa") = True
      mskcdIdentCategoria.Enabled = False
      supVoltaCampo(txtdsIdentCateg)
      cmdUltimoEstCivil.Enabled = True
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Starts the form clear and unlocked, with the next free code already filled in, before the
  ''' standard form properties are applied.
  ''' </summary>
  Private Sub Form_Load()
    Try
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
      Limpa_form()
      Me.mskcdIdentCategoria.Text = CInt(fugBuscaProximoCodigo(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, "SisprevIdentificadorCategoria", "cdIdentificadorCategoria", ""))
      Call ajustaPropriedadesPadrao(Me)
      VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  Private Sub Form_Unload(ByRef Cancel As Short)
  End Sub
  ''' <summary>
  ''' Reads the row for the typed code. A hit fills the description and sets update mode. A miss
  ''' clears the description and sets insert mode, so the same code is used when the row is saved.
  ''' </summary>
  Private Sub Leitura()
    glbSQL = "Select * from SisprevIdentificadorCategoria where cdIdentificadorCategoria = " & Val(mskcdIdentCategoria.Text)
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_OPENTYPE_STATIC, glbPlataforma) Then Exit Sub
    If Not glbSnapShot.EOF Then
      glfInclui = False
      Me.txtdsIdentCateg.Text = glbSnapShot("dsIdentificadorCategoria").Value
      ' Delete is enabled only when a row exists. Save is enabled after the branch in both cases.
      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
    Else
      glfInclui = True
      Me.txtdsIdentCateg.Text = ""
    End If
    glbSnapShot.Close()
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
    ' The code is locked after every lookup, so the key cannot change between reading a row and
    ' saving or deleting it.
    Me.mskcdIdentCategoria.Enabled = False
  End Sub
  ''' <summary>
  ''' Clears both fields and re-enables the code field, which Leitura and the navigation handlers
  ''' lock.
  ''' </summary>
  Private Sub Limpa_form()
    Try
      Me.mskcdIdentCategoria.Text = ""
      Me.txtdsIdentCateg.Text = ""
      Me.mskcdIdentCategoria.Enabled = True
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  Private Sub mskcdIdentCategoria_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdIdentCategoria.KeyDown
  Try
    Select Case KeyCode
      Case vbKeyUp
      Case vbKeyDown
    End Select
  Catch ex As Exception
  supTrataErro(Err, Nothing)
  End Try
  End Sub
  ''' <summary>
  ''' Looks up the typed code when focus leaves the code field.
  ''' </summary>
  Private Sub mskcdIdentCategoria_Leave() Handles mskcdIdentCategoria.Leave
    Try
      ' Moving focus to a navigation button or the button bar skips the lookup, so those controls
      ' act without Leitura first locking the code or changing the mode.
      If Me.ActiveControl6 Is Me.cmdPrimeiroEstCivil Then Exit Sub
      If Me.ActiveControl6 Is Me.cmdEstCivilAnterior Then Exit Sub
      If Me.ActiveControl6 Is Me.cmdProximoEstCivil Then Exit Sub
      If Me.ActiveControl6 Is Me.cmdUltimoEstCivil Then Exit Sub
      If Me.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub
      ' The code must pass field validation and be non-empty before Leitura runs.
      If Not supValidaCampo(mskcdIdentCategoria) Then Exit Sub
      If Not supCampoPreenchido(mskcdIdentCategoria) Then Exit Sub
      Call Trim(Me.txtdsIdentCateg.Text)
      Leitura()
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  Private Sub txtdsIdentCateg_Leave() Handles txtdsIdentCateg.Leave
    Try
      ' The description is normalized with Converte_Texto and trimmed before validation, so the
      ' checks see the same text that Grava will store.
      Me.txtdsIdentCateg.Text = Trim(Converte_Texto(Me.txtdsIdentCateg.Text))
      If Not supValidaCampo(Me.txtdsIdentCateg) Then Exit Sub
      If Not supCampoPreenchido(Me.txtdsIdentCateg) Then Exit Sub
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

End Class
