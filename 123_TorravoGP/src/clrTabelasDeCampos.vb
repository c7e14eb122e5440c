' Maintains the list of allowed values (code and description) for one bulletin field of one
' registration type, stored in table Var_TabelaDeCampo. The user picks a registration type, whose
' Leave handler checks it and locks it, then a field number, whose Leave handler checks the field
' and loads its existing rows into the in-memory array locTabelaCampo. The grid shows and edits
' that array through its Fetch and CellValidate events. Grava replaces the stored rows with the
' array's non-empty entries in one transaction, and Exclui deletes them. locGravacao tells the
' next sbbButtonBar_Limpa whether to keep the chosen registration type.
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls

Public Class clrTabelasDeCampos
   Inherits SUControlador

   Private locPrimeiraVez As Boolean
   Private locnmCadastro As String = ""
   Private locnmCampo As String = ""
   ''' <summary>
   ''' Rows are 1-based and index 0 is never used, so UBound6 equals the grid's row count; for
   ''' example, three loaded values give UBound 3 and Rows = 3.
   ''' </summary>
   Private locTabelaCampo() As typTabelaCampo
   ''' <summary>
   ''' Loop counter shared by several methods; no loop here calls another method that also uses it.
   ''' </summary>
   Private locIndice As Short
   Private locMsg As String = ""
   ''' <summary>
   ''' Grava sets it to -1 so the next Limpa keeps the registration type and returns focus to the
   ''' field number; Limpa resets it to 0.
   ''' </summary>
   Private locGravacao As Short 'Indica se || campos || Tipo Cadastro
   '  entraram em "modo" gravacao, -1 em gravacao, 0 Limpa

   Public WithEvents msknrCampoBoletim As ISUMask
   Public WithEvents mskcdTipoCadastro As ISUMask
   Public WithEvents sbbButtonBar As ISUButtonBar
   Public WithEvents lbldsCampo As ISULabel
   Public WithEvents tgrCampoDeBoletim As ISUGrid
   Public WithEvents lbldsCadastro As ISULabel

   'Cód. do Campo
   Public Sub msknrCampoBoletim_ButtonClick()
      Try
         ' The lookup is filtered by the registration type already entered, so the field search
         ' only lists fields of that type.
         ConsultaCampoBoletim1(mskcdTipoCadastro.Text)
         supVoltaCampo(msknrCampoBoletim)

         ' glbItemSelect is set only when the user picks an item; resetting it to Null6 keeps a
         ' stale pick from reaching the next lookup.
         If glbItemSelect <> "" Then
            msknrCampoBoletim.Text = glbItemSelect
            glbItemSelect = Null6
            ' TAB moves focus away, so msknrCampoBoletim_Leave runs its checks and loads the grid
            ' for the picked value.
            SendKeys("{TAB}", False)
         End If

      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Sub

   'Cód. Cadastro
   Public Sub mskcdtipocadastro_ButtonClick()
      Try
         ConsultaTipoCadastroUsuario()
         supVoltaCampo(mskcdTipoCadastro)

         If glbItemSelect <> "" Then
            mskcdTipoCadastro.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
         End If

      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Sub

   Public Sub sbbButtonBar_Exclui()
      ' This first handler covers only supConfirmaExclusao; after confirmation the second handler
      ' takes over with retry logic.
      On Error GoTo Erro_sbbButtonBar_Exclui

      If supConfirmaExclusao() Then
         On Error GoTo Erro_sbbButtonBar_Exclui2
         If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
         End If
         ' The delete and its log entry share one transaction, so a failed log entry rolls back
         ' the delete.
         supBeginTrans()

         'Exclui (antes de inserir, usando mesma estrutura para Grava e Exclui)
         glbSQL = "DELETE from Var_TabelaDeCampo where cdTipoCadastro = "
         glbSQL = glbSQL & mskcdTipoCadastro.Text
         glbSQL = glbSQL & " and nrCampoBoletim = " & msknrCampoBoletim.Text
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXECSQLDIRECT, glbPlataforma) Then
            supRollback()
            supLimpaForm(Me.Form)
            Exit Sub
         Else
            If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC TABELADECAMPO-" + _
                  "cdTipoCadastro:" & mskcdTipoCadastro.Text & "; " & _
                  "nrCampoBoletim:" & msknrCampoBoletim.Text) Then
               supRollback()
            Else
               supCommitTrans()
            End If
            supLimpaForm(Me.Form)
         End If
         Exit Sub
         Erro_sbbButtonBar_Exclui2:
         ' supVerificaErro result 1 retries the failing statement with Resume; 2 falls through to
         ' clear the form; any other value leaves the form as it is.
         Select Case supVerificaErro(Err)
         Case 1
            Resume
         Case 2
         Case Else
            Exit Sub
         End Select
         supLimpaForm(Me.Form)
      End If


      Exit Sub

      Erro_sbbButtonBar_Exclui:
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      Exit Sub

   End Sub

   Public Sub sbbButtonBar_Grava()
		On Error GoTo Erro_sbbButtonBar_Grava

		' The delete-then-insert below runs as one transaction, so either all rows are replaced or
		' none are.
		On Error GoTo Erro_sbbButtonBar_Grava2
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
			Exit Sub
		End If
		supBeginTrans()

		'Exclui (antes de inserir, usando mesma estrutura para Grava e Exclui)
		glbSQL = "DELETE from Var_TabelaDeCampo where cdTipoCadastro = "
		glbSQL = glbSQL & mskcdTipoCadastro.Text
		glbSQL = glbSQL & " and nrCampoBoletim = " & msknrCampoBoletim.Text
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXECSQLDIRECT, glbPlataforma) Then
			supRollback()
			supLimpaForm(Me.Form)
			Exit Sub
		End If

		' Blank entries, such as the empty row added by IncluiNovaLinha, are skipped.
		For locIndice = 1 To UBound6(locTabelaCampo, 1)
			'So grava valores preenchidos
			If locTabelaCampo(locIndice).cdTabelaCampo <> "" Then
				'Insere no banco de dados os dados da tela
				glbSQL = "INSERT INTO Var_TabelaDeCampo ("
				glbSQL = glbSQL & "cdTipoCadastro, "
				glbSQL = glbSQL & "nrCampoBoletim, "
				glbSQL = glbSQL & "cdTabelaCampo, "
				glbSQL = glbSQL & "dsTabelaCampo) "
				glbSQL = glbSQL & "VALUES ("
				glbSQL = glbSQL & mskcdTipoCadastro.Text
				glbSQL = glbSQL & ", " & msknrCampoBoletim.Text
				' Text values are enclosed in double quotes, and supDuplicaAspas doubles any
				' quotes inside them.
				glbSQL = glbSQL & ", """ & supDuplicaAspas(locTabelaCampo(locIndice).cdTabelaCampo) & """"
				' An empty description is stored as a single space instead of an empty string.
				glbSQL = glbSQL & ", """ & If(locTabelaCampo(locIndice).dsTabelaCampo = "", " ", supDuplicaAspas(locTabelaCampo(locIndice).dsTabelaCampo)) & """"
				glbSQL = glbSQL & ")"

				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXECSQLDIRECT, glbPlataforma) Then
					supRollback()
					supLimpaForm(Me.Form)
					Exit Sub
				End If
			End If
		Next

		' When the array has no rows, the key's rows were only deleted, so the log entry is EXC.
		' Otherwise it is ALT if the Exclui button is enabled, which happens only when rows
		' already existed on load, and INC if not.
		If UBound6(locTabelaCampo, 1) > 0 Then
			If Not supLogAtualizacao(sbbButtonBar.Menu, If(sbbButtonBar.Buttons("Exclui").Enabled, "ALT", "INC") & " " & _
							"VAR_TABELADECAMPO-cdTipoCadastro:" & mskcdTipoCadastro.Text & "; " & _
							"nrCampoBoletim:" & msknrCampoBoletim.Text) Then
				supRollback()
			Else
				supCommitTrans()
			End If
		Else
			If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC " & _
					"VAR_TABELADECAMPO-cdTipoCadastro:" & mskcdTipoCadastro.Text & "; " & _
					"nrCampoBoletim:" & msknrCampoBoletim.Text) Then
				supRollback()
			Else
				supCommitTrans()
			End If
		End If
		' Set before clearing so the registration type stays filled for entering the next field
		' number.
		locGravacao = -1
		supLimpaForm(Me.Form)
		Exit Sub

		Erro_sbbButtonBar_Grava2:
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				supLimpaForm(Me.Form)
			Case Else
				Exit Sub
		End Select


		Exit Sub

		Erro_sbbButtonBar_Grava:
		supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		Exit Sub

	End Sub

   ''' <summary>
   ''' Clears the field number and the grid. It also clears the registration type unless a save has
   ''' just set locGravacao to -1.
   ''' </summary>
   Public Sub sbbButtonBar_Limpa()
      Try
         'Limpa área de Dados
         lbldsCampo.Caption = ""
         msknrCampoBoletim.Clear()
         locIndice = 0
         ' ReDim to 0 leaves only the unused slot 0, so the grid shows zero rows and the next load
         ' appends from index 1.
         ReDim locTabelaCampo(0)
         tgrCampoDeBoletim.Rows = UBound6(locTabelaCampo, 1)
         tgrCampoDeBoletim.Refresh(0)

         ' Both buttons stay off until msknrCampoBoletim_Leave loads a valid field.
         sbbButtonBar.Buttons("Grava").Enabled = False
         sbbButtonBar.Buttons("Exclui").Enabled = False
         msknrCampoBoletim.Enabled = True

         If locGravacao = 0 Then
            lbldsCadastro.Caption = ""
            mskcdTipoCadastro.Clear()
            mskcdTipoCadastro.Enabled = True
            supVoltaCampo(mskcdTipoCadastro)
         Else
            supVoltaCampo(msknrCampoBoletim)
         End If
         locGravacao = 0

      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Sub

   ''' <summary>
   ''' Removes the grid's current row by moving every later entry up one place and shrinking the
   ''' array. For example, with UBound 3 and RowIndex 2, entry 3 moves to 2 and the array shrinks to
   ''' UBound 2.
   ''' </summary>
   Private Sub excluilinha()

      locTabelaCampo(tgrCampoDeBoletim.RowIndex).cdTabelaCampo = ""
      locTabelaCampo(tgrCampoDeBoletim.RowIndex).dsTabelaCampo = ""
      For locIndice = tgrCampoDeBoletim.RowIndex To UBound6(locTabelaCampo, 1) - 1
         locTabelaCampo(locIndice) = locTabelaCampo(locIndice + 1)
      Next
      ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) - 1)
      tgrCampoDeBoletim.Rows = UBound6(locTabelaCampo, 1)

      ' Every remaining row is refreshed, because after the shift each one shows a different
      ' entry.
      For locIndice = 1 To tgrCampoDeBoletim.Rows
         tgrCampoDeBoletim.Refresh(locIndice)
      Next

      ' If the last row was removed, a blank row is added so the grid always has a row to type
      ' into.
      If UBound6(locTabelaCampo, 1) = 0 Then
         IncluiNovaLinha()
      Else
         tgrCampoDeBoletim.Rows = UBound6(locTabelaCampo, 1)
         tgrCampoDeBoletim.Refresh(0)
      End If

      ' The cursor goes to the code column of the last row.
      tgrCampoDeBoletim.RowIndex = tgrCampoDeBoletim.Rows
      tgrCampoDeBoletim.ColumnIndex = 1
   End Sub

   Public Sub Form_Load()
      Try
         supTornaLabelTransparente(Me.Form)
         ajustaPropriedadesPadrao(Me.Form)
         locPrimeiraVez = True
         locGravacao = 0
      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Sub

   ''' <summary>
   ''' Clears the form once, on the first paint, after the controls exist; later paints do nothing
   ''' here.
   ''' </summary>
   Public Sub Form_Paint()
      Try
         If locPrimeiraVez Then
            locPrimeiraVez = False
            supLimpaForm(Me.Form)
         End If
      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Sub

   ''' <summary>
   ''' Appends one blank entry, which becomes the new last grid row, and redraws the grid.
   ''' </summary>
   Private Sub IncluiNovaLinha()
      ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
      tgrCampoDeBoletim.Rows = UBound6(locTabelaCampo, 1)
      tgrCampoDeBoletim.Refresh(0)

   End Sub

   'Cód. Cadastro
   Public Sub mskcdTipoCadastro_Leave()
      Try
         If Not supValidaCampo(mskcdTipoCadastro) Then
            Exit Sub
         ElseIf Not supCampoPreenchido(mskcdTipoCadastro) Then
            Exit Sub
         End If

         ' An empty name means the type was not found; otherwise the type is also checked against
         ' the user's permissions before it is locked.
         locnmCadastro = ProcuraTipoCadastroVar(mskcdTipoCadastro.Text)
         lbldsCadastro.Caption = locnmCadastro

         If locnmCadastro = "" Then
            supSMsgBox("Cáodigo da Tabela não cadastrado.", vbExclamation)
            mskcdTipoCadastro.Clear()
            supVoltaCampo(mskcdTipoCadastro)
            Exit Sub
         ElseIf Not PermissaoTipoCadastro(mskcdTipoCadastro.Text) Then
            supSMsgBox("Usuário não possui acesso para este tipo de cadastro!", vbInformation)
            supLimpaForm(Me.Form)
            Exit Sub
         Else
            ' The type is locked so that loaded rows always belong to the type shown.
            mskcdTipoCadastro.Enabled = False
            supVoltaCampo(msknrCampoBoletim)
         End If

      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Sub

   'Cód. do Campo
   Public Sub msknrCampoBoletim_Leave()
      Dim locRst As DAORecordset

      Try
         If Not supValidaCampo(msknrCampoBoletim) Then
            Exit Sub
         ElseIf Not supCampoPreenchido(msknrCampoBoletim) Then
            Exit Sub
         End If

         locnmCampo = ProcurarCampo(mskcdTipoCadastro.Text, msknrCampoBoletim.Text)

         ' ProcurarCampo returns "SEM" after warning that the field is not marked as a table
         ' field; in that case the field is cleared without another message.
         If locnmCampo = "FIXO" Or locnmCampo = "SEM" Then
            msknrCampoBoletim.Clear()
            supVoltaCampo(msknrCampoBoletim)
            Exit Sub
         ElseIf locnmCampo = "" Then
            supSMsgBox("Campo inexistente.", vbExclamation)
            msknrCampoBoletim.Clear()
            supVoltaCampo(msknrCampoBoletim)
            Exit Sub
         Else
            lbldsCampo.Caption = locnmCampo

            'Povoamento da Grid
            '---------- Inicio do codigo para Gerar registro da Consulta (Recordset) ----------
            glbSQL = "Select * from Var_TabelaDeCampo where cdTipoCadastro = "
            glbSQL = glbSQL & mskcdTipoCadastro.Text
            glbSQL = glbSQL & " and nrCampoBoletim = " & msknrCampoBoletim.Text
            If Not supCreateRecordset(glbSQL, 0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   TipoRecordset.Recordset, glbPlataforma, locRst) Then
               Exit Sub
            End If

            If locRst.RecordCount > 0 Then
               While Not locRst.EOF
                  ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
                  locTabelaCampo(UBound6(locTabelaCampo, 1)).cdTabelaCampo = locRst.Item("cdTabelaCampo").Value
                  locTabelaCampo(UBound6(locTabelaCampo, 1)).dsTabelaCampo = locRst.Item("dsTabelaCampo").Value
                  tgrCampoDeBoletim.Rows = UBound6(locTabelaCampo, 1)
                  tgrCampoDeBoletim.RowIndex = UBound6(locTabelaCampo, 1)
                  locRst.MoveNext()
               End While
            Else
               ' A field with no stored values starts with one blank row for typing.
               IncluiNovaLinha()
            End If


            ' Grava depends only on form permission. Exclui is enabled only when rows already
            ' exist, and this also makes Grava log ALT instead of INC.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            If locRst.RecordCount > 0 Then
               sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            End If
            locRst.Close()
         End If

      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Sub

   ''' <summary>
   ''' Returns the field's screen label, or "SEM" when idConsistencia is not "S", or "" when the
   ''' field is missing or the query fails.
   ''' </summary>
   Private Function ProcurarCampo(ByRef CODCADASTRO As Object, _
                                 ByRef NUMCAMPO As Object) As String

      Dim locRst As DAORecordset
      ProcurarCampo = ""

      ' Empty inputs are replaced with 0 so the WHERE clause still gets a number and simply
      ' matches no field.
      If CODCADASTRO = "" Then CODCADASTRO = 0
      If NUMCAMPO = "" Then NUMCAMPO = 0

      glbSQL = "SELECT DSIDENTIFICACAOCAMPO, IDCONSISTENCIA, DSLABELTELA FROM VAR_CAMPOBOLETIM" & _
            " WHERE CDTIPOCADASTRO = " & CODCADASTRO & " AND NRCAMPOBOLETIM = " & NUMCAMPO

      If Not supCreateRecordset(glbSQL, 0, _
                               glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               TipoRecordset.Recordset, glbPlataforma, locRst) Then
         Exit Function
      End If

      If Not locRst.EOF Then
         ProcurarCampo = locRst.Item("dsLabelTela").Value

         If locRst.Item("idConsistencia").Value <> "S" Then
            locMsg = "Este campo não foi indicado como campo de" & vbLf
            locMsg = locMsg & "tabela. Verifique a estrutura da tabela."
            supSMsgBox(locMsg, vbExclamation)
            ProcurarCampo = "SEM"
         End If
      End If

      locRst.Close()

   End Function

   ''' <summary>
   ''' The grid reads cell values from locTabelaCampo by row number; column 1 is trimmed for
   ''' display.
   ''' </summary>
   Public Sub tgrCampoDeBoletim_Fetch(ByRef Row As Integer, _
                                             ByRef Col As Short, _
                                             ByRef Value As String) Handles tgrCampoDeBoletim.Fetch
      Try

         Select Case Col
            Case 1 'cdTabelaCampo
               Value = Trim(locTabelaCampo(Row).cdTabelaCampo)
            Case 2 'dsTabelaCampo
               Value = locTabelaCampo(Row).dsTabelaCampo
         End Select
      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Sub

   ''' <summary>
   ''' Adds a blank entry to the array so the grid's new row has storage behind it.
   ''' </summary>
   Public Sub tgrCampoDeBoletim_RowInsert(ByVal Row As Integer)
      Try
         IncluiNovaLinha()

      Catch
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub tgrCampoDeBoletim_RowDelete(ByVal Row As Integer)

      Try

         ' Rows can be deleted only when the Exclui button is enabled, that is, for a field whose
         ' rows already existed on load.
         If Not sbbButtonBar.Buttons("Exclui").Enabled Then
            Exit Sub
         End If

         excluilinha()

      Catch
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub tgrCampoDeBoletim_KeyPress(ByRef KeyAscii As Short)
      Try

         'TRANSFORMA TUDO EM MAIÚSCULO
         If tgrCampoDeBoletim.ColumnIndex = 1 Then
            ' Codes are typed in upper case, so the duplicate check below compares them in one
            ' case.
            KeyAscii = Asc(UCase(Chr6(KeyAscii)))
         End If

      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Sub

   Public Sub tgrCampoDeBoletim_CellValidate(ByRef Row As Integer, _
                                          ByRef Col As Short, _
                                          ByRef Value As String, _
                                          ByRef Cancel As Boolean) Handles tgrCampoDeBoletim.CellValidate
      Dim I As Short

      Try

         If Not supValidaCampo(tgrCampoDeBoletim) Then
            Exit Sub
         End If

         Select Case Col
            Case 1
               ' A numeric code is rewritten from its numeric value, so "007" and "7" produce the
               ' same text and count as duplicates. Other codes are only trimmed.
               If Value <> "" Then
                  If IsNumeric6(Value) Then
                     Value = Trim(Str6(CDbl(Value)))
                  Else
                     Value = Trim(Value)
                  End If

                  ' The row being edited is excluded, so saving a code onto its own row is not
                  ' treated as a duplicate.
                  For I = 1 To UBound6(locTabelaCampo, 1)
                     If locTabelaCampo(I).cdTabelaCampo = Value AndAlso I <> Row Then
                        supSMsgBox("Conteúdo já informado!", vbExclamation)
                        SendKeys("{HOME}", False)
                        ' Cancel keeps the cell in edit mode and leaves the array unchanged.
                        Cancel = True
                        Exit Sub
                     End If
                  Next

                  locTabelaCampo(Row).cdTabelaCampo = Value
               Else
                  ' Clearing a code blanks the entry, so Grava skips that row.
                  locTabelaCampo(Row).cdTabelaCampo = Value
               End If

            Case 2
                  locTabelaCampo(Row).dsTabelaCampo = Value
         End Select

      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Sub

   Public Sub New(ByVal parForm As ISUForm)
      MyBase.New(parForm)
   End Sub

End Class
