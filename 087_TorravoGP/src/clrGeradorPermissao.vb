' Lets a user choose which report formats, the rows of the Gerador table, a selected user may
' access, and saves those grants to GeradorPermissaoUsuario. Picking a user through the lookup or
' typing the code and leaving the field loads every format into locArrayGerador, each marked "Sim"
' or "Não". The grid holds no data of its own and reads each cell from that array in the Fetch
' handler. Double-click, key presses and cell edits change only the array. Grava then rewrites the
' user's rows inside one transaction, and the whole form is cleared after saving or deleting.
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports VBLibrary

Public Class clrGeradorPermissao
  Inherits SUControlador

	''' <summary>
	''' Set in Form_Load and cleared on the first paint, so the form is reset only once, after it is
	''' on screen.
	''' </summary>
	Dim locPrimeiraVez As Short
	''' <summary>
	''' One-based list: slot 0 is never used, so grid row n reads element n. campo1 holds the format
	''' code, campo2 the text "code - description" and campo3 "Sim" or "Não".
	''' </summary>
	Dim locArrayGerador() As typQualquer
  ''' <summary>
  ''' Nonzero once the Leave handler has found the user; it makes Grava delete the user's existing
  ''' rows before inserting.
  ''' </summary>
  Dim locRegistroExiste As Short

	Public Sub mskcdUsuario_ButtonClick()
		Try
			VB6Methods.DoEvents6()
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			' Platform 1 passes the lookup a database name and any other value passes an ODBC
			' connect string; the unused one is blanked so the lookup sees only one source.
			If glbPlataforma = 1 Then
				glbConnect = ""
				glbNomeDatabase = glbDatabase.Name
			Else
				glbNomeDatabase = ""
				glbConnect = glbDataBaseODBC.Connect
			End If
			glbTituloConsulta = "Usuários"
			glbNomeTabela = "Usuario"
			glbCampo = "cdUsuario NmUsuario"
			glbRetorno = "CdUsuario"
			glbSQL = ""
			glbNomeColunas = "[Código] [Nome]"
			Call supConsultaTabela("", Nothing)
			Call supVoltaCampo(Me.mskcdUsuario)

			' An empty selection means the lookup was cancelled, so the field keeps its value.
			If glbItemSelect <> "" Then
        mskcdUsuario.Text = glbItemSelect
				' Reset so a later lookup cannot reuse this selection.
				glbItemSelect = VB6VariantMethods.Null6
				' Moves focus on, so leaving the field runs the same validation and loading as
				' typing a code by hand.
				modRotinas.SendKeys("{TAB}", False)
			End If

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch e As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  Public WithEvents mskcdUsuario As SUControls.ISUMask

  Public WithEvents tgrGerador As SUControls.ISUGrid

  Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
  Public Sub sbbButtonBar_Exclui()

    If supConfirmaExclusao() = False Then
      Exit Sub
    End If

    On Error GoTo LOCAL_ERR

    If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
      Exit Sub
    End If

    Call supBeginTrans()

    ' Removes every permission row of this user, whatever the format.
    glbSQL = "DELETE * from GeradorPermissaoUsuario"
    glbSQL = glbSQL & " Where cdUsuario = " & Val(mskcdUsuario.Text)

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADORECORDSET_UPDATE, glbPlataforma) Then
      Call supRollBack()
      GoTo SAIDA
    End If

    If supLogAtualizacao(sbbButtonBar.Menu, "EXC GeradorPermissaoUsuario" & "-cdUsuario:" & mskcdUsuario.Text) = False Then
      Call supRollBack()
      GoTo SAIDA
    End If

    Call supCommitTrans()

    Call supLimpaForm(Me.Form)

    Exit Sub

LOCAL_ERR:
		' When supVerificaErro returns 1, the failing statement is retried; 2 clears the form; any
		' other value leaves without clearing.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				GoTo SAIDA
			Case Else
				Exit Sub
		End Select

SAIDA:
		Call supLimpaForm(Me.Form)

	End Sub

	Public Sub sbbButtonBar_Grava()

		Dim i As Short

    On Error GoTo LOCAL_ERR

    If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
      Exit Sub
    End If

    Call supBeginTrans()

    ' Saving replaces the user's rows instead of merging: all are deleted first, then one row is
    ' inserted per "Sim" entry.
    If locRegistroExiste Then

      glbSQL = "DELETE * from GeradorPermissaoUsuario WHERE cdUsuario = " & Val(mskcdUsuario.Text)

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADORECORDSET_UPDATE, glbPlataforma) Then
        Call supRollBack()
        GoTo SAIDA
      End If

    End If

    ' For example, user 12 with entries for code 3 ("Sim") and code 7 ("Não") ends with only the
    ' row (12, 3).
    For i = 1 To VB6ArrayMethods.UBound6(locArrayGerador, 1)

      If locArrayGerador(i).campo3 = "Sim" Then

        glbSQL = "INSERT INTO GeradorPermissaoUsuario ("
        glbSQL = glbSQL & "cdUsuario, "
        glbSQL = glbSQL & "cdFormatacao) "
        glbSQL = glbSQL & " VALUES ("
        glbSQL = glbSQL & Val(mskcdUsuario.Text) & ", "
        glbSQL = glbSQL & locArrayGerador(i).campo1
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADORECORDSET_UPDATE, glbPlataforma) Then
          Call supRollBack()
          GoTo SAIDA
        End If

      End If

    Next i

    ' A non-empty list is logged as ALT when Exclui is enabled and as INC otherwise; an empty list
    ' inserts nothing, so it is logged as EXC.
    If VB6ArrayMethods.UBound6(locArrayGerador, 1) > 0 Then
      If supLogAtualizacao(sbbButtonBar.Menu, If(sbbButtonBar.Buttons("Exclui").Enabled, "ALT", "INC") & " GeradorPermissaoUsuario" & "-cdUsuario:" & mskcdUsuario.Text) = False Then
        Call supRollBack()
        GoTo SAIDA
      End If

      Call supCommitTrans()
    Else
      If supLogAtualizacao(sbbButtonBar.Menu, "EXC GeradorPermissaoUsuario" & "-cdUsuario:" & mskcdUsuario.Text) = False Then
        Call supRollBack()
      Else
        Call supCommitTrans()
      End If
    End If

' Success and rollback both arrive here, so the form is always reset after a save attempt.
SAIDA:
		Call supLimpaForm(Me.Form)

		Exit Sub

LOCAL_ERR:
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				Call supLimpaForm(Me.Form)
		End Select
	End Sub

	Public Sub sbbButtonBar_Limpa()
		Try
			Call mskcdUsuario.Clear()

			' Keeps only the unused slot 0, so UBound is 0 and the list is empty.
			ReDim locArrayGerador(0)

			Me.tgrGerador.Rows = 0

			Me.tgrGerador.Enabled = True

			Me.sbbButtonBar.Buttons("Grava").Enabled = False

			Me.sbbButtonBar.Buttons("Exclui").Enabled = False

			Me.mskcdUsuario.Enabled = True

			Call supVoltaCampo(Me.mskcdUsuario)

		Catch e As Exception

			Call supTrataErro(Err, Nothing)

		End Try
	End Sub
	Public Sub Form_Load()
		Try

			Call supCentralizaForm(Me.Form)

			Call supTornaLabelTransparente(Me.Form)

			locPrimeiraVez = True

			Call supAtribuiPermissaoBotoes(Me.Form)

		Catch e As Exception

			Call supTrataErro(Err, Nothing)

		End Try
	End Sub

	Public Sub Form_Paint()
		Try

			' Paint can fire many times; the flag limits the clear to the first one.
			If locPrimeiraVez = True Then

				locPrimeiraVez = False

				Call supLimpaForm(Me.Form)

			End If

		Catch e As Exception

			Call supTrataErro(Err, Nothing)

		End Try
	End Sub

	Private Function MoveRelatorio() As Short

		Dim rs As DAORecordset

		' Returns False only when the query cannot be opened. It needs mskcdUsuario to hold the
		' chosen user, because each format's permission is looked up for that code.
		MoveRelatorio = True

		ReDim locArrayGerador(0)

		' Formats with a code of 0 or less are left out, and the order by code fixes the row order
		' in the grid.
		glbSQL = "SELECT * from Gerador Where cdFormatacao > 0 Order By cdFormatacao"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADORECORDSET_OPEN_FORWARD, glbPlataforma, rs) Then
			MoveRelatorio = False
			Exit Function
		End If

    If rs.EOF = False Then

      ' Exclui is enabled only when at least one format exists, and then only as
      ' supPermiteExclusao allows.
      Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

    End If

    While rs.EOF = False

      ' Grows the array by one; each assignment below writes to that new last element.
      ReDim Preserve locArrayGerador(VB6ArrayMethods.UBound6(locArrayGerador, 1) + 1)

      locArrayGerador(VB6ArrayMethods.UBound6(locArrayGerador, 1)).campo1 = CStr(rs("cdFormatacao").Value)

      locArrayGerador(VB6ArrayMethods.UBound6(locArrayGerador, 1)).campo2 = rs("cdFormatacao").Value & " - " & rs("dsFormatacao").Value

      If BuscaPermissaoGerador(mskcdUsuario.Text, rs("cdFormatacao").Value) Then
        locArrayGerador(VB6ArrayMethods.UBound6(locArrayGerador, 1)).campo3 = "Sim"
      Else
        locArrayGerador(VB6ArrayMethods.UBound6(locArrayGerador, 1)).campo3 = "Não"
      End If

      Call rs.MoveNext()

    End While

    ' The row count equals the upper bound because slot 0 is unused; two formats give UBound 2 and
    ' two rows.
    Me.tgrGerador.Rows = VB6ArrayMethods.UBound6(locArrayGerador, 1)

    If Me.tgrGerador.Rows > 0 Then
      Me.tgrGerador.RowIndex = 1
    End If

    Call rs.Close()

  End Function

  Public Sub mskcdUsuario_Leave()

    Try

      If supValidaCampo(Me.mskcdUsuario) = False Then
        Exit Sub
      End If

      If supCampoPreenchido(Me.mskcdUsuario) = False Then
        Exit Sub
      End If

      Me.mskcdUsuario.Description = ProcuraUsuario(Me.mskcdUsuario.Text, 1)

      ' Cleared before the lookup result is checked, so an unknown user never leaves the flag set
      ' from an earlier user.
      locRegistroExiste = 0

      Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

      If Trim(mskcdUsuario.Description) <> "" Then
        locRegistroExiste = True
      Else
        Call supSMsgBox("Usuário não cadastrado.", 48)
        mskcdUsuario.Description = ""
        Call supVoltaCampo(Me.mskcdUsuario)
        Exit Sub
      End If

      ' Locks the user code while its permissions are edited; clearing the form unlocks it again.
      mskcdUsuario.Enabled = False

      If Not MoveRelatorio() Then
        Call supLimpaForm(Me.Form)
      End If

    Catch e As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  Public Sub tgrGerador_CellChange()

    Try
      Call supTGCellChange(tgrGerador)

    Catch e As Exception
      Call supTrataErro(Err, Nothing)

    End Try

  End Sub


  Public Sub tgrGerador_DblClick()

    Try

      ' RowIndex 0 means no data row is current.
      If tgrGerador.RowIndex = 0 Then
        Exit Sub
      End If

      If locArrayGerador(tgrGerador.RowIndex).campo3 = "Sim" Then
        locArrayGerador(tgrGerador.RowIndex).campo3 = "Não"
      Else
        locArrayGerador(tgrGerador.RowIndex).campo3 = "Sim"
      End If

      Me.tgrGerador.Refresh(0)

    Catch e As Exception

      Call supTrataErro(Err, Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Virtual grid callback: column 1 shows the code and description, column 2 the "Sim" or "Não"
  ''' mark, both read from the array at the same index.
  ''' </summary>
  Public Sub tgrGerador_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrGerador.Fetch

    Try

      Select Case Col

        Case 1

          Value = locArrayGerador(Row).campo2

        Case 2

          Value = locArrayGerador(Row).campo3

      End Select

    Catch e As Exception

      Call supTrataErro(Err, Nothing)

    End Try

  End Sub


  Public Sub tgrGerador_Enter()

    Try

      Call supTGGotFocus(tgrGerador)

    Catch e As Exception

      Call supTrataErro(Err, Nothing)

    End Try

  End Sub

  Public Sub tgrGerador_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

    Try
      ' With no rows there is no current entry to change.
      If tgrGerador.Rows = 0 Then
        Exit Sub
      End If

      Select Case KeyCode

        ' One key code sets the current entry to "Não" and the other to "Sim"; only that row is
        ' redrawn.
        Case &H6E
          locArrayGerador(tgrGerador.RowIndex).campo3 = "Não"
          tgrGerador.Refresh(tgrGerador.RowIndex)

        Case &H73
          locArrayGerador(tgrGerador.RowIndex).campo3 = "Sim"
          tgrGerador.Refresh(tgrGerador.RowIndex)

      End Select

    Catch e As Exception

      Call supTrataErro(Err, Nothing)

    End Try

  End Sub

  Public Sub tgrGerador_Leave()

    Try
      Call supValidaCampo(Me.tgrGerador)

    Catch e As Exception

      Call supTrataErro(Err, Nothing)

    End Try

  End Sub

  Public Sub tgrGerador_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrGerador.CellValidate

    Try
      If supValidaCampo(Me.tgrGerador) = False Then
        Exit Sub
      End If

      Select Case Col
          Case 2
              ' Any value starting other than "S" or "s", an empty value included, becomes "Não",
              ' and the result is also written to the array that Grava reads.
              If UCase(Value) = "S" Then
                  Value = "Sim"
              Else
                  Value = "Não"
              End If
              locArrayGerador(Row).campo3 = Value
      End Select

    Catch e As Exception

      Call supTrataErro(Err, Nothing)

    End Try

  End Sub
    Public Sub New(ParForm As ISUForm)
        MyBase.New(ParForm)
    End Sub

End Class
