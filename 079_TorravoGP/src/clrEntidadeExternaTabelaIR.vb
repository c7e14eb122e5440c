' Maintains the TabelaIR table (IRRF tables with retention code, description, minimum retention
' value and discount) through a form controller. The key field drives every lookup: an F3 search,
' leaving the field, or the first/previous/next/last buttons fill the other fields from the
' database and set LocInIncluir, which tells Grava whether to INSERT or UPDATE. Each query is
' followed by reading and closing the shared glbSnapShot recordset, so one read must finish before
' the next starts. Saves and deletes run between supBeginTrans and supCommitTrans or supRollback,
' are logged, and then clear the form. Clearing the form proposes the next free code through
' sequencia.
Imports SUControls
Imports SULibrary
Imports SUControls.SUForm
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Windows.Forms
Imports GP.Comum

Public Class clrEntidadeExternaTabelaIR
	Inherits SUControlador

	Private snpRelatorio As VBLibrary.DAORecordset

	''' <summary>
	''' Set to -1 by Leitura when the typed code has no row, so Grava inserts; set to 0 whenever a
	''' row is loaded, so Grava updates. Limpa_form does not reset it.
	''' </summary>
	Private LocInIncluir As Short
	Private locRetorno As Short

       ''' <summary>
       ''' Holds cdTabelaIR, the key. It is disabled once a record is loaded so the key cannot
       ''' change while editing, and Limpa_form enables it again.
       ''' </summary>
       Public WithEvents mskcdTabIR As ISUMask

       Public WithEvents mskcdRetIR As ISUMask

       Public WithEvents sbbButtonBar As ISUButtonBar

       Public WithEvents txtDescricao As ISUMask

       Public WithEvents cmdFormaAnterior As ISUCommandButton

       Public WithEvents txtvlMinimoRetencao As ISUMask

       Public WithEvents txtPercentualDesconto As ISUMask

       Public WithEvents cmdPrimeiroForma As ISUCommandButton

       Public WithEvents cmdProximoForma As ISUCommandButton

       Public WithEvents cmdUltimoForma As ISUCommandButton
	''' <summary>
	''' F3 search: fills the shared glb* search parameters, opens the generic query with
	''' supConsultaTabela and reads the chosen cdTabelaIR back from glbItemSelect.
	''' </summary>
	Public Sub mskcdTabIR_ButtonClick()

		Try
			' 11 is the hourglass pointer; the Finally block sets it back to 0, the default.
			VB6Methods.Screen6.MousePointer = 11
			'Chama Pesquisa F3

			glbNomeDatabase = ""
			modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Tabela do IRRF"
			glbNomeTabela = "TabelaIR"
			' glbCampo and glbNomeColunas pair columns with headers in bracket order; glbRetorno
			' names the column whose value comes back in glbItemSelect.
			glbCampo = "[cdTabelaIR][cdRetencao] [dsTabelaIR]"
			glbNomeColunas = "[Código] [Código de Retenção] [Descrição]"
			glbRetorno = "cdTabelaIR"

			glbSQL = "Select * from TabelaIR order by cdTabelaIR"

			supConsultaTabela("", Nothing)

			' An empty glbItemSelect means nothing was picked, so focus returns to the key and
			' nothing is read.
			If glbItemSelect <> "" Then
                   mskcdTabIR.Text = CStr(glbItemSelect)
			Else
				'Retorna o foco para o campo
				supVoltaCampo(mskcdTabIR)
				Exit Sub
			End If

               If (mskcdTabIR.Text = "") Then
                   supVoltaCampo(mskcdTabIR)
               Else
                   ' Leitura either loads the row or marks the code as new, then focus moves to
                   ' the retention code.
                   Leitura()
                   supVoltaCampo(mskcdRetIR)
               End If
		Catch ex As Exception
               supTrataErro(Err, Nothing)
           Finally
               VB6Methods.Screen6.MousePointer = 0
           End Try
	End Sub
	''' <summary>
	''' Delete: checks permission, needs a description on screen, refuses when
	''' EntidadeExternaFormaPagamento still references the code, asks for confirmation and
	''' authorization, then deletes inside a transaction and logs the deletion.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		Dim strSQL As String

		'FAZ TESTE PRA VER SE PODE EXCLUIR E CONFIRMA
		If Not supPermiteExclusao(Me.Form, False, True) Then
			Exit Sub
		End If

		' From here on errors jump to the label below; supVerificaErro returning 1 resumes at the
		' next statement, and 2 clears the form and leaves.
		On Error GoTo Erro_sbbButtonBar_Exclui
		' An empty description is treated as no record loaded, so there is nothing to delete.
		If Trim(txtDescricao.Text) = "" Then
			supVoltaCampo(txtDescricao)
			Exit Sub
		End If

		VB6Methods.Screen6.MousePointer = 11

		glbErro = 0


		' CInt of a non-numeric key raises an error, which goes to the error label.
		strSQL = "SELECT cdTabelaIR " & "FROM EntidadeExternaFormaPagamento " & "WHERE cdTabelaIR = " & CStr(CInt(mskcdTabIR.Text))
		If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_Somente_Leitura, glbPlataforma) Then
			Exit Sub
		End If

		' Any referencing row blocks the delete; glbErro = -1 marks this so the branch below skips
		' the delete.
		If Not glbSnapShot.EOF Then
			glbErro = -1
			supSMsgBox("Este código está cadastrada na Forma de Pagamentos!", 48)
		End If
		glbSnapShot.Close()

		' The empty Then branch means a blocked delete goes straight on to clearing the form.
		If Not glbErro = 0 Then
		Else
			' A result of 0 is a cancel: the pointer is reset and the form keeps its data.
			If supConfirmaExclusao() = 0 Then
				VB6Methods.Screen6.MousePointer = 0
				Exit Sub
			Else
				If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
					Exit Sub
				End If

				'INICIA TRANSACAO
				supBeginTrans()

				strSQL = "DELETE * " & "FROM TabelaIR " & "WHERE cdTabelaIR = " & CStr(CInt(mskcdTabIR.Text))
				' R_Executa_SQL runs the statement without a result set; on failure the
				' transaction is rolled back and nothing is logged.
				If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_Executa_SQL, glbPlataforma) Then
					supRollback()
				Else
					supLogAtualizacao(sbbButtonBar.Menu, "EXC Tabela de IR: " & mskcdTabIR.Text)

					'FAZ A CONFIRMACAO DA TRANSACAO
					supCommitTrans()
				End If
			End If
		End If

		' Reached after a delete, a blocked delete or a rollback, so the form is always cleared on
		' these paths.
		supLimpaForm(Me.Form)

		VB6Methods.Screen6.MousePointer = 0
		Exit Sub
Erro_sbbButtonBar_Exclui:
		Select Case supVerificaErro(Err)
			Case 1 'Continue
				Resume Next
			Case 2 'LoadForm
				supLimpaForm(Me.Form)
				VB6Methods.Screen6.MousePointer = 0
				Exit Sub
		End Select

		'If the error is still present inside the procedure
		VB6Methods.Screen6.MousePointer = 0
		Exit Sub

	End Sub
       ''' <summary>
       ''' Previous record: the subquery takes the largest code below the current one. With codes 1,
       ''' 3 and 7 and 7 on screen, MAX(&lt;7) = 3 and record 3 loads. A blank key gives Val = 0,
       ''' nothing is below it, and the query returns EOF.
       ''' </summary>
       Public Sub cmdformaAnterior_Click()
           Try
               ' The button is disabled while the query runs and enabled again once a result is
               ' handled.
               cmdFormaAnterior.Enabled = False

               VB6Methods.Screen6.MousePointer = 11

               Dim sSQL As String
               sSQL = "SELECT * " & "FROM TabelaIR " & "WHERE cdTabelaIR in" & "(SELECT max(cdTabelaIR)" & " FROM TabelaIR" & " WHERE cdTabelaIR < " & CStr(CInt(Val(mskcdTabIR.Text))) & ")"
               If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_Somente_Leitura, glbPlataforma) Then
                   VB6Methods.Screen6.MousePointer = 0
                   Exit Sub
               End If

               ' No earlier record: focus goes to the key if it is still editable, otherwise to
               ' the retention code.
               If glbSnapShot.EOF Then
                   glbSnapShot.Close()
                   VB6Methods.Screen6.MousePointer = 0
                   cmdFormaAnterior.Enabled = True

                   If mskcdTabIR.Enabled Then
                       supVoltaCampo(mskcdTabIR)
                   Else
                       supVoltaCampo(mskcdRetIR)
                   End If

                   Exit Sub
               Else
                   mskcdTabIR.Text = CStr(glbSnapShot("cdTabelaIR").Value)
                   mskcdRetIR.Text = CStr(glbSnapShot("cdRetencao").Value)
                   txtDescricao.Text = CStr(glbSnapShot("dsTabelaIR").Value)
                   ' Money values are shown with two decimals ("0.00").
                   txtvlMinimoRetencao.Text = VB6Methods.Format6(glbSnapShot("vlMinRetencao").Value, "0.00", 0, 0)
                   txtPercentualDesconto.Text = VB6Methods.Format6(glbSnapShot("vlDesconto").Value, "0.00", 0, 0)



                   ' A record loaded this way can be saved or deleted only as permissions allow.
                   ' The key is locked and LocInIncluir = 0, so Grava updates.
                   sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                   sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                   sbbButtonBar.Buttons("Limpa").Enabled = True
                   mskcdTabIR.Enabled = False
                   supVoltaCampo(mskcdRetIR)
                   cmdFormaAnterior.Enabled = True

                   LocInIncluir = 0
               End If

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           Finally
               ' Finally also runs on the Exit Sub paths above, so the pointer is reset on every
               ' exit.
               glbSnapShot.Close()
               VB6Methods.Screen6.MousePointer = 0
           End Try
       End Sub
	''' <summary>
	''' Save: requires a description and a percentage, checks authorization, then inserts or updates
	''' inside a transaction, logs INC or ALT and clears the form.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		Dim strSQL As String
		Dim intInc As Short

		'FAZ TESTE PRA VER SE PODE GRAVAR E CONFIRMA
		If Not supPermiteGravacao(Me.Form, False, True) Then
			Exit Sub
		End If

		On Error GoTo Erro_sbbButtonBar_Grava

		If Trim(txtDescricao.Text) = "" Then
			supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
			supVoltaCampo(txtDescricao)
			Exit Sub
		End If

           ' The minimum retention may stay blank; only the description and the percentage are
           ' required.
           If Trim(txtPercentualDesconto.Text) = "" Then
               supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
               supVoltaCampo(txtPercentualDesconto)
               Exit Sub
           End If

		VB6Methods.Screen6.MousePointer = 11

		
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
			
		'INICIA TRANSACAO
		supBeginTrans()

		' intInc records which statement was built, so the log line can say INC (0) or ALT (-1).
		If LocInIncluir <> 0 Then
			intInc = 0

			'STRING DE INSERCAO
			strSQL = "INSERT INTO TabelaIR (cdTabelaIR, cdRetencao, dsTabelaIR, vlMinRetencao, vlDesconto) VALUES ("
			' Val turns non-numeric text into 0, so the codes are always numeric literals.
			strSQL = strSQL & CStr(Val(mskcdTabIR.Text)) & ", "
			strSQL = strSQL & CStr(Val(mskcdRetIR.Text)) & ", "
			' Single quotes are doubled so the description stays a valid SQL string literal.
			strSQL = strSQL & "'" & Replace(txtDescricao.Text, "'", "''") & "',"
               ' Val only reads a dot as the decimal separator, so the comma is swapped first:
               ' "12,50" becomes "12.50", which Val reads as 12.5. The UPDATE branch below passes
               ' the field text straight to supConverteNumeroFormatoAmericano instead.
               strSQL = strSQL & supConverteNumeroFormatoAmericano(Val(Replace(txtvlMinimoRetencao.Text, ",", "."))) & ", "
               strSQL = strSQL & supConverteNumeroFormatoAmericano(Val(Replace(txtPercentualDesconto.Text, ",", ".")))
               strSQL = strSQL & ")"
		Else
			'STRING DE ATUALIZACAO
			intInc = -1
			strSQL = "UPDATE TabelaIR " & "SET "
			strSQL = strSQL & "cdRetencao=" & CStr(Val(mskcdRetIR.Text)) & ","
			strSQL = strSQL & "dsTabelaIR = '" & Replace(txtDescricao.Text, "'", "''") & "' "
               strSQL = strSQL & ", vlMinRetencao =" & supConverteNumeroFormatoAmericano(txtvlMinimoRetencao.Text)
               strSQL = strSQL & ", vlDesconto =" & supConverteNumeroFormatoAmericano(txtPercentualDesconto.Text)
			strSQL = strSQL & " WHERE cdTabelaIR = " & CInt(mskcdTabIR.Text)
		End If

		' On success the change is logged and committed; on failure it is rolled back and no log
		' line is written.
		If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_Executa_SQL, glbPlataforma) Then
			'CANCELA A TRANSACAO
			supRollback()
		Else
			'LOG DE ATUALIZACAO
			supLogAtualizacao(sbbButtonBar.Menu, If(intInc = 0, "INC", "ALT") & " Tabela de IR: " & mskcdTabIR.Text)


			'FAZ A CONFIRMACAO DA TRANSACAO
			supCommitTrans()
		End If

		' The form is cleared whether the save committed or rolled back.
		supLimpaForm(Me.Form)

		VB6Methods.Screen6.MousePointer = 0
		Exit Sub
Erro_sbbButtonBar_Grava:
		' Results other than 1 or 2 fall past End Select and leave the procedure.
		Select Case supVerificaErro(Err)
			Case 1 'Continue
				Resume Next
			Case 2 'LoadForm
				supLimpaForm(Me.Form)
				VB6Methods.Screen6.MousePointer = 0
				Exit Sub
		End Select
	End Sub
	''' <summary>
	''' Clear button: disables Grava and Exclui, empties the fields, proposes the next free code and
	''' puts focus on the key.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		Try

               sbbButtonBar.Buttons("Grava").Enabled = False
               sbbButtonBar.Buttons("Exclui").Enabled = False

			Limpa_form()
			sequencia()
			supVoltaCampo(mskcdTabIR)

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	''' <summary>
	''' First record: TOP 1 in ascending code order. An empty table returns EOF and focus goes back
	''' to the key.
	''' </summary>
	Public Sub cmdPrimeiroforma_Click()
		Dim sSQL As String
           Try
               cmdPrimeiroForma.Enabled = False
               VB6Methods.Screen6.MousePointer = 11

               sSQL = "SELECT TOP 1 * " & "FROM TabelaIR " & "ORDER BY cdTabelaIR"
               If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_Somente_Leitura, glbPlataforma) Then
                   VB6Methods.Screen6.MousePointer = 0
                   Exit Sub
               End If

               If glbSnapShot.EOF Then
                   glbSnapShot.Close()
                   supVoltaCampo(mskcdTabIR)
                   VB6Methods.Screen6.MousePointer = 0
                   cmdPrimeiroForma.Enabled = True
                   Exit Sub
               Else
                   mskcdTabIR.Text = CStr(glbSnapShot("cdTabelaIR").Value)
                   mskcdRetIR.Text = CStr(glbSnapShot("cdRetencao").Value)
                   txtDescricao.Text = CStr(glbSnapShot("dsTabelaIR").Value)
                   txtvlMinimoRetencao.Text = VB6Methods.Format6(glbSnapShot("vlMinRetencao").Value, "0.00", 0, 0)
                   txtPercentualDesconto.Text = VB6Methods.Format6(glbSnapShot("vlDesconto").Value, "0.00", 0, 0)

                   sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                   sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                   sbbButtonBar.Buttons("Limpa").Enabled = True
                   mskcdTabIR.Enabled = False
                   supVoltaCampo(mskcdRetIR)
                   cmdPrimeiroForma.Enabled = True
                   LocInIncluir = 0
               End If
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           Finally
               glbSnapShot.Close()
               VB6Methods.Screen6.MousePointer = 0
           End Try
	End Sub
       ''' <summary>
       ''' Next record: the smallest code above the current one. With codes 1, 3 and 7 and 3 on
       ''' screen, 7 loads. A blank key is read as 0, so the first record loads.
       ''' </summary>
       Public Sub cmdProximoforma_Click()
           Dim SSQL As String
           Try

               cmdProximoForma.Enabled = False

               VB6Methods.Screen6.MousePointer = 11

               SSQL = "SELECT TOP 1 * " & "FROM TabelaIR " & "WHERE cdTabelaIR > " & CStr(CInt(Val(mskcdTabIR.Text))) & " ORDER BY cdTabelaIR "
               If Not supCreateRecordset(SSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_Somente_Leitura, glbPlataforma) Then
                   VB6Methods.Screen6.MousePointer = 0
                   Exit Sub
               End If

               If glbSnapShot.EOF Then
                   glbSnapShot.Close()
                   VB6Methods.Screen6.MousePointer = 0
                   cmdProximoForma.Enabled = True
                   ' At the last record, the fields stay as they are and focus goes to the
                   ' retention code.
                   supVoltaCampo(mskcdRetIR)
                   Exit Sub
               Else

                   mskcdTabIR.Text = CStr(glbSnapShot("cdTabelaIR").Value)
                   mskcdRetIR.Text = CStr(glbSnapShot("cdRetencao").Value)
                   txtDescricao.Text = CStr(glbSnapShot("dsTabelaIR").Value)
                   txtvlMinimoRetencao.Text = VB6Methods.Format6(glbSnapShot("vlMinRetencao").Value, "0.00", 0, 0)
                   txtPercentualDesconto.Text = VB6Methods.Format6(glbSnapShot("vlDesconto").Value, "0.00", 0, 0)

                   sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                   sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                   sbbButtonBar.Buttons("Limpa").Enabled = True
                   mskcdTabIR.Enabled = False
                   cmdProximoForma.Enabled = True
                   supVoltaCampo(mskcdRetIR)
                   LocInIncluir = 0
               End If
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           Finally
               glbSnapShot.Close()
               VB6Methods.Screen6.MousePointer = 0
           End Try
       End Sub
       ''' <summary>
       ''' Last record: TOP 1 in descending code order.
       ''' </summary>
       Public Sub cmdUltimoforma_Click()
           Dim sSQL As String
           Try
               cmdUltimoForma.Enabled = False
               VB6Methods.Screen6.MousePointer = 11

               sSQL = "SELECT TOP 1 * " & "FROM TabelaIR " & "ORDER BY cdTabelaIR DESC"
               If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_Somente_Leitura, glbPlataforma) Then
                   VB6Methods.Screen6.MousePointer = 0
                   Exit Sub
               End If

               If glbSnapShot.EOF Then
                   glbSnapShot.Close()
                   supVoltaCampo(mskcdTabIR)
                   VB6Methods.Screen6.MousePointer = 0
                   cmdUltimoForma.Enabled = True

                   Exit Sub
               Else

                   mskcdTabIR.Text = CStr(glbSnapShot("cdTabelaIR").Value)
                   mskcdRetIR.Text = CStr(glbSnapShot("cdRetencao").Value)
                   txtDescricao.Text = CStr(glbSnapShot("dsTabelaIR").Value)
                   txtvlMinimoRetencao.Text = VB6Methods.Format6(glbSnapShot("vlMinRetencao").Value, "0.00", 0, 0)
                   txtPercentualDesconto.Text = VB6Methods.Format6(glbSnapShot("vlDesconto").Value, "0.00", 0, 0)

                   sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                   sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                   sbbButtonBar.Buttons("Limpa").Enabled = True
                   mskcdTabIR.Enabled = False
                   supVoltaCampo(mskcdRetIR)
                   cmdUltimoForma.Enabled = True
                   LocInIncluir = 0
               End If
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           Finally
               glbSnapShot.Close()
               VB6Methods.Screen6.MousePointer = 0
           End Try
       End Sub
       ''' <summary>
       ''' On load: applies the standard form properties, clears the fields and proposes the next
       ''' free code.
       ''' </summary>
       Public Sub Form_Load()
           Try
               ajustaPropriedadesPadrao(Me.Form)

               VB6Methods.Screen6.MousePointer = 11

               Limpa_form()
               sequencia()


               VB6Methods.Screen6.MousePointer = 0

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
       End Sub
     
	''' <summary>
	''' Looks up the code typed in the key field. It locks the key and sets Grava by permission
	''' before the query. A missing row sets LocInIncluir = -1 for an insert; a found row fills the
	''' other fields and enables Exclui.
	''' </summary>
	Private Sub Leitura()

		LocInIncluir = 0

           sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
           mskcdTabIR.Enabled = False

           ' Val then CInt: a blank or non-numeric key queries code 0.
           If Not supCreateRecordset("SELECT * " & "FROM TabelaIR " & "WHERE cdTabelaIR = " & CStr(CInt(Val(mskcdTabIR.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_Somente_Leitura, glbPlataforma) Then
               ' If the query fails, LocInIncluir stays 0 and the key stays locked.
               VB6Methods.Screen6.MousePointer = 0
               Exit Sub
           End If

           If glbSnapShot.EOF Then
               LocInIncluir = -1
               glbSnapShot.Close()
           Else
               mskcdRetIR.Text = CStr(glbSnapShot("cdRetencao").Value)
               txtDescricao.Text = CStr(glbSnapShot("dsTabelaIR").Value)
               txtvlMinimoRetencao.Text = VB6Methods.Format6(glbSnapShot("vlMinRetencao").Value, "0.00", 0, 0)
               txtPercentualDesconto.Text = VB6Methods.Format6(glbSnapShot("vlDesconto").Value, "0.00", 0, 0)

               sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
               glbSnapShot.Close()
           End If

	End Sub


	''' <summary>
	''' Empties the five fields, disables Grava and Exclui and enables the key again; LocInIncluir
	''' is left as it is.
	''' </summary>
	Private Sub Limpa_form()
		Try
			mskcdTabIR.Clear()
			mskcdRetIR.Clear()
			txtDescricao.Clear()
               txtPercentualDesconto.Clear()
               txtvlMinimoRetencao.Clear()

               sbbButtonBar.Buttons("Grava").Enabled = False
               sbbButtonBar.Buttons("Exclui").Enabled = False
               mskcdTabIR.Enabled = True


               Exit Sub

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	''' <summary>
	''' Same steps as mskcdTabIR_Leave.
	''' </summary>
	Private Sub mskcdforma_Leave()
           Try
               ' Leaving the key toward a navigation button skips the lookup, because the button
               ' loads its own record.
               If Me.Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
               If Me.Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
               If Me.Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
               If Me.Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub

               ' No lookup when the field fails validation or is empty.
               If Not supValidaCampo(mskcdTabIR) Then
                   Exit Sub
               End If

               If Not supCampoPreenchido(mskcdTabIR) Then
                   Exit Sub
               End If

               Leitura()
               Exit Sub
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	''' <summary>
	''' The retention code is only validated; it triggers no lookup.
	''' </summary>
	Public Sub mskcdRetIR_Leave()
		Try
               If Not supValidaCampo(mskcdRetIR) Then
                   Exit Sub
               End If

               If Not supCampoPreenchido(mskcdRetIR) Then
                   Exit Sub
               End If

               Exit Sub
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	''' <summary>
	''' When the key field loses focus, a valid, filled code is looked up through Leitura, unless
	''' focus is moving to a navigation button.
	''' </summary>
	Public Sub mskcdTabIR_Leave()
           Try
               If Me.Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
               If Me.Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
               If Me.Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
               If Me.Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub

               If Not supValidaCampo(mskcdTabIR) Then
                   Exit Sub
               End If

               If Not supCampoPreenchido(mskcdTabIR) Then
                   Exit Sub
               End If

               Leitura()
               Exit Sub
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	''' <summary>
	''' Proposes the lowest free code. The first SELECT gives 1 when code 1 is absent. The second
	''' gives one more than the smallest code whose successor is missing: with codes 1, 2, 3 and 5,
	''' rows 3 and 5 lack a successor, MIN is 3 and the result is 4. When both parts return a row,
	''' the first row read is used.
	''' </summary>
	Private Sub sequencia()

		If Not supCreateRecordset("Select 1 AS UltimoRegistro " & "FROM TabelaIR " & "WHERE NOT EXISTS " & "(SELECT 1 FROM TabelaIR WHERE cdTabelaIR = 1) " & "UNION" & " Select MIN(cdTabelaIR)+1 as UltimoRegistro" & " From TabelaIR H1" & " Where Not Exists (Select 1 From TabelaIR H2 Where (H1.cdTabelaIR+1) = H2.cdTabelaIR)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_Somente_Leitura, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = 0
			Exit Sub
		End If

		' Codes above 999 fall back to "1"; with codes 1 to 999 all in use, 1000 is proposed and
		' "1" is shown.
		If glbSnapShot("UltimoRegistro").Value <= 999 Then
			mskcdTabIR.Text = CStr(glbSnapShot("UltimoRegistro").Value)
		Else
			mskcdTabIR.Text = "1"
		End If
		glbSnapShot.Close()
	End Sub
	''' <summary>
	''' Entering the field re-evaluates Grava and Exclui from the current permissions.
	''' </summary>
	Private Sub txtnmforma_Enter()
           Try
               sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
               sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
       End Sub
	Private Sub txtNmforma_Leave()
           Try
               ' The validation result is not used here.
               supValidaCampo(txtDescricao)

               Exit Sub
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	''' <summary>
	''' Validates the description and checks that it is filled, with no further action.
	''' </summary>
	Public Sub txtDescricao_Leave()
           Try
               If Not supValidaCampo(txtDescricao) Then
                   Exit Sub
               End If
               If Not supCampoPreenchido(txtDescricao) Then Exit Sub
               Exit Sub
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
       ''' <summary>
       ''' The mask is removed on entry so the raw number is edited.
       ''' </summary>
       Public Sub txtPercentualDesconto_Enter()
           Try
               txtPercentualDesconto.Text = supTiraMascara(txtPercentualDesconto.Text, locRetorno)
           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
       End Sub
       Public Sub txtPercentualDesconto_Leave()
           Try
               If Not supValidaCampo(txtPercentualDesconto) Then
                   Exit Sub
               End If

               ' Blank becomes "0.00", so the value is never empty once the field is left.
               If txtPercentualDesconto.Text = "" Then
                   txtPercentualDesconto.Text = "0.00"
               End If

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
       End Sub
	''' <summary>
	''' This handler and the txtVlDesconto handlers below all act on txtPercentualDesconto.
	''' </summary>
	Private Sub txtVlAliquotaINSS_Enter()
           Try
               txtPercentualDesconto.Text = supTiraMascara(txtPercentualDesconto.Text, locRetorno)

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	Private Sub txtVlAliquotaINSS_KeyDown(ByRef KeyCode As Short, ByVal Shift As Short)
           Try
               ' KeyCode is passed by reference, so supVerificaTeclasEspeciais can change the key
               ' that is handled.
               supVerificaTeclasEspeciais(txtPercentualDesconto, KeyCode)

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	Private Sub txtVlAliquotaINSS_Leave()
           Try
               If Not supValidaCampo(txtPercentualDesconto) Then
                   Exit Sub
               End If

               If txtPercentualDesconto.Text = "" Then
                   txtPercentualDesconto.Text = "0.00"
               End If

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	Private Sub txtVlDesconto_Enter()
           Try
               txtPercentualDesconto.Text = supTiraMascara(txtPercentualDesconto.Text, locRetorno)

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	Private Sub txtVlDesconto_KeyDown(ByRef KeyCode As Short, ByVal Shift As Short)
           Try
               supVerificaTeclasEspeciais(txtPercentualDesconto, KeyCode)

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	Private Sub txtVlDesconto_Leave()
           Try
               If Not supValidaCampo(txtPercentualDesconto) Then
                   Exit Sub
               End If

               If txtPercentualDesconto.Text = "" Then
                   txtPercentualDesconto.Text = "0.00"
               End If

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	Public Sub txtvlMinimoRetencao_Enter()
           Try
               txtvlMinimoRetencao.Text = supTiraMascara(txtvlMinimoRetencao.Text, locRetorno)

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub
	Public Sub txtvlMinimoRetencao_Leave()
           Try
               If Not supValidaCampo(txtvlMinimoRetencao) Then
                   Exit Sub
               End If

               ' Blank becomes "0,00" with a comma, unlike the dot used in the percentage fields.
               ' The INSERT path turns the comma into a dot before Val.
               If txtvlMinimoRetencao.Text = "" Then
                   txtvlMinimoRetencao.Text = "0,00"
               End If

           Catch ex As Exception
               supTrataErro(Err, Nothing)
           End Try
	End Sub

	''' <summary>
	''' Hands the form to SUControlador.
	''' </summary>
	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
	End Sub
End Class
