' Runs a maintenance screen for the SigfisTipoAdmissaoTCE table, where each record is a code with
' a description. The first, previous, next and last buttons, the lookup on the code field and
' leaving the code field all load a row into the two fields through TestaLido. Grava checks
' whether the code exists and then inserts or updates; Exclui refuses to delete while
' SigfisTipoAdmissaoDePara still references the code. Both run their statement in a transaction
' and then clear the form. An enabled code field means a new code is being typed, and loading a
' record usually locks it until Limpa_form unlocks it again.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.SUControles
Imports SULibrary.SULibrary_SUMaskedText
Imports SULibrary.SULibrary_SUButtonBar
Imports SULibrary.SULibrary_SUCommandButtonN
Imports System.Windows.Forms
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrTipoAdmissaoTCE
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Form_Load sets this flag and the first Form_Paint clears it, so supLimpaForm runs once after
	''' the form is first drawn.
	''' </summary>
	Private locPrimeiraVez As Short
	
	Public WithEvents cmdAnterior As ISUCommandButton
	
	Public WithEvents mskCodigo As ISUMask
	
	Public WithEvents txtDs As ISUMask
	
	Public WithEvents sbbButtonBar As ISUButtonBar
	
	Public WithEvents cmdPrimeiro As ISUCommandButton
	
	Public WithEvents cmdProximo As ISUCommandButton
	
	Public WithEvents cmdUltimo As ISUCommandButton
	
	Public Sub cmdAnterior_Click()
		
		Try
			' The click is ignored unless this button holds focus, which matches mskCodigo_Leave
			' skipping its read when focus moves to a navigation button.
			If Form.ActiveControl6 IsNot cmdAnterior Then
				Exit Sub
			End If
			
			Dim snpDados As DAORecordset
			
			' The button stays disabled while the query runs, which blocks a repeated click, and
			' is enabled again on both the no-row path and the success path.
			cmdAnterior.Enabled = False
			' The subquery takes the greatest code strictly below the current text, which is the
			' record just before it in code order; for example, from code 10 with codes 02 and 10
			' stored, it loads 02.
			Dim strSQL As String = String.Format("SELECT *
                FROM SigfisTipoAdmissaoTCE
                WHERE cdTipoAdmissaoTCE IN (
                		SELECT max(cdTipoAdmissaoTCE)
                		FROM SigfisTipoAdmissaoTCE
                		WHERE cdTipoAdmissaoTCE < ""{0}"")",
			                                     supDuplicaAspas(mskCodigo.Text))
			
			If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa,
								  glbDatabaseEmpresaODBC, TipoRecordset.ctSnapShot,
								  glbPlataforma, snpDados) Then Exit Sub
			With snpDados
				Try
					' When there is no earlier record, the fields keep their values and focus
					' returns to the code field if it is still editable, otherwise to the
					' description.
					If .EOF Then
						cmdAnterior.Enabled = True
						If mskCodigo.Enabled = True Then
							supVoltaCampo(mskCodigo)
						Else
							supVoltaCampo(txtDs)
						End If
						Exit Sub
					End If
					TestaLido(snpDados)
				Finally
					.Close()
				End Try
			End With
			
			' Once a record is loaded, Exclui and Grava follow the form's permission checks and
			' the code field is locked, so only the description of that key can be changed.
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True
			
			mskCodigo.Enabled = False
			
			supVoltaCampo(txtDs)
			
			cmdAnterior.Enabled = True
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub mskCodigo_ButtonClick()
		
		Try
			DoEvents6()
			
			' These globals configure supConsultaTabela: title, table, columns, headings, the
			' column returned and the query ordered by code. The chosen code comes back in
			' glbItemSelect, which is empty when nothing was picked.
			glbTituloConsulta = "Tipo de Admissão TCE"
			glbNomeTabela = "SigfisTipoAdmissaoTCE"
			glbCampo = "cdTipoAdmissaoTCE dsTipoAdmissaoTCE"
			glbNomeColunas = "[Código] [Descrição]"
			
			glbRetorno = "cdTipoAdmissaoTCE"
			glbSQL = "SELECT * FROM SigfisTipoAdmissaoTCE"
			glbSQL = glbSQL & " ORDER BY cdTipoAdmissaoTCE"
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			
			supConsultaTabela("", Nothing)
			
			If glbItemSelect = "" Then
				supVoltaCampo(mskCodigo)
			Else
				' The picked code is written into the field first, because Leitura queries by the
				' field's text.
				mskCodigo.Text = glbItemSelect
				Call Leitura()
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub sbbButtonBar_Exclui()
		'-----------------------------------------------------------
		'ATENÇÃO
		'Antes de utilizar esta rotina, digite todas as colunas e
		'tabelas utilizadas na query para que melhore o desempenho
		'da comunicação com o banco de dados.
		'Caso utilize o SGDB SQL Server, acrescente a opção WITH (NOLOCK)
		'após o nome de cada tabela.
		'-----------------------------------------------------------
		Try
			
			Dim snpDados As DAORecordset
			Dim strSQL As String
			
			
			'''Se o codigo não estiver preenchido, sai
			If mskCodigo.Text = "" Then Exit Sub
			
			If supFMsgBox("M0002 - Confirma a exclusão?", 36, 0) = MsgBoxResult.No Then
				Exit Sub
			End If
			
			If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
				Exit Sub
			End If
			
			' Deletion is refused while any De-Para row points at this code; this check runs
			' before the transaction is opened.
			strSQL = String.Format("SELECT *
                FROM SigfisTipoAdmissaoDePara
                WHERE cdTipoAdmissaoTCE = ""{0}""",
			                       supDuplicaAspas(mskCodigo.Text))
			
			If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa,
								  glbDatabaseEmpresaODBC, TipoRecordset.ctSnapShot,
								  glbPlataforma, snpDados) Then Exit Sub
			With snpDados
				Try
					If .EOF = False Then
						supSMsgBox("Existe um registro 'De-Para' configurado para este Tipo de Admissão TCE. Não será permitida a exclusão!", 48)
						Exit Sub
					End If
				Finally
					.Close()
				End Try
			End With
			
			
			strSQL = "DELETE FROM SigfisTipoAdmissaoTCE WHERE cdTipoAdmissaoTCE = """ & supDuplicaAspas(mskCodigo.Text) & """"
			
			' If the DELETE reports failure, the transaction is rolled back and the form is left
			' as it is. If it throws, the transaction is rolled back and the error is rethrown to
			' the outer Catch, which passes it to supTrataErro.
			Call modSUSQL.supBeginTrans()
			Try
				If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa,
									  glbDatabaseEmpresaODBC, TipoRecordset.ctExecuteDirect,
									  glbPlataforma) Then
					Call supRollback()
					Exit Sub
				Else
					Call supCommitTrans()
				End If
			Catch
				Call supRollback()
				Throw
			End Try
			
			' The form is cleared only after a commit.
			supLimpaForm(Form)
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub sbbButtonBar_Grava()
		
		'-----------------------------------------------------------
		'ATENÇÃO
		'Antes de utilizar esta rotina, digite todas as colunas e
		'tabelas utilizadas na query para que melhore o desempenho
		'da comunicação com o banco de dados.
		'Caso utilize o SGDB SQL Server, acrescente a opção WITH (NOLOCK)
		'após o nome de cada tabela.
		'-----------------------------------------------------------
		Try
			
			Dim snpDados As DAORecordset
			Dim strSQL As String
			Dim booInsert As Boolean
			
			
			' The checks run in order: gravação permission, both fields filled, then authorization
			' for "Grava". The first one that fails ends the save with nothing written.
			If supPermiteGravacao(Me.Form, False, True) = False Then Exit Sub
			
			'''Verificação dos campos obrigatórios e consistência dos campos
			If supCampoPreenchido(mskCodigo) = False Then Exit Sub
			If supCampoPreenchido(txtDs) = False Then Exit Sub
			
			If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
				Exit Sub
			End If
			
			' An empty result means the code is new, so the statement is an INSERT. For example,
			' if code 07 is absent, both 07 and its description are inserted; if it is present,
			' only the description is updated.
			strSQL = "SELECT TOP 1 * FROM SigfisTipoAdmissaoTCE WHERE cdTipoAdmissaoTCE = """ & supDuplicaAspas(mskCodigo.Text) & """"
			If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa,
								  glbDatabaseEmpresaODBC, TipoRecordset.ctSnapShot,
								  glbPlataforma, snpDados) Then Exit Sub
			With snpDados
				Try
					booInsert = .EOF
				Finally
					.Close()
				End Try
			End With
			
			If booInsert = True Then
				strSQL = "INSERT INTO SigfisTipoAdmissaoTCE ("
				strSQL = strSQL & "cdTipoAdmissaoTCE, "
				strSQL = strSQL & "dsTipoAdmissaoTCE "
				strSQL = strSQL & ") VALUES ("
				strSQL = strSQL & """" & supDuplicaAspas(mskCodigo.Text) & """, "
				strSQL = strSQL & """" & supDuplicaAspas(txtDs.Text) & """)"
			Else
				strSQL = "UPDATE SigfisTipoAdmissaoTCE SET "
				strSQL = strSQL & "dsTipoAdmissaoTCE = """ & supDuplicaAspas(txtDs.Text) & """"
				strSQL = strSQL & " WHERE cdTipoAdmissaoTCE = """ & supDuplicaAspas(mskCodigo.Text) & """"
			End If
			
			' This is the same commit and rollback pattern as in Exclui, with the form cleared
			' only on success.
			supBeginTrans()
			Try
				If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa,
									  glbDatabaseEmpresaODBC, TipoRecordset.ctExecuteDirect,
									  glbPlataforma) Then
					Call supRollback()
					Exit Sub
				Else
					Call supCommitTrans()
				End If
			Catch
				Call supRollback()
				Throw
			End Try
			
			supLimpaForm(Form)
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub sbbButtonBar_Limpa()
		
		Try
			
			Call Limpa_form()
			
			
			'permite que código seja digitado
			mskCodigo.Enabled = True
			
			
			' Focus returns to the now-editable code field, ready for a new entry.
			supVoltaCampo(mskCodigo)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
		
	End Sub
	
	Public Sub cmdPrimeiro_Click()
		
		Try
			If Form.ActiveControl6 IsNot cmdPrimeiro Then
				Exit Sub
			End If
			
			Dim snpDados As DAORecordset
			
			cmdPrimeiro.Enabled = False
			' Ordering by code and taking the first row gives the lowest code; an empty table
			' leaves the form unchanged.
			If Not supCreateRecordset("SELECT TOP 1 * FROM SigfisTipoAdmissaoTCE ORDER BY cdTipoAdmissaoTCE", 0, glbDataBaseEmpresa,
								  glbDatabaseEmpresaODBC, TipoRecordset.ctSnapShot,
								  glbPlataforma, snpDados) Then Exit Sub
			With snpDados
				If .EOF = True Then
					cmdPrimeiro.Enabled = True
					Exit Sub
				End If
				Try
					TestaLido(snpDados)
				Finally
					.Close()
				End Try
			End With
			
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True
			
			supVoltaCampo(txtDs)
			
			cmdPrimeiro.Enabled = True
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub cmdProximo_Click()
		
		Try
			
			If Form.ActiveControl6 IsNot cmdProximo Then
				Exit Sub
			End If
			
			
			Dim snpDados As DAORecordset
			
			cmdProximo.Enabled = False
			' This picks the smallest code strictly greater than the current text, which is the
			' next record in the same ordering used by cmdAnterior.
			If Not supCreateRecordset("SELECT TOP 1 * FROM SigfisTipoAdmissaoTCE " &
								  "WHERE cdTipoAdmissaoTCE > """ & supDuplicaAspas(mskCodigo.Text) &
								  """ ORDER BY cdTipoAdmissaoTCE ", 0, glbDataBaseEmpresa,
								  glbDatabaseEmpresaODBC, TipoRecordset.ctSnapShot, glbPlataforma,
								  snpDados) Then Exit Sub
			With snpDados
				If .EOF = True Then
					cmdProximo.Enabled = True
					If mskCodigo.Enabled = True Then
						supVoltaCampo(mskCodigo)
					Else
						supVoltaCampo(txtDs)
					End If
					Exit Sub
				End If
				Try
					TestaLido(snpDados)
				Finally
					.Close()
				End Try
			End With
			
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True
			
			mskCodigo.Enabled = False
			
			supVoltaCampo(txtDs)
			cmdProximo.Enabled = True
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub cmdUltimo_Click()
		
		Try
			If Form.ActiveControl6 IsNot cmdUltimo Then
				Exit Sub
			End If
			
			Dim snpDados As DAORecordset
			
			cmdUltimo.Enabled = False
			' Descending order with TOP 1 gives the highest code.
			If Not supCreateRecordset("SELECT TOP 1 * FROM SigfisTipoAdmissaoTCE ORDER BY cdTipoAdmissaoTCE DESC", 0, glbDataBaseEmpresa,
								  glbDatabaseEmpresaODBC, TipoRecordset.ctSnapShot,
								  glbPlataforma, snpDados) Then Exit Sub
			With snpDados
				If .EOF = True Then
					cmdUltimo.Enabled = True
					Exit Sub
				End If
				Try
					TestaLido(snpDados)
				Finally
					.Close()
				End Try
			End With
			
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True
			
			mskCodigo.Enabled = False
			
			supVoltaCampo(txtDs)
			cmdUltimo.Enabled = True
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub Form_Load()
		
		Try
			
			ajustaPropriedadesPadrao(Form)
			
			' True stored in a Short becomes -1, which Form_Paint treats as "not yet painted"
			' because it tests for nonzero.
			locPrimeiraVez = True
			
			Call Limpa_form()
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub Form_Paint()
		Try
			' The reset comes before the clear, so later repaints never wipe what the user has
			' typed.
			If locPrimeiraVez <> 0 Then
				locPrimeiraVez = 0
				supLimpaForm(Form)
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub Leitura()
		
		Dim snpDados As DAORecordset
		
		' Grava is enabled and the code locked before the lookup. If the code is not found, the
		' description stays empty and the typed code can still be saved as a new record. Exclui
		' keeps its previous state in that case.
		sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
		
		mskCodigo.Enabled = False
		txtDs.Clear()
		
		If Not supCreateRecordset("SELECT * FROM SigfisTipoAdmissaoTCE " & "where cdTipoAdmissaoTCE = """ & supDuplicaAspas(mskCodigo.Text) & """", 0, glbDataBaseEmpresa,
							  glbDatabaseEmpresaODBC, TipoRecordset.ctSnapShot, glbPlataforma, snpDados) Then Exit Sub
		
		With snpDados
			Try
				If .EOF Then
					Exit Sub
				End If
				TestaLido(snpDados)
			Finally
				.Close()
			End Try
		End With
		
		
		' Exclui is updated only when the row exists, and focus then moves to the description for
		' editing.
		sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
		
		supVoltaCampo(txtDs)
		DoEvents6()
		
	End Sub
	
	Private Sub Limpa_form()
		
		Try
			' The form returns to entry state with both fields empty and the code unlocked. Grava
			' and Exclui stay off until a record is read.
			mskCodigo.Clear()
			txtDs.Clear()
			
			mskCodigo.Enabled = True
			
			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub mskCodigo_Leave()
		
		Try
			' When focus leaves toward a navigation button, validation and Leitura are skipped, so
			' the button loads its own record instead.
			If Form.ActiveControl6 Is cmdPrimeiro Then
				Exit Sub
			End If
			
			If Form.ActiveControl6 Is cmdUltimo Then
				Exit Sub
			End If
			
			If Form.ActiveControl6 Is cmdAnterior Then
				Exit Sub
			End If
			
			If Form.ActiveControl6 Is cmdProximo Then
				Exit Sub
			End If
			
			
			' Only a valid, filled code triggers Leitura; an empty code keeps focus on the code
			' field.
			If supValidaCampo(mskCodigo) = False Then
				Exit Sub
			End If
			
			
			If supCampoPreenchido(mskCodigo) = False Then
				supVoltaCampo(mskCodigo)
				Exit Sub
			Else
				Call Leitura()
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Private Sub TestaLido(ByVal snpDados As DAORecordset)
		
		' The row's values are copied into the fields. A null or blank description clears the box
		' instead of being assigned.
		mskCodigo.Text = snpDados("cdTipoAdmissaoTCE").Value
		
		If IsNullOrSpace(snpDados("dsTipoAdmissaoTCE").Value) Then
			txtDs.Clear()
		Else
			txtDs.Text = snpDados("dsTipoAdmissaoTCE").Value
		End If
		
	End Sub
	
	Public Sub txtDs_Leave()
		
		Try
			' Only field-level checks run here; the description is stored only when Grava runs.
			If supValidaCampo(txtDs) = False Then
				Exit Sub
			End If
			
			If supCampoPreenchido(txtDs) = False Then
				Exit Sub
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' The form is handed to the base controller, which exposes it as Form for the focus,
	''' permission and clearing calls above.
	''' </summary>
	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
	End Sub


End Class
