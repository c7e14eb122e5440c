' Edits the PORTAL_PARAMETROS row keyed by the portal instance that clsPortalServidorBLL resolves
' from glbCdEmpresa: SMTP server, sender e-mail and XOR-encrypted password, port, SSL, password
' renewal days, URL, SMTP user, the e-mail recovery flag, the dismissed-employees flag with its
' cutoff date, and a logo kept as a blob in the IMAGEM table. Form_Load builds the instance object
' and calls Leitura, which fills the controls and keeps the loaded values in the loc* fields as a
' baseline. sbbButtonBar_Grava compares the screen with that baseline, then inserts or updates the
' row and inserts, rewrites or deletes the logo inside one transaction. The stored logo is written
' to a temporary file whose path is kept in locTempAtual, so the next load or Form_Unload can
' delete it. Every query is assembled in the shared glbSQL global, so each statement must run
' before the next one is built.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUCRYPTO
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Public Class clrPortalParametrosLogin
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Date read from DT_CONSIDERADEMITIDOS, or "01/01/1900" when it is null or there is no row;
	''' chkConsideraDemitidos_Click and mskDataLimite_Leave put it back into an empty date field.
	''' </summary>
	Dim locDataInformada As String = ""
	Dim glfOpcaoLogon As Short

	''' <summary>
	''' Checkbox state at load time; the Short value is converted, so any non-zero value becomes
	''' True. Grava compares it with the current checkbox to decide whether to warn about divergent
	''' logins.
	''' </summary>
	Dim locAlteradoDemitidos As Boolean

	''' <summary>
	''' Date text baseline taken at load; Grava compares it with mskDataLimite.Text as the second
	''' trigger for the divergent-login warning.
	''' </summary>
	Dim locDtAlteradoDemitidos As String = ""

	Private locAlturaMaxima As Short
	Private locLarguraMaxima As Short
	Private locTamanhoMaximo As Integer

	''' <summary>
	''' File name of the logo currently stored in IMAGEM, or empty when there is none; a mask text
	''' that differs from it means a newly picked file that Grava must check and upload.
	''' </summary>
	Private locLogotipoAtual As String = ""
	Private locClsImagem As clsImagem
	''' <summary>
	''' Path of the temporary file last written by carregaImagemBanco; removeImagemTemp deletes it.
	''' </summary>
	Private locTempAtual As String = ""

	''' <summary>
	''' Supplies InstanciaID, the key used by every query in this class, and InstanciaNome for the
	''' audit message.
	''' </summary>
	Private glfPortalSevidorInstancia As clsPortalServidorBLL

	Public WithEvents mskServidor As SUControls.ISUMask

	Public WithEvents mskEmailResponsavelCC As SUControls.ISUMask

	Public WithEvents mskSenhaEmail As SUControls.ISUMask

	Public WithEvents mskAdministradorWeb As SUControls.ISUMask

	Public WithEvents mskDiasRenovacaoSenha As SUControls.ISUMask

	Public WithEvents chkConsiderarValidacaoComEmail As SUControls.ISUCheckBox

	Public WithEvents mskUsuario As SUControls.ISUMask

	Public WithEvents chkConsideraDemitidos As SUControls.ISUCheckBox

	Public WithEvents chkUtilizaSSL As SUControls.ISUCheckBox

	''' <summary>
	''' Enabled only while chkConsideraDemitidos is checked; its text is compared with
	''' locDtAlteradoDemitidos on save.
	''' </summary>
	Public WithEvents mskDataLimite As SUControls.ISUMask

	Public WithEvents mskPortaSMTP As SUControls.ISUMask

	Public WithEvents mskUrlDs As SUControls.ISUMask

	''' <summary>
	''' Holds a full path after browsing, or only the file name after loading or saving; Grava tells
	''' the two apart by comparing it with locLogotipoAtual.
	''' </summary>
	Public WithEvents mskLogotipo As SUControls.ISUMask

	Public WithEvents cmdExclui As SUControls.ISUCommandButton

	Public WithEvents ImageLogotipo As SUControls.ISUImage
	''' <summary>
	''' File dialog used only by mskLogotipo_ButtonClick.
	''' </summary>
	Friend WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

	Public WithEvents mskNrTentativasAcesso As SUControls.ISUMask


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Desabilita os objetos da tela
	''' </summary>
	''' 
	''' <param name="desab">Boolean</param>
	'''---------------------------------------------------------------------------------------------
	Private Sub DesabilitaCamposTela(Optional ByVal desab As Object = False)

		' Each control takes the argument directly, so True enables and False disables; Grava
		' passes False and Limpa_form passes True. mskNrTentativasAcesso and cmdExclui are not set
		' here.
		mskServidor.Enabled = desab
		mskEmailResponsavelCC.Enabled = desab
		mskSenhaEmail.Enabled = desab
		mskAdministradorWeb.Enabled = desab
		mskDiasRenovacaoSenha.Enabled = desab
		chkConsiderarValidacaoComEmail.Enabled = desab
		mskUsuario.Enabled = desab
		chkConsideraDemitidos.Enabled = desab
		chkUtilizaSSL.Enabled = desab
		mskDataLimite.Enabled = desab
		mskPortaSMTP.Enabled = desab
		mskUrlDs.Enabled = desab
		mskLogotipo.Enabled = desab

	End Sub
	

	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Quando o usuário clica em CheckBox DataLimite Dias, o sistema habilita o campo
	''' </summary>
	''' 
	''' <remarks>Clique do botão</remarks>
	'''---------------------------------------------------------------------------------------------
	Public Sub chkConsideraDemitidos_Click()

		Try

			' The checkbox Value converts to Enabled, so 0 disables the date field and any
			' non-zero value enables it.
			mskDataLimite.Enabled = chkConsideraDemitidos.Value
			' Unchecking wipes the date; checking again with an empty field restores
			' locDataInformada, that is the date loaded from the database or "01/01/1900".
			If chkConsideraDemitidos.Value = 0 Then
				mskDataLimite.Clear()
			Else
                If mskDataLimite.Text = "" Then
                    mskDataLimite.Text = locDataInformada

                End If
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub
    Public Sub cmdExclui_Click()

        Try

            ' Removal only changes the screen: the delete button is disabled and the form shrinks.
            ' The IMAGEM row is deleted later by Grava, which sees an empty mask while
            ' locLogotipoAtual still holds a name and calls deletaImagem.
            habilitaImagem(False)
            mskLogotipo.Clear()

            If SULibrary.modSULIB.supAmbienteDesktop Then
                ' LoadPicture6 with no file gives an empty picture; this is done only on desktop.
                CObj(ImageLogotipo).Picture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz o descarregamento do formulário
	''' </summary>
	''' 
	''' <remarks>Ativação do form</remarks>
	'''---------------------------------------------------------------------------------------------
	Public Sub Form_Unload(ByRef Cancel As Short)

		' The temp logo file is deleted on unload; the empty argument leaves locTempAtual
		' unchanged.
		Try

			' Imagem  
			removeImagemTemp("")

			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz o tratamento de erro da data digitada
	''' </summary>
	''' 
	''' <remarks>Inserção do LostFocus</remarks>
	'''---------------------------------------------------------------------------------------------
	Public Sub mskDataLimite_Leave()

		Try

            ' An empty date is refilled with locDataInformada before validation, so leaving the
            ' field never leaves it blank.
            If mskDataLimite.Text = "" Then
                mskDataLimite.Text = locDataInformada
            End If


            ' Two checks run in turn: supValidaData first, then IsDate6 with its own message.
            ' Either failure sends focus back with supVoltaCampo.
            If Not supValidaData(mskDataLimite, Nothing) Then
				supVoltaCampo(mskDataLimite)
            ElseIf Not IsDate6(mskDataLimite.Text) Then
                supSMsgBox("Data inválida!", MB_EXCLAMATION)
                supVoltaCampo(mskDataLimite)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz a validação do email digitado
	''' </summary>
	''' 
	''' <remarks>LostFocus do campo</remarks>
	'''---------------------------------------------------------------------------------------------
	Public Sub mskEmailResponsavelCC_Leave()

		Try

			' Leaves quietly when either library check fails, so only a filled field reaches the
			' format check.
			If Not supValidaCampo(mskEmailResponsavelCC) Then Exit Sub

			If Not supCampoPreenchido(mskEmailResponsavelCC) Then Exit Sub

            ' ValidaEmail gives an empty string for an accepted address and a non-empty one
            ' otherwise; the result goes into the shared glbRetorno.
            glbRetorno = ValidaEmail(mskEmailResponsavelCC.Text)

            If glbRetorno <> "" Then
                ' A expressão do email não está válido
                supSMsgBox("E-mail inválido.", MB_EXCLAMATION)
                ' Focus returns to the field, and the SMTP user is not filled from a rejected
                ' address.
                supVoltaCampo(mskEmailResponsavelCC)

                Exit Sub

            End If

            If Trim(mskUsuario.Text) = "" Then
                mskUsuario.Text = mskEmailResponsavelCC.Text

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Verifica se o arquivo existe
	''' </summary>
	''' 
	'''<param name="Arquivo">Arquivo a ser validado</param>
	'''
	'''<returns>Boolean</returns>
	'''---------------------------------------------------------------------------------------------
	Private Function existeArquivo(ByVal Arquivo As String) As Boolean

		Dim bRetorno As Boolean

		bRetorno = True

		' Dir6 returns the matching name, or an empty string when nothing matches; the result is
		' False only in that case.
		If Dir6(Arquivo, FileAttribute.Normal) = "" Then
			bRetorno = False

		End If

		existeArquivo = bRetorno

	End Function


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Carrega imagem do banco 
	''' No banco a imagem é salva no formato byte()
	''' Para inserir isso, será necessário gerar o arquivo primeiro, depois mandar como byte
	''' para o banco de dados
	''' </summary>
	''' 
	'''<returns>string</returns>
	'''---------------------------------------------------------------------------------------------
	Private Function carregaImagemBanco() As String

		Dim sSQL As String
		Dim oRsArquivo As DAORecordset

		Dim iArquivo As Short

		Dim intI As Integer
		Dim shtTamanho As Short
		Dim lngTamanho As Integer
		Dim bytLeitura() As Byte
		Dim shtTamanhoLeitura As Short

		Dim lngArquivo As String = ""
		' Starts as "" so every early exit returns an empty path, which Leitura then passes to
		' LoadPicture6.
		carregaImagemBanco = ""


		' The join picks the IMAGEM row whose ID equals ID_IMAGEM in this instance's parameters
		' row. The function leaves early when the query fails, finds no row, or the blob has size
		' zero.
		sSQL = "SELECT NM_IMAGEM, IMAGEM FROM IMAGEM "
		sSQL = sSQL & "INNER JOIN PORTAL_PARAMETROS ON "
		sSQL = sSQL & " ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID
		sSQL = sSQL & " AND PORTAL_PARAMETROS.ID_IMAGEM = IMAGEM.ID"

		If Not supCreateRecordset(sSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma, oRsArquivo) Then
			Exit Function

		End If

		If oRsArquivo.EOF Then
			oRsArquivo.Close()

			Exit Function

		ElseIf oRsArquivo("imagem").FieldSize = 0 Then
			Exit Function

		End If

		' The temp file takes the stored image name under glbDiretorioTemp. The picture is blanked
		' and any existing file with that name is deleted, so the blob is written into a new file.
		lngArquivo = glbDiretorioTemp & oRsArquivo("NM_IMAGEM").Value

		If supAmbienteDesktop() Then
			CObj(ImageLogotipo).Picture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)

		End If

		If Dir6(lngArquivo, FileAttribute.Normal) <> "" Then
			Kill(lngArquivo)

		End If

		iArquivo = FreeFile6(0)
		FileOpen6(iArquivo, lngArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

		' Deletes the file written by the previous load and records this path in its place, so
		' only one temp logo is tracked at a time; Form_Unload removes the last one.
		removeImagemTemp(lngArquivo)

		' The path is returned even though the bytes are written below; the caller only uses it
		' after this function has returned.
		carregaImagemBanco = lngArquivo

		' The blob is copied in 16384-byte chunks. Example: 40000 bytes gives div 2 and rest 7232,
		' so there are three reads at offsets 0, 16384 and 32768, of 16384, 16384 and 7232 bytes.
		' When the size is an exact multiple, the last pass reads zero bytes.
		shtTamanhoLeitura = 16384
		lngTamanho = oRsArquivo("imagem").FieldSize

		Dim div As Integer = lngTamanho \ shtTamanhoLeitura
		Dim rest As Short = lngTamanho Mod shtTamanhoLeitura
		shtTamanho = shtTamanhoLeitura
		For intI = 0 To div

			' Only the final pass uses the remainder; every earlier pass reads a full chunk.
			If intI = div Then
				shtTamanho = rest

			End If

			bytLeitura = oRsArquivo("imagem").GetChunk(intI * shtTamanhoLeitura, shtTamanho)
			FilePut6(iArquivo, bytLeitura, -1, False, False)
		Next intI

		FileClose6(iArquivo)
		oRsArquivo.Close()

	End Function


	Private Sub removeImagemTemp(Optional ByVal parArquivo As String = "")

		' With no temp file recorded this does nothing. Otherwise it deletes that file if it still
		' exists, then records parArquivo as the new temp file when the argument is non-empty.
		If locTempAtual = "" Then
			Exit Sub

		End If

		If Dir6(locTempAtual, FileAttribute.Normal) <> "" Then
			Kill(locTempAtual)

		End If

		If parArquivo <> "" Then
			locTempAtual = parArquivo

		End If

	End Sub


	Public Sub mskLogotipo_ButtonClick()

		Dim sLogMarcaAnterior As String

		' Browsing is offered only in the desktop environment.
		If Not supAmbienteDesktop() Then
			Exit Sub

		End If

		sLogMarcaAnterior = ""

		' From here on, errors are stored in Err instead of being raised. With CancelError set,
		' cancelling the dialog leaves Err.Number non-zero, and the check below treats that like
		' any other dialog failure.
		On Error Resume Next

		'Caixa de Dialogo (Arquivo)
		cmdAchaArquivo.FileName = ""
		' The filter offers only gif, jpg and jpeg, the same extensions validaExtensao accepts.
		cmdAchaArquivo.Filter = "Imagens (*.gif,*.jpg,*.jpeg)|*.gif;*.jpg;*.jpeg;"
		cmdAchaArquivo.FilterIndex = 1
		cmdAchaArquivo.CancelError = True

		cmdAchaArquivo.InitDir = App6.Path
		cmdAchaArquivo.FileName = ""
		cmdAchaArquivo.DialogTitle = "Abrir"
		' Action = 1 opens the file-open dialog.
		cmdAchaArquivo.Action = 1

		' Taken after the dialog but before the mask changes, so it holds the path or name shown
		' before browsing.
		sLogMarcaAnterior = mskLogotipo.Text

		If Err.Number = 0 Then

			' The picked file must end in gif, jpg or jpeg; otherwise the mask keeps its old
			' value.
			If Not validaExtensao(cmdAchaArquivo.FileName) Then
				supSMsgBox("Extensão de arquivo inválido. O arquivo deve ser jpg, jpeg ou gif.", MB_EXCLAMATION)
				Exit Sub

			End If

			mskLogotipo.Text = cmdAchaArquivo.FileName

			If supAmbienteDesktop() Then
				' The picture is blanked before the new file is loaded, so a failed load does not
				' leave the old image on screen.
				CObj(ImageLogotipo).Picture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)

			End If

			On Error Resume Next

			If supAmbienteDesktop() Then
				CObj(ImageLogotipo).Picture = LoadPicture6(mskLogotipo.Text, Nothing, Nothing, Nothing, Nothing)

			End If

			' A non-zero error here comes from the picture load or another step after the dialog.
			' The logo is then cleared from the screen and the image area closed; a good load
			' opens the area.
			If Err.Number > 0 Then
				supSMsgBox("A imagem do logotipo é inválida, deve ser do tipo .jpg, .jpeg ou .gif", MB_EXCLAMATION)

				mskLogotipo.Clear()

				locLogotipoAtual = ""
				habilitaImagem(False)

			Else
				habilitaImagem(True)

			End If

		Else
			' After a cancel, an earlier value is put back unchanged; when there was none, the
			' image area is closed.
			If sLogMarcaAnterior <> "" Then
				mskLogotipo.Text = sLogMarcaAnterior

			Else
				mskLogotipo.Clear()
				habilitaImagem(False)

			End If

		End If

	End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz tratamento de erro da Porta SMTP
	''' </summary>
	''' 
	''' <remarks>Inserção do LostFocus</remarks>
	'''---------------------------------------------------------------------------------------------
	Public Sub mskPortaSMTP_Leave()

		Try

			' Only the two library checks run; their result just ends the handler early.
			If Not supValidaCampo(mskPortaSMTP) Then Exit Sub

			If Not supCampoPreenchido(mskPortaSMTP) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz o tratamento de erro da senha do email
	''' </summary>
	''' 
	''' <remarks>Inserção do LostFocus</remarks>
	'''---------------------------------------------------------------------------------------------
	Public Sub mskSenhaEmail_Leave()

		Try

			' Same two library checks as the other Leave handlers, with no further effect here.
			If Not supValidaCampo(mskSenhaEmail) Then Exit Sub

			If Not supCampoPreenchido(mskSenhaEmail) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz tratamento de erro do servidor de email
	''' </summary>
	''' 
	''' <remarks>LostFocus do campo</remarks>
	'''---------------------------------------------------------------------------------------------
	Public Sub mskServidor_Leave()


		Try

			' The server field gets only the library validity and filled checks.
			If Not supValidaCampo(mskServidor) Then Exit Sub

			If Not supCampoPreenchido(mskServidor) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz a gravação do formulário
	''' </summary>
	''' 
	''' <remarks>Clique do botão</remarks>
	'''---------------------------------------------------------------------------------------------
	Public Sub sbbButtonBar_Grava()


        Dim oRsConfig As DAORecordset
        Dim bUsaLogoEmpresaTela As Boolean = False

        ' Authorization is checked before any validation and checked again just before writing.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        On Error GoTo TrataErro

        ' A null renewal-days value is replaced with "0" before it is saved as a number.
        If IsNull(mskDiasRenovacaoSenha.Text) Then
            mskDiasRenovacaoSenha.Text = "0"
        End If

        ' Required fields are checked in this order: e-mail, password, server, URL, port. The
        ' first one that fails ends the save with nothing written.
        If Not supValidaCampo(mskEmailResponsavelCC) Then Exit Sub
        If Not supCampoPreenchido(mskEmailResponsavelCC) Then Exit Sub

        If Not supValidaCampo(mskSenhaEmail) Then Exit Sub
        If Not supCampoPreenchido(mskSenhaEmail) Then Exit Sub

        If Not supValidaCampo(mskServidor) Then Exit Sub
        If Not supCampoPreenchido(mskServidor) Then Exit Sub

        If Not supValidaCampo(mskUrlDs) Then Exit Sub
        If Not supCampoPreenchido(mskUrlDs) Then Exit Sub

        If Not supValidaCampo(mskPortaSMTP) Then Exit Sub
        If Not supCampoPreenchido(mskPortaSMTP) Then Exit Sub


        ' No logotipo não pode ser digitado uma imagem inválida
        If (mskLogotipo.Text <> "" And locLogotipoAtual <> mskLogotipo.Text) Then

            ' These checks apply only to a newly picked path. A logo already stored shows just its
            ' file name, which equals locLogotipoAtual, so it skips them.
            If Not existeArquivo(mskLogotipo.Text) Then
                supSMsgBox("O arquivo de Logotipo da Empresa não foi encontrado.", MB_EXCLAMATION)
                mskLogotipo.Clear()
                supVoltaCampo(mskLogotipo)
                Exit Sub

            ElseIf Not validaExtensao(mskLogotipo.Text) Then

                supSMsgBox("Extensão de arquivo inválido. O arquivo deve ser jpg, jpeg, png ou gif.", MB_EXCLAMATION)
                supVoltaCampo(mskLogotipo)
                Exit Sub

            ElseIf Trim(converteArquivoValido(mskLogotipo.Text)) = "" Then

                ' converteArquivoValido strips reserved characters. For example "\\:?" becomes ""
                ' and is refused, while "C:\img\a.gif" becomes "Cimga.gif" and passes.
                supSMsgBox("O campo Logotipo da Empresa não pode ser composto apenas pelos caracteres "" * < > : ? \ / .", MB_EXCLAMATION)
                mskLogotipo.Clear()
                supVoltaCampo(mskLogotipo)

                Exit Sub

            End If

        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        Dim sMsg As String

        ' The jump lands on the label that follows right away, so every platform reaches the same
        ' check.
        If glbPlataforma = 1 Then
            GoTo AtualizaDados

        End If

        ' Se foi alterado o campo Considera Demitidos ou o campo Data Limite
AtualizaDados:
        ' Warns when the checkbox differs from its load-time state or the date text differs from
        ' its baseline. The exception is a box unchecked at load and still unchecked, with a
        ' baseline date present. Example: loaded unchecked, Leitura clears the date, so "" differs
        ' from "01/01/1900", yet the exception keeps the warning from showing.
        If Not (locAlteradoDemitidos = (chkConsideraDemitidos.Value = 1)) Or locDtAlteradoDemitidos <> mskDataLimite.Text Then

            If Not (locAlteradoDemitidos = False And chkConsideraDemitidos.Value = 0 And locDtAlteradoDemitidos <> "") Then
                supSMsgBox("Com esta alteração, é necessário verificar se existe Login divergente.", MB_EXCLAMATION)

            End If

        End If


        ' Everything from here to supCommitTrans runs in one transaction. Each statement below
        ' that fails calls supRollback and jumps to NSaida.
        supBeginTrans()

        glbSQL = "SELECT ID FROM PORTAL_PARAMETROS"
        glbSQL = glbSQL & " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma, oRsConfig) Then
            Exit Sub

        End If

        ' With no row for this instance the code INSERTs; otherwise the ID of the first row drives
        ' an UPDATE.
        If oRsConfig.EOF Then

            glbSQL = "INSERT INTO PORTAL_PARAMETROS ("
            glbSQL = glbSQL & "ID_INSTANCIA, "
            glbSQL = glbSQL & "DS_SMTP_NOME, "
            glbSQL = glbSQL & "DS_SMTP_EMAIL, "
            glbSQL = glbSQL & "DS_SMTP_SENHA, "
            glbSQL = glbSQL & "IN_CONSIDERADEMITIDOS, "
            glbSQL = glbSQL & "DT_CONSIDERADEMITIDOS, "
            glbSQL = glbSQL & "NR_SMTP_PORTA, "
            glbSQL = glbSQL & "IN_SMTP_SSL, "
            glbSQL = glbSQL & "NR_DIAS_RENOVACAO_SENHA, "
            glbSQL = glbSQL & "DS_URL_VALIDA,"
            glbSQL = glbSQL & "DS_SMTP_USUARIO,"
            glbSQL = glbSQL & "IN_RECUPERAR_SENHA_EMAIL"
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & glfPortalSevidorInstancia.InstanciaID & ","
            glbSQL = glbSQL & """" & supDuplicaAspas(mskServidor.Text) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas(mskEmailResponsavelCC.Text) & ""","

            ' The password is encrypted with the e-mail text as key, and only when both fields are
            ' filled; otherwise an empty string is stored. Leitura decrypts with the e-mail read
            ' from the same row, so the two are always saved together.
            If mskEmailResponsavelCC.Text <> "" And mskSenhaEmail.Text <> "" Then
                glbSQL = glbSQL & """" & supDuplicaAspas(supCriptografaXOR(mskSenhaEmail.Text, mskEmailResponsavelCC.Text)) & ""","

            Else
                glbSQL = glbSQL & "'',"

            End If

            glbSQL = glbSQL & chkConsideraDemitidos.Value & ","
            ' An unchecked box stores NULL. A checked box with an empty date stores 01/01/1900;
            ' otherwise the mask's formatted date is stored, converted to mm/dd/yyyy between #
            ' delimiters.
            If chkConsideraDemitidos.Value = 0 Then
                'Se o campo não foi marcado, não gravar a data
                glbSQL = glbSQL & "NULL, "
            Else
                If mskDataLimite.Text = "" Then
                    glbSQL = glbSQL & "#" & Format6("01/01/1900", "mm/dd/yyyy", 0, 0) & "#, "
                Else
                    glbSQL = glbSQL & "#" & Format6(mskDataLimite.FormattedText, "mm/dd/yyyy", 0, 0) & "#, "

                End If
            End If
            ' Val keeps the leading number and Str adds a leading space: "587" becomes " 587", and
            ' text with no leading number becomes " 0".
            glbSQL = glbSQL & Str(Val(mskPortaSMTP.Text)) & ","
            glbSQL = glbSQL & CStr(chkUtilizaSSL.Value) & ","
            glbSQL = glbSQL & Str(Val(mskDiasRenovacaoSenha.Text)) & ","
            glbSQL = glbSQL & """" & supDuplicaAspas(mskUrlDs.Text) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas(mskUsuario.Text) & ""","
            glbSQL = glbSQL & chkConsiderarValidacaoComEmail.Value
            glbSQL = glbSQL & ")"

        Else
            glbSQL = "UPDATE PORTAL_PARAMETROS SET"
            glbSQL = glbSQL & " DS_SMTP_NOME = """ & supDuplicaAspas(mskServidor.Text) & """"
            glbSQL = glbSQL & ",DS_SMTP_EMAIL = """ & supDuplicaAspas(mskEmailResponsavelCC.Text) & """"

            glbSQL = glbSQL & ",DS_SMTP_SENHA = "
            If mskEmailResponsavelCC.Text <> "" And mskSenhaEmail.Text <> "" Then
                glbSQL = glbSQL & """" & supDuplicaAspas(supCriptografaXOR(mskSenhaEmail.Text, mskEmailResponsavelCC.Text)) & """"

            Else
                glbSQL = glbSQL & "''"

            End If

            glbSQL = glbSQL & ",IN_CONSIDERADEMITIDOS = " & CStr(chkConsideraDemitidos.Value)
            glbSQL = glbSQL & ",DT_CONSIDERADEMITIDOS = "
            If chkConsideraDemitidos.Value = 0 Then
                glbSQL = glbSQL & "NULL"
            Else
                If mskDataLimite.Text = "" Then
                    glbSQL = glbSQL & "#" & Format6("01/01/1900", "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL = glbSQL & "#" & Format6(mskDataLimite.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                End If

            End If

            glbSQL = glbSQL & ",NR_SMTP_PORTA = " & Str(Val(mskPortaSMTP.Text))
            glbSQL = glbSQL & ",IN_SMTP_SSL = " & CStr(chkUtilizaSSL.Value)
            glbSQL = glbSQL & ",NR_DIAS_RENOVACAO_SENHA = " & Str(Val(mskDiasRenovacaoSenha.Text))
            ' Each of these lines closes the previous string's quote at its start, so together
            ' they produce DS_URL_VALIDA = "…", DS_SMTP_USUARIO = "…", IN_RECUPERAR_SENHA_EMAIL =
            ' n.
            glbSQL = glbSQL & ", DS_URL_VALIDA = """ & supDuplicaAspas(mskUrlDs.Text) & ""
            glbSQL = glbSQL & """, DS_SMTP_USUARIO = """ & supDuplicaAspas(mskUsuario.Text)
            glbSQL = glbSQL & """, IN_RECUPERAR_SENHA_EMAIL = " & CStr(chkConsiderarValidacaoComEmail.Value)
            ' The update is keyed by the primary key read by the SELECT above, not by
            ' ID_INSTANCIA.
            glbSQL = glbSQL & " WHERE ID = " & oRsConfig("ID").Value

        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenKeyset, glbPlataforma) Then
            supRollback()
            GoTo NSaida

        End If


        If mskLogotipo.Text <> "" Then

            ' When no logo is stored, an IMAGEM row holding only the file name and an empty blob
            ' is inserted. It is then linked through the highest IMAGEM ID, read inside the same
            ' transaction. bUsaLogoEmpresaTela then forces the upload below.
            If locLogotipoAtual = "" Then
                glbSQL = "INSERT INTO IMAGEM (NM_IMAGEM,IMAGEM)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & """" & supDuplicaAspas(Dir6(mskLogotipo.Text, FileAttribute.Normal)) & """"
                glbSQL = glbSQL & ",'')"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenKeyset, glbPlataforma) Then
                    supRollback()
                    GoTo NSaida

                End If


                glbSQL = "UPDATE PORTAL_PARAMETROS SET ID_IMAGEM = " & buscaUltimoID("ID", "IMAGEM")
                glbSQL = glbSQL & " WHERE"
                glbSQL = glbSQL & " ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenKeyset, glbPlataforma) Then
                    supRollback()
                    GoTo NSaida

                End If

                bUsaLogoEmpresaTela = True

            End If


            ' And binds tighter than Or, so this runs for a replaced logo (a stored name that
            ' differs from the mask) or for the row just inserted.
            If locLogotipoAtual <> "" And locLogotipoAtual <> mskLogotipo.Text Or
                bUsaLogoEmpresaTela Then

                If Not gravaImagem(mskLogotipo.Text) Then
                    supRollback()
                    GoTo NSaida

                End If

                ' After the upload the mask shows only the file name, which becomes the new
                ' baseline; a second save finds the two equal and skips the upload.
                mskLogotipo.Text = Dir6(mskLogotipo.Text, FileAttribute.Normal)
                locLogotipoAtual = mskLogotipo.Text

            End If
        Else

            ' An empty mask with a stored logo means the user removed it; deletaImagem deletes the
            ' row and resets ID_IMAGEM to 0.
            If locLogotipoAtual <> "" Then
                If Not deletaImagem() Then
                    supRollback()
                    GoTo NSaida
                End If
            End If

        End If

        oRsConfig.Close()

        supCommitTrans()

        ' The audit text records the instance, server, e-mail, administrator and
        ' dismissed-employee settings; the password is not part of it.
        sMsg = " Instância= " & glfPortalSevidorInstancia.InstanciaNome
        sMsg = sMsg & " Servidor Email= " & mskServidor.Text
        sMsg = sMsg & " Email Responsável= " & mskEmailResponsavelCC.Text
        sMsg = sMsg & " Administrador= " & mskAdministradorWeb.Text

        If chkConsideraDemitidos.Value = 0 Then
            sMsg = sMsg & " Considera Demitidos= Não"
            sMsg = sMsg & " Data Demitidos= "
        Else
            sMsg = sMsg & " Considera Demitidos= Sim"
            sMsg = sMsg & " Data Demitidos= " & If(mskDataLimite.Text = "", "01/01/1900", mskDataLimite.FormattedText)

        End If

        supLogAtualizacao(sbbButtonBar.Menu, "ALT Parâmetros Portal Servidor: " & sMsg)

        supSMsgBox("Parâmetros gravados com sucesso.", MB_INFORMATION)

' Reached after a commit and after a rollback alike. The cursor is reset and Grava and the fields
' are disabled, so editing again needs Limpa, which reloads through Leitura.
NSaida:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar.Buttons("Grava").Enabled = False


        DesabilitaCamposTela(False)
        cmdExclui.Enabled = False

        Exit Sub

TrataErro:
        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
        ' clears the form, and any other result ends the sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2

                supLimpaForm(Me.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Select

    End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Busca o próximo id a ser utilizado 
	''' </summary>
	''' 
	'''<returns>Short</returns>
	'''---------------------------------------------------------------------------------------------
	Private Function buscaUltimoID(ByVal campo As String, ByVal tabela As String) As Short

		Dim oRs As DAORecordset

		' Returns 0 when the query fails or the table is empty. Otherwise it returns the highest
		' value, read from the ID column and narrowed to Short.
		buscaUltimoID = 0

		If Not supCreateRecordset("SELECT TOP(1) " & campo & " FROM " & tabela & " ORDER BY " & campo & " DESC", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma, oRs) Then
			Exit Function

		End If

		If oRs.EOF Then
			Exit Function

		End If

		buscaUltimoID = oRs("ID").Value
		oRs.Close()

	End Function


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Altera o logo
	''' </summary>
	''' 
	'''<returns>boleano</returns>
	'''---------------------------------------------------------------------------------------------
	Private Function deletaImagem() As Boolean

		Dim oRs As DAORecordset
		Dim idImagem As String = ""


		' Returns False at the first step that fails, so the caller can roll back.
		' locLogotipoAtual and the mask change only after all three statements succeed.
		deletaImagem = False

		glbSQL = "SELECT ID_IMAGEM FROM PORTAL_PARAMETROS WHERE "
		glbSQL = glbSQL & " ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID


		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma, oRs) Then
			Exit Function

		End If

		If oRs.EOF Then
			Exit Function

		End If

		idImagem = oRs("ID_IMAGEM").Value

		glbSQL = "DELETE FROM IMAGEM WHERE ID = " & idImagem

		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenKeyset, glbPlataforma) Then
			Exit Function

		End If

		' Zero marks "no logo"; Leitura checks for it before loading an image.
		glbSQL = "UPDATE PORTAL_PARAMETROS SET ID_IMAGEM = 0 WHERE"
		glbSQL = glbSQL & " ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID

		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenKeyset, glbPlataforma) Then
			Exit Function

		End If

		locLogotipoAtual = ""
		mskLogotipo.Clear()
		deletaImagem = True

	End Function


	Private Function gravaImagem(ByVal imagem As String) As Boolean

		Dim oRs As DAORecordset
		Dim idImagem As String = ""

		' Returns True only after both the blob and the name are written. The linked image ID is
		' looked up first, so the IMAGEM row must already be linked; Grava inserts and links it
		' before calling this for a new logo.
		gravaImagem = False

		glbSQL = "SELECT ID_IMAGEM FROM PORTAL_PARAMETROS"
		glbSQL = glbSQL & " WHERE"
		glbSQL = glbSQL & " ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID

		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma, oRs) Then
			Exit Function

		End If

		If oRs.EOF Then
			Exit Function

		End If

		idImagem = oRs("ID_IMAGEM").Value

		glbSQL = "SELECT IMAGEM FROM IMAGEM WHERE ID = " & idImagem

		' The row is reopened with a locking cursor so that Edit and Update can write the file
		' contents into the IMAGEM field through supGravaArquivoBanco.
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamicLocked, glbPlataforma, oRs) Then
			Exit Function

		End If

		If oRs.EOF Then
			Exit Function

		End If

		oRs.Edit()
		supGravaArquivoBanco(imagem, oRs("IMAGEM"))
		oRs.Update(1, False)

		glbSQL = "UPDATE IMAGEM SET"
		' Dir6 on the full path gives only the file name, so a path ending in "logo.gif" stores
		' "logo.gif". Single quotes are doubled for the SQL literal.
		glbSQL = glbSQL & " NM_IMAGEM = '" & Replace(Dir6(imagem, FileAttribute.Normal), "'", "''") & "'"
		glbSQL = glbSQL & " WHERE ID = " & idImagem

		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenKeyset, glbPlataforma) Then
			Exit Function

		End If

		gravaImagem = True

	End Function


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz a validação do arquito Logomarca válido (com relação a extensão)
	''' </summary>
	''' 
	'''<param name="Arquivo">Arquivo a ser validado</param>
	'''
	'''<returns>Boolean</returns>
	'''---------------------------------------------------------------------------------------------
	Private Function validaExtensao(ByVal Arquivo As String) As Boolean

		Dim sExtensao As String
		Dim bRetorno As Boolean

		' Takes everything after the last dot and upper-cases it: "Logo.Jpeg" gives "JPEG" and
		' passes, "logo.png" gives "PNG" and fails. Without a dot InStrRev returns 0, so the whole
		' name is compared.
		sExtensao = UCase(Mid(Arquivo, InStrRev(Arquivo, ".") + 1, Len6(Arquivo)))

		If sExtensao = "GIF" Or sExtensao = "JPG" Or sExtensao = "JPEG" Then
			bRetorno = True

		Else
			bRetorno = False

		End If

		validaExtensao = bRetorno

	End Function


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz a verificação do arquivo contra os caracteres
	''' </summary>
	''' 
	'''<param name="Arquivo">Arquivo a ser validado</param>
	'''
	'''<returns>String</returns>
	'''---------------------------------------------------------------------------------------------
	Private Function converteArquivoValido(ByVal Arquivo As String) As String

		Dim iPosicao As Integer
		Dim sAux As String

		converteArquivoValido = ""

		' Copies the string one character at a time, dropping each of \ / : * ? " < > |; an empty
		' input returns "".
		For iPosicao = 1 To Len6(Arquivo)

			sAux = Mid(Arquivo, iPosicao, 1)

			Select Case sAux

				Case "\", "/", ":", "*", "?", """", "<", ">", "|"

				Case Else
					converteArquivoValido = converteArquivoValido & Mid(Arquivo, iPosicao, 1)

			End Select

		Next iPosicao

	End Function


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz a limpeza dos objetos da tela
	''' </summary>
	''' 
	''' <remarks>Clique do botão</remarks>
	'''---------------------------------------------------------------------------------------------
	Public Sub sbbButtonBar_Limpa()

        Try

            ' Limpa_form clears and enables the fields, then Leitura refills them and sets Grava
            ' from InstanciaID, replacing the value Limpa_form chose.
            sbbButtonBar.Buttons("Grava").Enabled = False
            Limpa_form()
            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try


    End Sub


	''' <summary>
	''' Faz a carga do menu e das opções
	''' </summary>
	''' 
	''' <remarks>Ativação do form</remarks>
	Public Sub Form_Load()

        Try

            modGPLIB.ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Limits set here: height 120, width 590, size 800 * 1024 = 819200.
            locAlturaMaxima = 120
            locLarguraMaxima = 590
            locTamanhoMaximo = 800 * 1024

            glfPortalSevidorInstancia = New clsPortalServidorBLL

            ' A failure only shows a message. Leitura still runs, and there Grava is enabled only
            ' when InstanciaID is non-zero.
            If Not glfPortalSevidorInstancia.Inicializa(glbCdEmpresa) Then

                supSMsgBox("O Portal do Servidor não está instalado para esta empresa.", MB_OK + MB_INFORMATION)

            End If


            Leitura()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Seta as propriedades da imagem
	''' </summary>
	'''---------------------------------------------------------------------------------------------
	Private Sub habilitaImagem(ByVal hab As Boolean)

		' The delete button follows the flag in every environment; the form height switches
		' between 6885 and 5410 only on desktop.
		cmdExclui.Enabled = hab

		If supAmbienteDesktop() Then
			If hab Then
				CObj(Me.Form).Height = 6885

			Else
				CObj(Me.Form).Height = 5410

			End If

		End If

	End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz a leitura das informações do banco de dados
	''' </summary>
    '''---------------------------------------------------------------------------------------------
    Private Sub Leitura()
        Dim oRsArquivo As DAORecordset


        ' The image area starts closed and opens again only when a stored logo loads.
        habilitaImagem(False)

        glbSQL = "SELECT * from PORTAL_PARAMETROS"
        glbSQL = glbSQL & " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma, oRsArquivo) Then
            Exit Sub

        End If

        ' With no row, the screen gets defaults and both date baselines become "01/01/1900"; Grava
        ' will then INSERT.
        If oRsArquivo.EOF Then
            mskServidor.Clear()
            mskEmailResponsavelCC.Clear()
            mskNrTentativasAcesso.Clear()
            chkConsideraDemitidos.Value = 0
            mskDataLimite.Clear()
            locDataInformada = "01/01/1900"
            locDtAlteradoDemitidos = "01/01/1900"

            mskLogotipo.Clear()
            locLogotipoAtual = ""

            mskUrlDs.Clear()
            mskUsuario.Clear()

        Else
            ' Null columns become "" for text and 0 for numbers and flags.
            mskServidor.Text = If(IsNull(oRsArquivo("DS_SMTP_NOME").Value), "", oRsArquivo("DS_SMTP_NOME").Value)
            mskUsuario.Text = If(IsNull(oRsArquivo("DS_SMTP_USUARIO").Value), "", oRsArquivo("DS_SMTP_USUARIO").Value)
            mskEmailResponsavelCC.Text = If(IsNull(oRsArquivo("DS_SMTP_EMAIL").Value), "", oRsArquivo("DS_SMTP_EMAIL").Value)

            mskPortaSMTP.Text = If(IsNull(oRsArquivo("NR_SMTP_PORTA").Value), 0, oRsArquivo("NR_SMTP_PORTA").Value)
            chkUtilizaSSL.Value = If(IsNull(oRsArquivo("IN_SMTP_SSL").Value), 0, oRsArquivo("IN_SMTP_SSL").Value)
            mskDiasRenovacaoSenha.Text = If(IsNull(oRsArquivo("NR_DIAS_RENOVACAO_SENHA").Value), 0, oRsArquivo("NR_DIAS_RENOVACAO_SENHA").Value)
            mskUrlDs.Text = If(IsNull(oRsArquivo("DS_URL_VALIDA").Value), "", oRsArquivo("DS_URL_VALIDA").Value)

            ' The password is decrypted only when both a stored value and an e-mail exist, using
            ' the e-mail as key just as Grava did.
            If Not IsNullOrEmpty(oRsArquivo("DS_SMTP_SENHA").Value) And mskEmailResponsavelCC.Text <> "" Then
                mskSenhaEmail.Text = supDescriptografaXOR(oRsArquivo("DS_SMTP_SENHA").Value, mskEmailResponsavelCC.Text)

            End If

            If IsNull(oRsArquivo("IN_CONSIDERADEMITIDOS").Value) Then
                chkConsideraDemitidos.Value = 0

            Else
                chkConsideraDemitidos.Value = oRsArquivo("IN_CONSIDERADEMITIDOS").Value

            End If

            If IsNull(oRsArquivo("IN_RECUPERAR_SENHA_EMAIL").Value) Then
                ' A null recovery flag defaults to checked.
                chkConsiderarValidacaoComEmail.Value = 1

            Else
                chkConsiderarValidacaoComEmail.Value = oRsArquivo("IN_RECUPERAR_SENHA_EMAIL").Value

            End If

            ' Estado anterior do check box.
            locAlteradoDemitidos = chkConsideraDemitidos.Value
            ' Data no Banco ao iniciar tela.
            mskDataLimite.Text = oRsArquivo("DT_CONSIDERADEMITIDOS").Value
            ' Data ao iniciar tela
            locDataInformada = If(IsNull(oRsArquivo("DT_CONSIDERADEMITIDOS").Value), "01/01/1900", oRsArquivo("DT_CONSIDERADEMITIDOS").Value)
            ' Data digitada / alterada
            locDtAlteradoDemitidos = locDataInformada


            'Obtem logomarca
            If oRsArquivo("ID_IMAGEM").Value <> "0" Then
                ' This reuses oRsArquivo and replaces the parameters recordset; every column
                ' needed from that recordset has already been read.
                glbSQL = "SELECT NM_IMAGEM FROM IMAGEM WHERE ID = " & oRsArquivo("ID_IMAGEM").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma, oRsArquivo) Then
                    Exit Sub
                End If

                mskLogotipo.Text = oRsArquivo("NM_IMAGEM").Value
                locLogotipoAtual = mskLogotipo.Text
                habilitaImagem(True)

                ' Errors while the temp file is rebuilt and loaded are trapped. Any non-zero Err
                ' drops the logo from the screen, and On Error GoTo 0 restores normal handling
                ' afterwards.
                On Error Resume Next
                If supAmbienteDesktop() Then
                    CObj(ImageLogotipo).Picture = LoadPicture6(carregaImagemBanco(), Nothing, Nothing, Nothing, Nothing)
                End If

                If Err.Number > 0 Then
                    supSMsgBox("A imagem do logotipo é inválida, deve ser do tipo .jpg, .jpeg ou .gif", MB_EXCLAMATION)
                    mskLogotipo.Clear()

                    locLogotipoAtual = ""
                    habilitaImagem(False)

                End If
                On Error GoTo 0
            Else
                mskLogotipo.Clear()
                locLogotipoAtual = ""
                habilitaImagem(False)

            End If

        End If

        oRsArquivo.Close()

        ' Only these controls are enabled here; the others keep whatever Limpa_form or Grava last
        ' set.
        mskServidor.Enabled = True

        mskEmailResponsavelCC.Enabled = True
        mskAdministradorWeb.Enabled = True
        chkConsideraDemitidos.Enabled = True
        mskDataLimite.Enabled = True
        mskSenhaEmail.Enabled = True
        mskPortaSMTP.Enabled = True
        chkUtilizaSSL.Enabled = True
        mskUrlDs.Enabled = True

        ' The date field follows the checkbox and is cleared when the box is unchecked, as in
        ' chkConsideraDemitidos_Click.
        mskDataLimite.Enabled = chkConsideraDemitidos.Value

        If (chkConsideraDemitidos.Value = 0) Then
            mskDataLimite.Clear()
        End If

        ' Saving is allowed only with a non-zero instance ID, because every statement is keyed by
        ' it.
        If glfPortalSevidorInstancia.InstanciaID = 0 Then
            sbbButtonBar.Buttons("Grava").Enabled = False

        Else
            sbbButtonBar.Buttons("Grava").Enabled = True

        End If



    End Sub


	'''---------------------------------------------------------------------------------------------
	''' <summary>
	''' Faz a limpeza da tela
	''' </summary>
	''' 
	''' <remarks>Chamada interna</remarks>
	'''---------------------------------------------------------------------------------------------
	Private Sub Limpa_form()

		Try

			mskServidor.Clear()
			mskEmailResponsavelCC.Clear()
			mskAdministradorWeb.Clear()
			mskNrTentativasAcesso.Clear()
			mskPortaSMTP.Clear()
			mskSenhaEmail.Clear()
			mskDiasRenovacaoSenha.Clear()
			mskDataLimite.Clear()
			mskLogotipo.Clear()

			chkConsideraDemitidos.Value = 0
			chkUtilizaSSL.Value = 0
			mskUrlDs.Clear()

			' True enables the listed controls again after a save has disabled them.
			DesabilitaCamposTela(True)

			' This value is replaced by Leitura when sbbButtonBar_Limpa calls it next.
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try


    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        ' The form is handed to the SUControlador base class.
        MyBase.New(parForm)

    End Sub

End Class
