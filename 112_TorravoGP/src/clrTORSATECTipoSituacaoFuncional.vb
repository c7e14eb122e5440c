' Drives a screen that maintains the TORSATECSituacaoFuncional table, where each row is a numeric
' code and a description. The first, previous, next and last buttons each query one row into the
' shared glbSnapShot, clone it into snpWk, and call TestaLido to copy it into the fields; typing a
' code or picking one from the lookup goes through Leitura instead. Navigation, lookup and
' sequencing only consider codes above 9. Saving checks whether the code exists to choose between
' INSERT and UPDATE, and both saving and deleting run inside a transaction. sequencia proposes the
' next free code whenever the form is loaded or cleared.
Option Explicit On
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports GP.Comum.modComum
Public Class clrTORSATECTipoSituacaoFuncional
	Inherits SULibrary.SUControlador

	'--------------------------------------------------------------------------------------------
	'Sistema         : Gestao de Pessoal
	'Descricao       : Tabela CPA - Tipo Situacao Funcional
	'                  Controla o Form Tipo Situacao Funcional
	'--------------------------------------------------------------------------------------------

	Dim locPrimeiraVez As Short
	''' <summary>
	''' Set to -1 by TestaLido once a row has been shown, and reset to 0 by the callers that follow.
	''' </summary>
	Dim locTopicoExiste As Short
	Dim x As Short
	''' <summary>
	''' Holds the row being displayed; TestaLido reads it, so it must be open and on a row when
	''' TestaLido is called.
	''' </summary>
	Dim snpWk As DAORecordset


Public Sub cmdAnterior_Click()

	On Error GoTo ErrorHandler

	' Disabled during the query so repeated clicks cannot start overlapping reads; both the
	' empty-result and the success paths enable it again.
	cmdAnterior.Enabled = False

	Screen6.MousePointer = MousePointerConstants.vbHourglass

	'Exibe o codigo anterior a chave primaria
	glbSQL = "SELECT * FROM TORSATECSituacaoFuncional WHERE cdSituacaoFuncional in"
	' The subquery takes the largest code below the one on screen that is still above 9, and the
	' outer query returns that row.
	glbSQL = glbSQL & " (SELECT max(cdSituacaoFuncional) FROM TORSATECSituacaoFuncional " & "WHERE cdSituacaoFuncional < " & CInt(Val(mskcd.Text)) & "AND cdSituacaoFuncional > 9)"
	If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = -1 Then
		' No earlier code exists, so focus goes back to whichever field is editable and the
		' current record stays on screen.
		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			Screen6.MousePointer = MousePointerConstants.vbDefault
			cmdAnterior.Enabled = True
			If mskcd.Enabled Then
				supVoltaCampo(mskcd)
			Else
				supVoltaCampo(txtDs)
			End If
			Return
		End If
	Else
		Screen6.MousePointer = MousePointerConstants.vbDefault
		Return
	End If

	' The row is cloned into snpWk so that glbSnapShot, shared by every query, can be closed at
	' once.
	snpWk = glbSnapShot.Clone
	glbSnapShot.Close()

	TestaLido()

	' Delete and save are enabled according to permissions, and the code field is locked so the
	' key of a loaded record cannot be edited before saving.
	sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
	sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
	sbbButtonBar.Buttons("Limpa").Enabled = True
	mskcd.Enabled = False
	supVoltaCampo(txtDs)
	cmdAnterior.Enabled = True
	snpWk.Close()
	locTopicoExiste = 0

	Screen6.MousePointer = MousePointerConstants.vbDefault

	Exit Sub

	ErrorHandler:
	supTrataErro(Err, Nothing)

End Sub

Public Sub mskcd_ButtonClick()

	On Error GoTo ErrorHandler

	DoEvents6()

	Screen6.MousePointer = MousePointerConstants.vbHourglass

	glbTituloConsulta = "Tipo Situação da Pessoa"
	glbNomeTabela = "TORSATECSituacaoFuncional"
	' These globals configure supConsultaTabela: columns shown, their widths and headers, and
	' glbRetorno, the column whose value comes back in glbItemSelect.
	glbCampo = "[cdSituacaoFuncional]@[dsSituacaoFuncional]"
	glbTamanhoColunas = "7 120"
	glbNomeColunas = "[Código] [Descrição]"
	glbRetorno = "cdSituacaoFuncional"
	glbSQL = "SELECT * FROM TORSATECSituacaoFuncional WHERE cdSituacaoFuncional > 9"
	glbSQL = glbSQL + " ORDER BY dsSituacaoFuncional"

	' The lookup reaches the company database either by DAO database name or by ODBC connect
	' string, depending on the platform.
	If glbPlataforma = ePlataforma.Opjetivo Then
		glbConnect = ""
		glbNomeDatabase = glbDataBaseEmpresa.Name
	Else
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect
	End If

	supConsultaTabela("")

	' An empty selection means the lookup was closed without a choice; otherwise the chosen code
	' is loaded as if it had been typed.
	If glbItemSelect <> "" Then
		mskcd.Text = glbItemSelect
		Leitura()
	Else
		supVoltaCampo(mskcd)
	End If

	Screen6.MousePointer = MousePointerConstants.vbDefault

	Exit Sub

	ErrorHandler:
	supTrataErro(Err, Nothing)

End Sub

Public Sub sbbButtonBar_Exclui()

	Dim locMSG As String


	If Val(mskcd.Text) > 0 Then
		locMSG = "M0002 - Confirma a exclusão?"
	End If

	If supFMsgBox(locMSG) = vbYes Then

		On Error GoTo ErrorHandler

		' The delete runs only if the user is authorised, and the form is cleared only after the
		' commit succeeds.
		If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
			supBeginTrans()
			glbSQL = "DELETE FROM  TORSATECSituacaoFuncional"
			glbSQL = glbSQL & " WHERE cdSituacaoFuncional = " & Val(mskcd.Text)
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) = -1 Then
				supCommitTrans()
				supLimpaForm(Me.Form)
			Else
				supRollback()
			End If
		End If


		Screen6.MousePointer = MousePointerConstants.vbDefault

	End If

	Exit Sub

	ErrorHandler:
	Screen6.MousePointer = MousePointerConstants.vbDefault
	Select Case supVerificaErro(Err)
		Case eErro.Retentativa
			' Resume re-executes the statement that raised the error, so a retry repeats the
			' failed database call.
			Resume
		Case eErro.CancelaUsuario
		Case Else
			' Errors other than retry or user cancellation leave the form unchanged; cancellation
			' falls through and clears it.
			Return
	End Select

	supLimpaForm(Me.Form)

End Sub

Public Sub sbbButtonBar_Grava()

	' Save requires permission plus a filled code and description; otherwise it returns with no
	' message of its own.
	If Not supPermiteGravacao(Me.Form) Then Return
	If Not supCampoPreenchido(mskcd) Then Return
	If Not supCampoPreenchido(txtDs) Then Return

	Screen6.MousePointer = MousePointerConstants.vbHourglass

	On Error GoTo ErrorHandler

	If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then

		If glbPlataforma = ePlataforma.Opjetivo Then
		Else
			' The transaction covers both the existence check and the write, so the INSERT or
			' UPDATE decision and the write commit or roll back together.
			supBeginTrans()

			glbSQL = "SELECT TOP 1 * FROM TORSATECSituacaoFuncional "
			glbSQL = glbSQL & " where   cdSituacaoFuncional = " & Val(mskcd.Text)

			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) = -1 Then
				' No row with this code means a new record is inserted; an existing row gets its
				' description updated.
				If snpWork.EOF Then
					glbSQL = "INSERT INTO TORSATECSituacaoFuncional ("
					glbSQL = glbSQL & "cdSituacaoFuncional, "
					glbSQL = glbSQL & "dsSituacaoFuncional) VALUES ("
					glbSQL = glbSQL & Val(mskcd.Text) & ", "
					' The description goes through supDuplicaAspas and is then wrapped in Chr(34)
					' double-quote characters as a string literal.
					glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ")"
				Else
					glbSQL = "UPDATE TORSATECSituacaoFuncional SET "
					glbSQL = glbSQL & "dsSituacaoFuncional = " & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34)
					glbSQL = glbSQL & "WHERE cdSituacaoFuncional = " & Val(mskcd.Text)
				End If

				snpWork.Close()


				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) = -1 Then
					supCommitTrans()
				Else
					supRollback()
				End If
			Else
				supRollback()
			End If
			' The form is cleared whether the write committed or rolled back.
			supLimpaForm(Me.Form)
		End If

	End If

	Screen6.MousePointer = MousePointerConstants.vbDefault

	Exit Sub

	ErrorHandler:
	Screen6.MousePointer = MousePointerConstants.vbDefault
	Select Case supVerificaErro(Err)
		Case eErro.Retentativa
			Resume
		Case eErro.CancelaUsuario
			' Only a user cancellation clears the form here; after a save error the entered values
			' stay on screen.
			supLimpaForm(Me.Form)
	End Select
End Sub

Public Sub sbbButtonBar_Limpa()

	On Error GoTo Procedimento_Erro

	Limpa_form()

	' After clearing, the next free code is proposed again so a new record can be typed straight
	' away.
	sequencia()

	supVoltaCampo(mskcd)

	Screen6.MousePointer = MousePointerConstants.vbDefault

	Exit Sub

	Procedimento_Erro:
	supTrataErro(Err, Nothing)

End Sub


Public Sub cmdPrimeiro_Click()

	On Error GoTo ErrorHandler

	cmdPrimeiro.Enabled = False

	Screen6.MousePointer = MousePointerConstants.vbHourglass

	' Ordering ascending and taking TOP 1 returns the lowest code above 9.
	glbSQL = "SELECT TOP 1 * FROM TORSATECSituacaoFuncional " & " WHERE cdSituacaoFuncional > 9 ORDER BY cdSituacaoFuncional"


	If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = -1 Then
		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			Screen6.MousePointer = MousePointerConstants.vbDefault
			cmdPrimeiro.Enabled = True
			Exit Sub
		End If
	Else
		Screen6.MousePointer = MousePointerConstants.vbDefault
		Exit Sub
	End If

	snpWk = glbSnapShot.Clone
	glbSnapShot.Close()

	TestaLido()

	sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
	sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
	sbbButtonBar.Buttons("Limpa").Enabled = True

	mskcd.Enabled = False
	supVoltaCampo(txtDs)
	cmdPrimeiro.Enabled = True
	Screen6.MousePointer = MousePointerConstants.vbDefault
	locTopicoExiste = 0
	snpWk.Close()

	Exit Sub

	ErrorHandler:
	supTrataErro(Err, Nothing)

End Sub

Public Sub cmdProximo_Click()

	'-------------------------------------------------------------------------------------------
	'Objetivo: Exibir o proximo codigo da chave primaria
	'-------------------------------------------------------------------------------------------


	On Error GoTo ErrorHandler

	cmdProximo.Enabled = False

	Screen6.MousePointer = MousePointerConstants.vbHourglass

	'Exibe o codigo go proximo ao da chave primaria
	glbSQL = "SELECT TOP 1 * FROM TORSATECSituacaoFuncional" & " WHERE cdSituacaoFuncional > " & CInt(Val(mskcd.Text)) & " AND cdSituacaoFuncional > 9 ORDER BY cdSituacaoFuncional "

	If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = -1 Then
		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			Screen6.MousePointer = MousePointerConstants.vbDefault
			cmdProximo.Enabled = True
			If mskcd.Enabled Then
				supVoltaCampo(mskcd)
			Else
				supVoltaCampo(txtDs)
			End If
			Exit Sub
		End If
	Else
		Screen6.MousePointer = MousePointerConstants.vbDefault
		Exit Sub
	End If

	snpWk = glbSnapShot.Clone
	glbSnapShot.Close()

	TestaLido()

	sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
	sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
	sbbButtonBar.Buttons("Limpa").Enabled = True
	mskcd.Enabled = False
	supVoltaCampo(txtDs)
	cmdProximo.Enabled = True
	snpWk.Close()
	locTopicoExiste = 0
	Screen6.MousePointer = MousePointerConstants.vbDefault
	Exit Sub

	ErrorHandler:
	supTrataErro(Err, Nothing)

End Sub

Public Sub cmdUltimo_Click()


	On Error GoTo ErrorHandler

	cmdUltimo.Enabled = False

	Screen6.MousePointer = MousePointerConstants.vbHourglass

	' Descending order with TOP 1 returns the highest code above 9.
	glbSQL = "SELECT TOP 1 * FROM TORSATECSituacaoFuncional WHERE cdSituacaoFuncional > 9 ORDER BY cdSituacaoFuncional DESC"

	If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = -1 Then
		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			Screen6.MousePointer = MousePointerConstants.vbDefault
			cmdUltimo.Enabled = True
			Exit Sub
		End If
	Else
		Screen6.MousePointer = MousePointerConstants.vbDefault
		Exit Sub
	End If

	snpWk = glbSnapShot.Clone
	glbSnapShot.Close()

	TestaLido()

	sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
	sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
	sbbButtonBar.Buttons("Limpa").Enabled = True
	mskcd.Enabled = False
	supVoltaCampo(txtDs)
	cmdUltimo.Enabled = True
	snpWk.Close()
	locTopicoExiste = 0
	Screen6.MousePointer = MousePointerConstants.vbDefault

	Exit Sub

	ErrorHandler:
	supTrataErro(Err, Nothing)

End Sub

Public Sub Form_Load()

	On Error GoTo Procedimento_Erro

	ajustaPropriedadesPadrao(CType(Me.Form, VBLibrary.VB6Form))

	' Flag used by Form_Paint so the first paint clears the form once.
	locPrimeiraVez = -1

	Limpa_form()

	sequencia()

	Screen6.MousePointer = MousePointerConstants.vbDefault

	Exit Sub

	Procedimento_Erro:
	supTrataErro(Err, Nothing)

End Sub

Public Sub Form_Paint()

	On Error GoTo Procedimento_Erro

	' Paint events repeat, so the flag limits supLimpaForm to the first paint after load.
	If locPrimeiraVez = -1 Then
		locPrimeiraVez = 0

		supLimpaForm(Me.Form)

	End If


	Exit Sub

	Procedimento_Erro:
	supTrataErro(Err, Nothing)

End Sub

Private Sub Leitura()

	' Save is enabled before the read so that a code not found in the table can still be saved as
	' a new record.
	sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
	mskcd.Enabled = False
	txtDs.Clear()
	glbSQL = "SELECT * FROM TORSATECSituacaoFuncional where cdSituacaoFuncional = " & Val(mskcd.Text)
	If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) = -1 Then
		' When the code is not found, the fields stay empty and the code field remains locked,
		' ready for a new description.
		If snpWk.EOF Then
			locTopicoExiste = 0
			snpWk.Close()
		Else
			TestaLido()
			snpWk.Close()
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
			supVoltaCampo(txtDs)
			DoEvents6()
		End If
	Else
		Screen6.MousePointer = MousePointerConstants.vbDefault
	End If

End Sub

Private Sub Limpa_form()

	On Error GoTo Procedimento_Erro

	' Both buttons are disabled until a record is read or a code is entered, and the code field is
	' unlocked for typing.
	mskcd.Clear()
	txtDs.Clear()
	mskcd.Enabled = True
	sbbButtonBar.Buttons("Grava").Enabled = False
	sbbButtonBar.Buttons("Exclui").Enabled = False

	Exit Sub

	Procedimento_Erro:
	supTrataErro(Err, Nothing)

End Sub

Public Sub mskcd_Leave()

	On Error GoTo Procedimento_Erro

	' Stops if validation fails; an empty code sends focus back to the field instead of running a
	' lookup.
	If Not supValidaCampo(mskcd) Then Exit Sub

	If Not supCampoPreenchido(mskcd) Then
		supVoltaCampo(mskcd)
		Exit Sub
	End If

	locTopicoExiste = 0

	Leitura()

	Exit Sub

	Procedimento_Erro:
	supTrataErro(Err, Nothing)

End Sub

Private Sub sequencia()

	'--------------------------------------------------------------------------------------------
	'Descricao       : Determina qual e' o proximo codigo a ser utilizado
	'--------------------------------------------------------------------------------------------
	glbSQL = "SELECT MAX(cdSituacaoFuncional) as Ultimo FROM TORSATECSituacaoFuncional Where cdSituacaoFuncional > 9 "
	' If the query fails the current code text is left unchanged.
	If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> -1 Then
		Screen6.MousePointer = MousePointerConstants.vbDefault
		Exit Sub
	End If

	' se for diferente de nulo
	If Not IsNull(glbSnapShot("Ultimo").Value) Then
		'Recebe o ultimo codigo da base de dados +1
		mskcd.Text = glbSnapShot("Ultimo").Value + 1
		'se for nulo
	Else
		' With no code above 9 in the table, MAX returns null and the proposed code is 1;
		' otherwise it is the maximum plus one, so a maximum of 14 proposes 15.
		mskcd.Text = "1"
	End If
	'fechando snapshot
	glbSnapShot.Close()

End Sub
Private Sub TestaLido()
	'------------------------------------------------------------------------------------
	'Objetivo: Exibir as informacoes do banco de dados nos campos de tela
	'Trata nulos
	'------------------------------------------------------------------------------------

	mskcd.Text = snpWk("cdSituacaoFuncional").Value

	' A null or blank description clears the field instead of assigning the raw value.
	If IsNullOrSpace(snpWk("dsSituacaoFuncional").Value) Then
		txtDs.Clear()
	Else
		txtDs.Text = snpWk("dsSituacaoFuncional").Value
	End If

	' Marks that a record has been displayed; the navigation handlers reset this to 0 right after.
	locTopicoExiste = -1

End Sub
Public Sub txtDs_Leave()
	On Error GoTo ErrorHandler

	supValidaCampo(txtDs)

	Exit Sub

	ErrorHandler:
	supTrataErro(Err, Nothing)
End Sub


''' <summary>
''' The form is handed to the SUControlador base, which binds the control fields declared below.
''' </summary>
Public Sub New(parForm As SUControls.ISUForm)
		MyBase.New(parForm)
End Sub

''' <summary>
''' Form controls that the handlers read and write, declared WithEvents so their events can be
''' handled.
''' </summary>
Public WithEvents cmdAnterior As SUControls.ISUCommandButton
Public WithEvents mskcd As SUControls.ISUMask
Public WithEvents txtDs As SUControls.ISUMask
Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
Public WithEvents cmdPrimeiro As SUControls.ISUCommandButton
Public WithEvents cmdProximo As SUControls.ISUCommandButton
Public WithEvents cmdUltimo As SUControls.ISUCommandButton
End Class
