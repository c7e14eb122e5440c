' Partial controller for the legal-document form, covering the TCE-specific fields and the digital
' file linked to a document. FactoryTriggerTCE_Initialize picks a trigger object from the
' company's state code, and cmdConsultaDocto_Leave later asks that object for extra form height.
' The linked file's numeric ID is kept in txtCaminhoArquivo.Tag and its path in the Text.
' Download, view and delete all read the Tag, and delete resets both only after its transaction
' commits. Some leave/change handlers return without validating when focus is moving to
' cmdMovimento or cmdM.
Option Strict Off
Option Explicit On


Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum
Imports GARMETIX.GP.Utils
Imports GP.Extensoes
Imports GP.Global
Imports SULibrary

Partial Public Class clrAtoLegal
	Inherits SULibrary.SUControlador

	Dim glfDsMascara As VBLibrary.VB6FixedString
	Dim glfMascaraLotacao As String
	''' <summary>
	''' Document number used, trimmed and quote-doubled, in the LIKE match of the unlink update in
	''' cmdExcluiArquivoDigital_Click; nothing shown here assigns it.
	''' </summary>
	Dim glfNrDocto As String
	Dim glfInIncluir As Short
	Dim glfCdLotacao As Short
	Dim glfUsaMascara As Short
	Dim glfTamanho As Short
	Dim glfDsFundamentacao As Object
	Dim glfDsDocumento As String
	Dim snpTemp As VBLibrary.DAORecordset

	Private locFactoryTriggerTCE As ITriggerTCE

	Private Const ERROR_FILE_NOT_FOUND As Integer = 2
	Private Const ERROR_PATH_NOT_FOUND As Integer = 3
	Private Const ERROR_BAD_FORMAT As Integer = 11

	''' <summary>
	''' "SP" selects clsTriggerTCESPAtoLegal, "SC" selects clsTriggerFENRETECAtoLegal, and any other
	''' code, empty included, selects TriggerTCE. This must run before cmdConsultaDocto_Leave, which
	''' calls HeightCamposTCE on the field without a Nothing check.
	''' </summary>
	Private Sub FactoryTriggerTCE_Initialize()
		Dim qrSg As String = RetornaSiglaUFEmpresa()

		Try
			If qrSg = "SP" Then
				locFactoryTriggerTCE = New clsTriggerTCESPAtoLegal
			ElseIf qrSg = "SC" Then
				locFactoryTriggerTCE = New clsTriggerFENRETECAtoLegal
			Else
				locFactoryTriggerTCE = New TriggerTCE
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

#Region "Properties TCE"
	Private locParametrosTCE_lazy As SULibrary.clsContainer
	''' <summary>
	''' The getter creates an empty container on first read, and again after the setter assigns
	''' Nothing, so reads never return Nothing.
	''' </summary>
	Private Property locParametrosTCE() As SULibrary.clsContainer
		Set(ByVal valor As SULibrary.clsContainer)
			locParametrosTCE_lazy = valor
		End Set
		Get
			If locParametrosTCE_lazy Is Nothing Then
				locParametrosTCE_lazy = New SULibrary.clsContainer
			End If
			Return locParametrosTCE_lazy
		End Get
	End Property
#End Region

	Private Const SE_ERR_ACCESSDENIED As Short = 5
	Private Const SE_ERR_ASSOCINCOMPLETE As Short = 27
	Private Const SE_ERR_DDEBUSY As Short = 30
	Private Const SE_ERR_DDEFAIL As Short = 29
	Private Const SE_ERR_DDETIMEOUT As Short = 28
	Private Const SE_ERR_DLLNOTFOUND As Short = 32
	Private Const SE_ERR_FNF As Short = 2
	Private Const SE_ERR_NOASSOC As Short = 31
	Private Const SE_ERR_PNF As Short = 3
	Private Const SE_ERR_OOM As Short = 8
	Private Const SE_ERR_SHARE As Short = 26

#Region "Controls"
	Public WithEvents cboTipoSelecao As SUControls.ISUComboBox
	Public WithEvents cmdMovimento As SUControls.ISUCommandButton
	Public WithEvents cmdM As SUControls.ISUCommandButton
	Public WithEvents mskcdTipoDocumentoLegal As SUControls.ISUMask
	Public WithEvents lblTipoSelecao As SUControls.ISULabel
	Public WithEvents fraEdital As SUControls.ISUFrame
	Public WithEvents txtCaminhoArquivo As SUControls.ISUMask
	Public WithEvents mskDtAnoDocumento As SUControls.ISUMask
	Public WithEvents mskDtVigencia As SUControls.ISUMask
	Public WithEvents CMD As SUControls.SUCommonDialog
#End Region

#Region "Funções TCE"
	Public Sub cboTipoSelecao_Change()
		Try
			If Form.ActiveControl6 Is cmdMovimento Then Exit Sub
			If Form.ActiveControl6 Is cmdM Then Exit Sub

			If Not supValidaCampo(cboTipoSelecao) Then
				Exit Sub
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub cmdConsultaDocto_Leave()
		Try
			' Val of the looked-up inTipoEdital flag decides the layout. For example, "1" shows
			' the selection combo, hides the edital frame and sizes the form to 6385 plus the
			' trigger height. An empty or non-numeric result gives 0 and takes the other branch,
			' sized at 7585.
			If Not Val(BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "inTipoEdital", "")) = 0 Then
				'se for TCE mostra que auterou o ato legal
				cboTipoSelecao.Visible = True
				lblTipoSelecao.Visible = True
				fraEdital.Visible = False
				' Only the desktop environment repositions the button; both layouts keep it 1200
				' units apart, matching the 1200 difference in form height.
				If supAmbienteDesktop() Then
					CObj(cmdMovimento).top = 5620
				End If
				Call supFormHeight(Form, 6385 + locFactoryTriggerTCE.HeightCamposTCE())
			Else
				'Esconde
				cboTipoSelecao.Visible = False
				lblTipoSelecao.Visible = False

				fraEdital.Visible = True
				If supAmbienteDesktop() Then
					CObj(cmdMovimento).Top = 6820
				End If
				Call supFormHeight(Form, 7585 + locFactoryTriggerTCE.HeightCamposTCE())
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub cmdDownload_Click()
		Try
			Dim locArquivoBLL As New clsArquivoBLL
			Dim qrResultado As String
			' The Tag is converted to the file ID. An empty result string means nothing was saved,
			' so no message is shown.
			qrResultado = locArquivoBLL.ArquivoDownload(CDbl(Me.txtCaminhoArquivo.Tag))
			If qrResultado <> "" Then
				supSMsgBox("Arquivo salvo " & qrResultado, vbInformation)
			End If


		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub cmdExcluiArquivoDigital_Click()
		Try
			If supFMsgBox("Confirma a exclusão do arquivo digital" & vbCr &
										Me.txtCaminhoArquivo.Text & vbCr &
										" vinculado ao documento legal?", vbYesNo, 0) = vbNo Then
				Exit Sub
			End If
			Dim retorno As Short
			' A Tag of 0 means no file is linked, so nothing is deleted after the confirmation.
			If CDbl(Me.txtCaminhoArquivo.Tag) = 0 Then
				Exit Sub
			End If

			' Deleting the file record and clearing the document's link share one transaction. A
			' failed delete, a failed update or an exception rolls back, and the exception is
			' rethrown to the outer handler.
			Call supBeginTrans()
			Try

				Dim locArquivoBLL As New clsArquivoBLL
				If Not locArquivoBLL.ExcluiArquivoPorID(CDbl(Me.txtCaminhoArquivo.Tag)) Then
					If locArquivoBLL.TemErro() Then
						supSMsgBox(locArquivoBLL.ObtemErro(), vbExclamation)
					End If
					Call supRollback()
					Exit Sub
				End If

				' Sets the link back to ID 0 and an empty path for the row matched by type code,
				' year and document number. The number sits inside double quotes with embedded
				' quotes doubled.
				retorno = supCreateRecordset(String.Format("UPDATE DocumentoLegal SET 
                    	ID_ARQUIVO = 0
                    	,dsCaminhoArquivo = ''
                    WHERE CdTipoDocumentoLegal = {0}
                    	AND DtAnoDocumentoLegal = {1}
                    	AND NrDocumentoLegal LIKE ""{2}"" ", Val(mskcdTipoDocumentoLegal.Text), Val(mskDtAnoDocumento.Text), supDuplicaAspas(Trim(glfNrDocto))),
                         0,
                         glbDataBaseEmpresa,
                         glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpCmdExecute, glbPlataforma)

				' retorno is a Short, so a zero result makes Not retorno true and rolls back.
				If Not retorno Then
					Call supRollback()
					Exit Sub
				End If
				Call supCommitTrans()
			Catch ex As Exception
				supRollback()
				Throw
			End Try
			' This runs only after commit. The Tag becomes "0" and the text is cleared so the
			' other file buttons see no linked file, and HabilitaDesabilitaVisualizarArquivo
			' refreshes their state.
			Me.txtCaminhoArquivo.Tag = CStr(0)
			Me.txtCaminhoArquivo.Clear()
			Call HabilitaDesabilitaVisualizarArquivo()

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub cmdM_Click()
		Try
			Call cmdMovimento_Click()
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub cmdVisualizarArquivo_Click()
		Try
			' A non-numeric Tag means no file ID is available to open.
			If Not VBLibrary.VB6Methods.IsNumeric6(Me.txtCaminhoArquivo.Tag) Then
				Exit Sub
			End If

			Dim locArquivoBLL As New clsArquivoBLL
			' Loads the file record so NM_ARQUIVO is filled before it is used in the temporary
			' name.
			locArquivoBLL.Obtem(CInt(Me.txtCaminhoArquivo.Tag))

			' The local name is the user code, then Timer seconds formatted as six digits, then
			' the stored file name. For example, user 12 at Timer 3600.25 viewing a.pdf gives
			' "12003600a.pdf".
			locArquivoBLL.ArquivoVisualiza(Form, CDbl(Me.txtCaminhoArquivo.Tag), glbCdUsuario & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0) & locArquivoBLL.NM_ARQUIVO)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub mskDtVigencia_Leave()
		' Uses On Error rather than Try, so any failure below jumps to TrataErro.
		On Error GoTo TrataErro

		If Form.ActiveControl6 Is cmdMovimento Then Exit Sub
		If Form.ActiveControl6 Is cmdM Then Exit Sub

		If Not supValidaCampo(mskDtVigencia) Then
			Exit Sub
		End If

		' supValidaData runs first; IsDate6 is a second check that shows a message and returns
		' focus to the field on an invalid date.
		If Not supValidaData(mskDtVigencia) Then Exit Sub

		If mskDtVigencia.Text <> "" Then
			If Not VBLibrary.VB6Methods.IsDate6(mskDtVigencia.Text) Then
				Call supSMsgBox("Data de Vigência inválida.", vbInformation)
				Call supVoltaCampo(mskDtVigencia)
			End If
		End If

		Exit Sub
TrataErro:
		Call supTrataErro(Err, Nothing)
	End Sub

	Public Sub txtCaminhoArquivo_ButtonClick()

		Dim qrNmArquivo As String = ""
		Dim qrCaminhoPadrao As String = ""
		Dim qrCaminhoArquivo As String = ""
		Dim qrPosicaoBarraInvertida As Short
		Dim Action As Integer
		Dim InitDir As String = ""
		Dim Filter As String = ""
		Dim DialogTitle As String = ""
		Dim FilterIndex As Short
		Dim DefaultExt As String = ""

		Try
			VBLibrary.VB6Methods.DoEvents6()
			Action = 2048
			Filter = "*.*"
			DialogTitle = "Caminho do Arquivo "
			FilterIndex = 1
			DefaultExt = "Todos os Arquivos (*.*)"
			Dim cdImagem As Short = 1
			qrCaminhoPadrao = Left(CStr(VBLibrary.VB6VariantMethods.CurDir6("")), 2)
			qrCaminhoPadrao = CStr(VBLibrary.VB6VariantMethods.CurDir6(""))

			' Walks p down from the last character. InStr(p, text, "\") finds a backslash at or
			' after p, so the first hit is the last backslash. For "C:\docs\a.pdf", positions 13
			' to 9 find none, and p=8 splits it into "C:\docs\" and "a.pdf". With no backslash,
			' both parts stay " ".
			If Trim(Me.txtCaminhoArquivo.Text) <> "" Then
				qrCaminhoPadrao = " "
				qrNmArquivo = " "
				qrPosicaoBarraInvertida = VBLibrary.VB6Methods.Len6(Me.txtCaminhoArquivo.Text)

				Do While qrPosicaoBarraInvertida >= 1
					If InStr(qrPosicaoBarraInvertida, Me.txtCaminhoArquivo.Text, "\", CompareMethod.Text) > 0 Then
						qrCaminhoPadrao = Mid(Me.txtCaminhoArquivo.Text, 1, InStr(qrPosicaoBarraInvertida, Me.txtCaminhoArquivo.Text, "\", CompareMethod.Text))
						qrNmArquivo = Mid(Me.txtCaminhoArquivo.Text, VBLibrary.VB6Methods.Len6(qrCaminhoPadrao) + 1, VBLibrary.VB6Methods.Len6(Me.txtCaminhoArquivo.Text))
						Exit Do
					End If
					qrPosicaoBarraInvertida = qrPosicaoBarraInvertida - 1
				Loop
			End If

			' The dialog starts from qrCaminhoPadrao. Only a True return, meaning a file was
			' chosen, replaces the field text with CMD.FileName.
			If Seleciona_Arquivo(Action, InitDir, qrCaminhoPadrao, Filter, DialogTitle, FilterIndex, DefaultExt, cdImagem) Then

				' Condições para caso o usuário clique em cancelar o arquivo não Mudar de lugar papa. 
				Me.txtCaminhoArquivo.Text = CMD.FileName

				qrCaminhoPadrao = " "
				qrNmArquivo = " "
				qrPosicaoBarraInvertida = VBLibrary.VB6Methods.Len6(Me.txtCaminhoArquivo.Text)

				' Same backward scan as above, now on the chosen file name, to split folder from
				' file name before rebuilding the path.
				Do While qrPosicaoBarraInvertida >= 1
					If InStr(qrPosicaoBarraInvertida, Me.txtCaminhoArquivo.Text, "\", CompareMethod.Text) > 0 Then
						qrCaminhoPadrao = Mid(Me.txtCaminhoArquivo.Text, 1, InStr(qrPosicaoBarraInvertida, Me.txtCaminhoArquivo.Text, "\", CompareMethod.Text))
						qrNmArquivo = Mid(Me.txtCaminhoArquivo.Text, VBLibrary.VB6Methods.Len6(qrCaminhoPadrao) + 1, VBLibrary.VB6Methods.Len6(Me.txtCaminhoArquivo.Text))
						Exit Do
					End If
					qrPosicaoBarraInvertida = qrPosicaoBarraInvertida - 1
				Loop

				qrCaminhoArquivo = qrNmArquivo

				If qrCaminhoPadrao = "" Then
					qrCaminhoPadrao = CStr(VBLibrary.VB6VariantMethods.CurDir6(""))
				End If

				' Adds a separator only when the folder part does not already end with a
				' backslash.
				If Right(qrCaminhoPadrao, 1) = "\" Then
					Me.txtCaminhoArquivo.Text = qrCaminhoPadrao & Trim(qrCaminhoArquivo)
				Else
					Me.txtCaminhoArquivo.Text = qrCaminhoPadrao & "\" & Trim(qrCaminhoArquivo)
				End If
				' Focus is returned to the field and a Tab keystroke is queued, so focus then
				' moves off it; after that the view/delete buttons are refreshed for the new path.
				supVoltaCampo(Me.txtCaminhoArquivo)
				SendKeys("{TAB}", False)
				Call HabilitaDesabilitaVisualizarArquivo()
			End If


		Catch ex As Exception

			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
#End Region

End Class
