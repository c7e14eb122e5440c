' Lets the user pick a .pfx or .p12 certificate file, enter its password and optional proxy
' ("outorgado") details, and store them through FilaCertificadoDigital_Interop, which is keyed by
' glbTpInscricao and a 14-digit zero-padded glbNrInscricao. On load it fills the inscription-type
' combo, then shows proxy data from the first pending queue entry, or, when the queue is empty,
' from the DadosCertificadoDigitalOutorgado row of glbCdEmpresa. Saving validates the fields,
' inserts or updates the queue entry, replaces the company's table row when a proxy name is given,
' and reloads the form. Deleting removes the queue entry and the table rows. The proxy fields stay
' disabled until a proxy name is typed.
Imports GARMETIX.eSocial.eSocialFila.CertificadoDigital
Imports GARMETIX.eSocial.Model
Imports GP.DAO
Imports SULibrary
Imports VBLibrary

Public Class frmeSocialCertificadoDigital


    ''' <summary>
    ''' Backing field for glbEsocialValida, created on first read of the property.
    ''' </summary>
    Private glfEsocialValidaInstancia As clseSocialValida
    Private locArquivo As Short
    ''' <summary>
    ''' Created in Form_Load. Every queue read and write goes through it, so the handlers that use
    ''' it depend on Form_Load having run first.
    ''' </summary>
    Private filaCertificadoDigitalDLL As FilaCertificadoDigital_Interop

    ''' <summary>
    ''' Creates the validator on the first Get, so callers never see Nothing unless Nothing is
    ''' assigned through the Set.
    ''' </summary>
    Private Property glfEsocialValida As clseSocialValida
        Get
            If glfEsocialValidaInstancia Is Nothing Then
                glfEsocialValidaInstancia = New clseSocialValida
            End If
            Return glfEsocialValidaInstancia
        End Get
        Set(value As clseSocialValida)
            glfEsocialValidaInstancia = value
        End Set
    End Property

    ''' <summary>
    ''' The interop object is created before LeituraCertificadoDigital, which uses it. The combo is
    ''' filled before the reading step because reading sets SelectedIndex. Any failure here is shown
    ''' as a translated critical message, and the form stays open.
    ''' </summary>
    Private Sub Form_Load()

        Call ajustaPropriedadesPadrao(Me)

        ' The name box is still empty at this point, so this call starts the form with the proxy
        ' fields disabled.
        Call HabilitaCamposProcuracao()

        Try

            filaCertificadoDigitalDLL = New FilaCertificadoDigital_Interop()

            ' The combo's SelectedIndex doubles as the inscription type code throughout the form.
            ' Index 0 means "not chosen", 1 selects the CNPJ mask and 2 selects the CPF mask.
            Call glfEsocialValida.CarregaItensCombo(cboTipoInscricaoOutorgado, "tpInsc", "")


            Call LeituraCertificadoDigital()

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try


    End Sub

    ''' <summary>
    ''' Opens the file dialog and accepts the chosen path only if it ends in .pfx or .p12. Its body
    ''' is the same as mskCertificadoDigital_ButtonClick.
    ''' </summary>
    Private Sub btnAbreArquivo_Click()
        Dim locNmArquivo As String

        ' Resume Next lets the dialog's cancel error be read from Err.Number after the call,
        ' instead of jumping away.
        On Error Resume Next

        locNmArquivo = ""

        cmdAchaArquivo.FileName = ""

        cmdAchaArquivo.Filter = "Arquivo de Certificado Digital(*.pfx)|*.pfx"

        'Open Filter:
        cmdAchaArquivo.Filter = "Arquivo de Certificado Digital(*.pfx)|*.pfx|Arquivo de Certificado Digital(*.p12)|*.p12"

        cmdAchaArquivo.FilterIndex = 1

        ' With CancelError set, pressing Cancel raises an error instead of returning quietly. The
        ' check after the dialog relies on this.
        cmdAchaArquivo.CancelError = True

        cmdAchaArquivo.DefaultExt = "pfx"

        cmdAchaArquivo.FileName = ""
        cmdAchaArquivo.DialogTitle = "Abrir"

        ' Setting Action to 1 shows the Open dialog.
        cmdAchaArquivo.Action = 1

        ' This assignment runs before the cancel check. Because FileName was cleared just before
        ' the dialog, a cancel leaves the field empty.
        mskCertificadoDigital.Text = cmdAchaArquivo.FileName

        ' verificar se o usuário selecionou um arquivo ou selecionou btnCancelar (cancel)
        If Err.Number = 32755 Then
            Exit Sub
        End If
        If mskCertificadoDigital.Text = "" Then

            Call supSMsgBox("Selecione o arquivo de Certificado Digital.", vbExclamation)
            Exit Sub
        Else
            ' Mid from position Len-3 takes the last four characters. For example, "C:\x\cert.PFX"
            ' has length 13, so Mid starts at 10 and returns ".PFX", which becomes ".pfx" after
            ' LCase.
            locNmArquivo = LCase(Mid(mskCertificadoDigital.Text, Len(mskCertificadoDigital.Text) - 3))
            If locNmArquivo <> ".pfx" And locNmArquivo <> ".p12" Then

                Call supSMsgBox("Arquivo Inválido.", vbExclamation)
                Call supVoltaCampo(mskCertificadoDigital)
                Exit Sub

            Else
                Call supVoltaCampo(mskCertificadoDigital)

                'armazenar a array em InitDir , para a próxima execução deste comando, iniciar pelo diretório armazenado
                cmdAchaArquivo.InitDir = cmdAchaArquivo.FileName

                ' Save is only offered once a file with an accepted extension has been chosen.
                sbbButtonBar.Buttons("Grava").Visible = True
                sbbButtonBar.Buttons("Grava").Enabled = True

            End If

        End If


    End Sub

    ''' <summary>
    ''' Fills the proxy fields from the first pending queue entry. When the queue has none, it reads
    ''' them from the table row for glbCdEmpresa. The file path and password are never loaded back.
    ''' Both toolbar buttons are hidden at the end, so saving again needs a new file choice.
    ''' </summary>
    Private Sub LeituraCertificadoDigital()

        Dim rsCertificadoDigitalOutorgado As DAORecordset
        Dim lstFilaCertificado As New List(Of FilaCertificadoModel)


        ' The empty list created in the declaration is replaced by the interop result.
        lstFilaCertificado = filaCertificadoDigitalDLL.ObterCertificadosPendentesDeEnvio()

        If lstFilaCertificado.Count > 0 Then
            Dim CertificadoDigital As FilaCertificadoModel = lstFilaCertificado.First()
            ' The proxy fields are filled only when the queued entry has a name. Entries without
            ' one leave the fields as they are.
            If CertificadoDigital.Nm_Outorgado <> Nothing Then
                txtnmOutorgado.Text = CertificadoDigital.Nm_Outorgado
                ' The stored type code is used directly as the combo position, matching how
                ' CertificadoGrava saves SelectedIndex.
                cboTipoInscricaoOutorgado.SelectedIndex = CType(CertificadoDigital.TpInscOutorgado, Short)
                msknrInscricaoOutorgado.Text = CertificadoDigital.NrInscOutorgado
                ' Reading .Value requires both dates to be present whenever a name is. An empty
                ' date raises an exception that goes to the caller's handler.
                mskDtInicioValidadeProcuracao.Text = CStr(CertificadoDigital.Dt_Inicio_Validade_Procuracao.Value)
                mskDtFimValidadeProcuracao.Text = CStr(CertificadoDigital.Dt_Fim_Validade_Procuracao.Value)
            End If
        Else
            Try
                ' Only the first returned row is read, even if the company has more than one.
                Call funCreateRecordsetEx(String.Format("SELECT cdEmpresa, nmOutorgado, dtInicioValidadeProcuracao, dtFimValidadeProcuracao, tpInscOutorgado, nrInscOutorgado FROM DadosCertificadoDigitalOutorgado WHERE cdEmpresa = {0};",
                                                          glbCdEmpresa), 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsCertificadoDigitalOutorgado)

                If Not rsCertificadoDigitalOutorgado.EOF() Then
                    txtnmOutorgado.Text = rsCertificadoDigitalOutorgado("nmOutorgado").Value
                    cboTipoInscricaoOutorgado.SelectedIndex = rsCertificadoDigitalOutorgado("tpInscOutorgado").Value
                    msknrInscricaoOutorgado.Text = rsCertificadoDigitalOutorgado("nrInscOutorgado").Value
                    mskDtInicioValidadeProcuracao.Text = rsCertificadoDigitalOutorgado("dtInicioValidadeProcuracao").Value
                    mskDtFimValidadeProcuracao.Text = rsCertificadoDigitalOutorgado("dtFimValidadeProcuracao").Value
                End If
            Finally
                ' The Finally block closes the recordset even when reading a field fails.
                rsCertificadoDigitalOutorgado.Close()
            End Try


        End If

        ' Hidden after every load, including the reload that follows a save.
        sbbButtonBar.Buttons("Grava").Visible = False
        sbbButtonBar.Buttons("Grava").Enabled = False

        sbbButtonBar.Buttons("Exclui").Visible = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

    End Sub

    ''' <summary>
    ''' Runs the shared field checks when focus leaves the password box. The steps after them do
    ''' nothing more.
    ''' </summary>
    Private Sub mskSenha_Leave() Handles mskSenha.Leave
        'Critica o campo 

        On Error GoTo Rotina_Erro

        'Verifica se o campo e valido
        If Not supValidaCampo(mskSenha) Then Exit Sub

        'Verifica se o campo foi preenchido 
        If Not supCampoPreenchido(mskSenha) Then Exit Sub

        Exit Sub

Rotina_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The save flow runs in this order: validate, show the hourglass, write the queue entry and
    ''' table row, then reload. Because of the reload, the form shows what was actually stored and
    ''' the Save and Delete buttons are hidden again.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Rotina_Erro

        If Not ValidarCertificadoDigital() Then
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        locArquivo = FreeFile

        'grava Certificado Digital        
        Call CertificadoGrava(mskCertificadoDigital.Text)
        Call LeituraCertificadoDigital()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Rotina_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. An empty path returns False without a message.
    ''' The proxy checks apply only when a proxy name is typed, so leaving the name blank saves the
    ''' certificate alone.
    ''' </summary>
    Private Function ValidarCertificadoDigital() As Boolean

        ValidarCertificadoDigital = False

        If mskCertificadoDigital.Text = "" Then
            Exit Function
        End If

        ' Dir returns an empty string when no file matches the path.
        If Dir(mskCertificadoDigital.Text) = "" Then
            Call supSMsgBox("Arquivo " & mskCertificadoDigital.Text & " inexistente!", vbExclamation)
            Call supVoltaCampo(mskCertificadoDigital)
            Exit Function
        End If

        'Verifica se o campo foi preenchido 
        If Not supCampoPreenchido(mskSenha) Then
            Call supVoltaCampo(mskSenha)
            Exit Function
        End If

        'Se preencheu o nome do outorgado, tem que preencher numa boa o tipo de inscrição e a inscrição do outorgado
        If txtnmOutorgado.Text.Trim().Length > 0 Then
            ' Index 0 or no selection (-1) counts as no type chosen.
            If cboTipoInscricaoOutorgado.SelectedIndex <= 0 Then
                Call supSMsgBox("Tipo de Inscrição do Outorgado é obrigatório!", vbExclamation)
                Call supVoltaCampo(cboTipoInscricaoOutorgado)
                Exit Function
            End If

            If msknrInscricaoOutorgado.Text.Trim().Length <= 0 Then
                Call supSMsgBox("Inscrição do Outorgado é obrigatório!", vbExclamation)
                Call supVoltaCampo(msknrInscricaoOutorgado)
                Exit Function
            End If

            If mskDtInicioValidadeProcuracao.Text.Trim().Length <= 0 Then
                Call supSMsgBox("Início de Validade da Procuração é obrigatório!", vbExclamation)
                Call supVoltaCampo(mskDtInicioValidadeProcuracao)
                Exit Function
            End If

            If mskDtFimValidadeProcuracao.Text.Trim().Length <= 0 Then
                Call supSMsgBox("Fim de Validade da Procuração é obrigatório!", vbExclamation)
                Call supVoltaCampo(mskDtFimValidadeProcuracao)
                Exit Function
            End If


            Dim DtInicioValidadeProcuracao As DateTime
            Dim DtFimValidadeProcuracao As DateTime

            ' Both TryParse calls run because And does not short-circuit. A start date later than
            ' the end date is rejected. If either text fails to parse, this check is skipped and
            ' validation still succeeds.
            If ((mskDtInicioValidadeProcuracao.Text.Trim().Length > 0) And (mskDtFimValidadeProcuracao.Text.Trim().Length > 0)) AndAlso
                (DateTime.TryParse(mskDtInicioValidadeProcuracao.Text.Trim(), DtInicioValidadeProcuracao) And DateTime.TryParse(mskDtFimValidadeProcuracao.Text.Trim(), DtFimValidadeProcuracao)) AndAlso
                DtInicioValidadeProcuracao > DtFimValidadeProcuracao Then
                Call supSMsgBox("A data Início de Validade da Procuração não pode ser maior que a data Fim de Validade da Procuração!", vbExclamation)
                Call supVoltaCampo(mskDtInicioValidadeProcuracao)
                Exit Function
            End If

        End If

        ValidarCertificadoDigital = True

    End Function

    ''' <summary>
    ''' Clears every field, sets the type combo to index 0 and re-enables the path box. The proxy
    ''' fields then become disabled, because HabilitaCamposProcuracao now sees an empty name.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo Rotina_Erro

        mskSenha.Text = ""
        mskCertificadoDigital.Text = ""
        txtnmOutorgado.Text = ""
        msknrInscricaoOutorgado.Text = ""
        mskDtInicioValidadeProcuracao.Text = ""
        mskDtFimValidadeProcuracao.Text = ""
        cboTipoInscricaoOutorgado.SelectedIndex = 0
        mskCertificadoDigital.Enabled = True


        Call HabilitaCamposProcuracao()

        Call supVoltaCampo(mskCertificadoDigital)

        Exit Sub

Rotina_Erro:

        Call supTrataErro(Err, Nothing)


    End Sub

    ''' <summary>
    ''' Runs only after the user confirms and passes the permission check for the active button. It
    ''' requires at least one pending queue entry, then deletes the entry for this company's type
    ''' and number.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui


        On Error GoTo Rotina_Erro

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        Dim ret As Boolean

        ' Any pending entry allows the delete to continue. The delete itself targets only the
        ' company's key.
        Dim lstCertificado = filaCertificadoDigitalDLL.ObterCertificadosPendentesDeEnvio()

        If lstCertificado.Count = 0 Then
            Call supSMsgBox("Não existe certificado para ser excluído.", vbExclamation)
            Exit Sub
        End If

        ret = filaCertificadoDigitalDLL.DeletePorTpInscNrInsc(glbTpInscricao, Format(glbNrInscricao, "00000000000000"))

        ' The table rows are removed whether or not the queue delete returned True.
        call DeletaDadosCertificadoOutorgado(glbCdEmpresa)

        If ret Then

            Call supLimpaForm(Me)
            Call supSMsgBox("Certificado Digital excluído.", vbInformation)
        Else
            Call supSMsgBox("Ocorreu um erro ao excluir o certificado.", vbExclamation)
        End If

        Exit Sub

Rotina_Erro:

        ' Result 1 retries the failing statement with Resume. Result 2 clears the form and leaves.
        ' Any other result ends the handler silently.
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me)
                Exit Sub

        End Select


    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    ''' <summary>
    ''' Checks a path typed into the certificate box. The text must end in .pfx or .p12 and must
    ''' exist on disk before the Save and Delete buttons are turned on.
    ''' </summary>
    Private Sub txtNmArquivo_Leave()

        Dim locNmArquivo As String

        locNmArquivo = ""

        On Error GoTo Rotina_Erro

        'Verifica se o campo e valido
        If Not supValidaCampo(mskCertificadoDigital.Text) Then Exit Sub

        ' The length guard leaves locNmArquivo empty for paths of three characters or fewer, so
        ' those paths are reported as invalid.
        If Len(mskCertificadoDigital.Text) > 3 Then
            locNmArquivo = LCase(Mid(mskCertificadoDigital.Text, Len(mskCertificadoDigital.Text) - 3))
        End If

        If locNmArquivo <> ".pfx" And locNmArquivo <> ".p12" Then

            Call supSMsgBox("Arquivo inválido.", vbExclamation)
            Call supVoltaCampo(mskCertificadoDigital)
            Exit Sub

        End If

        If Dir(mskCertificadoDigital.Text) = "" Then
            Call supSMsgBox("Arquivo não encontrado.", vbExclamation)
            Call supVoltaCampo(mskCertificadoDigital)
            Exit Sub
        Else
            sbbButtonBar.Buttons("Grava").Visible = True
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
        End If

        Exit Sub

Rotina_Erro:

        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Looks up existing queue entries for the company key. It inserts a new entry when none exist,
    ''' otherwise it updates the first entry under that entry's own type and number. The path and
    ''' password are passed with quotes doubled. After a successful write with a proxy name, the
    ''' company's table row is replaced.
    ''' </summary>
    Private Sub CertificadoGrava(parCaminhoArquivo As String)

        Dim ret As Boolean
        Dim lstCertificado As List(Of FilaCertificadoModel)

        lstCertificado = filaCertificadoDigitalDLL.ObterPorTpInsNrInsc(glbTpInscricao, Format(glbNrInscricao, "00000000000000"))

        ' Insere o certificado na fila
        Dim tpInscricao As Short = glbTpInscricao
        ' Pads the company number to 14 digits. For example, 1234567 becomes "00000001234567", the
        ' same key used by the lookup above and by the delete handler.
        Dim nrInscricao As String = Format(glbNrInscricao, "00000000000000")
        ' The combo position is stored as the proxy's type code.
        Dim TpInscOutorgado As Short = cboTipoInscricaoOutorgado.SelectedIndex
        Dim NrInscOutorgado As String = msknrInscricaoOutorgado.Text.Trim()
        Dim nmOutorgado As String = txtnmOutorgado.Text.Trim()
        ' Empty text compares equal to Nothing and yields the default DateTime. Any other text
        ' must convert, or Convert.ToDateTime raises an error that goes to the caller's handler.
        Dim DtInicioValidadeProcuracao As DateTime = If(mskDtInicioValidadeProcuracao.Text = Nothing, Nothing, Convert.ToDateTime(mskDtInicioValidadeProcuracao.Text))
        Dim DtFimValidadeProcuracao As DateTime = If(mskDtFimValidadeProcuracao.Text = Nothing, Nothing, Convert.ToDateTime(mskDtFimValidadeProcuracao.Text))

        Dim daoEmpresa = New EmpresaDAO(glbDatabaseEmpresaODBC)
        Dim dadosDaEmpresa = daoEmpresa.Obter(glbCdEmpresa, Nothing)

        If lstCertificado.Count <= 0 Then
            ' Proxy data is sent only when the name and both dates are present. Otherwise all five
            ' proxy arguments are Nothing.
            If txtnmOutorgado.Text.Trim() <> "" AndAlso DtInicioValidadeProcuracao <> Nothing AndAlso DtFimValidadeProcuracao <> Nothing Then
                ret = filaCertificadoDigitalDLL.Inserir(tpInscricao, nrInscricao, supDuplicaAspas(parCaminhoArquivo), supDuplicaAspas(mskSenha.Text), nmOutorgado, DtInicioValidadeProcuracao, DtFimValidadeProcuracao, TpInscOutorgado, NrInscOutorgado)
            Else
                ret = filaCertificadoDigitalDLL.Inserir(tpInscricao, nrInscricao, supDuplicaAspas(parCaminhoArquivo), supDuplicaAspas(mskSenha.Text), Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Else
            If txtnmOutorgado.Text.Trim() <> "" AndAlso DtInicioValidadeProcuracao <> Nothing AndAlso DtFimValidadeProcuracao <> Nothing Then
                Dim filaCert = lstCertificado.First()
                ' The update uses the stored entry's own type and number rather than recomputing
                ' them from the globals.
                ret = filaCertificadoDigitalDLL.Update(filaCert.Tp_Inscricao, filaCert.Nr_Inscricao, supDuplicaAspas(parCaminhoArquivo), supDuplicaAspas(mskSenha.Text), nmOutorgado, DtInicioValidadeProcuracao, DtFimValidadeProcuracao, TpInscOutorgado, NrInscOutorgado)
            Else
                Dim filaCert = lstCertificado.First()
                ret = filaCertificadoDigitalDLL.Update(filaCert.Tp_Inscricao, filaCert.Nr_Inscricao, supDuplicaAspas(parCaminhoArquivo), supDuplicaAspas(mskSenha.Text), Nothing, Nothing, Nothing, Nothing, Nothing)
            End If

        End If

        If ret = True Then

            If txtnmOutorgado.Text.Trim() <> "" Then

                ' Deleting before inserting keeps a single table row per company. When the name is
                ' blank, the table is left unchanged.
                call DeletaDadosCertificadoOutorgado(glbCdEmpresa)
                call GravaDadosCertificadoOutorgado(glbCdEmpresa, nmOutorgado, DtInicioValidadeProcuracao, DtFimValidadeProcuracao, TpInscOutorgado, NrInscOutorgado)

            End If

            Call supSMsgBox("Certificado Digital gravado.", vbInformation)
        Else
            Call supSMsgBox("Ocorreu um erro ao gravar o Certificado.", vbCritical)
        End If


    End Sub

    ''' <summary>
    ''' Clearing the box first keeps digits typed under one mask from carrying over into the other.
    ''' Any index other than 1 or 2 keeps the previous mask.
    ''' </summary>
    Private Sub formataInscricao()

        msknrInscricaoOutorgado.Clear()
        msknrInscricaoOutorgado.ThousandDelimiter = False

        If cboTipoInscricaoOutorgado.SelectedIndex = 1 Then
            msknrInscricaoOutorgado.Mask = "00.000.000/0000-00"
        ElseIf cboTipoInscricaoOutorgado.SelectedIndex = 2 Then
            msknrInscricaoOutorgado.Mask = "000.000.000-00"
        End If

    End Sub

    Private Sub mskCertificadoDigital_ButtonClick() Handles mskCertificadoDigital.ButtonClick
        Dim locNmArquivo As String

        On Error Resume Next

        locNmArquivo = ""

        cmdAchaArquivo.FileName = ""

        cmdAchaArquivo.Filter = "Arquivo de Certificado Digital(*.pfx)|*.pfx"

        'Open Filter:
        cmdAchaArquivo.Filter = "Arquivo de Certificado Digital(*.pfx)|*.pfx|Arquivo de Certificado Digital(*.p12)|*.p12"

        cmdAchaArquivo.FilterIndex = 1

        cmdAchaArquivo.CancelError = True

        cmdAchaArquivo.DefaultExt = "pfx"

        cmdAchaArquivo.FileName = ""
        cmdAchaArquivo.DialogTitle = "Abrir"

        cmdAchaArquivo.Action = 1

        mskCertificadoDigital.Text = cmdAchaArquivo.FileName

        ' verificar se o usuário selecionou um arquivo ou selecionou btnCancelar (cancel)
        If Err.Number = 32755 Then
            Exit Sub
        End If
        If mskCertificadoDigital.Text = "" Then

            Call supSMsgBox("Selecione o arquivo de Certificado Digital.", vbExclamation)
            Exit Sub
        Else
            locNmArquivo = LCase(Mid(mskCertificadoDigital.Text, Len(mskCertificadoDigital.Text) - 3))
            If locNmArquivo <> ".pfx" And locNmArquivo <> ".p12" Then

                Call supSMsgBox("Arquivo Inválido.", vbExclamation)
                Call supVoltaCampo(mskCertificadoDigital)
                Exit Sub

            Else
                Call supVoltaCampo(mskCertificadoDigital)

                'armazenar a array em InitDir , para a próxima execução deste comando, iniciar pelo diretório armazenado
                cmdAchaArquivo.InitDir = cmdAchaArquivo.FileName

                sbbButtonBar.Buttons("Grava").Visible = True
                sbbButtonBar.Buttons("Grava").Enabled = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Validates the proxy number against the mask chosen by the combo: CNPJ for index 1, CPF for
    ''' index 2. Other indices skip validation entirely.
    ''' </summary>
    Private Sub msknrInscricaoOutorgado_Leave(sender As Object, e As EventArgs) Handles msknrInscricaoOutorgado.Leave

        Try

            If cboTipoInscricaoOutorgado.SelectedIndex = 1 Then

                'Verifica se o campo e valido
                If Not supValidaCampo(msknrInscricaoOutorgado) Then Exit Sub

                ' An empty box is replaced by the zero-filled mask text before the CNPJ check runs
                ' on it.
                If msknrInscricaoOutorgado.Text = "" Then
                    msknrInscricaoOutorgado.Text = "00.000.000/0000-00"
                End If

                If msknrInscricaoOutorgado.Text = "" Then
                    Call supSMsgBox("Número do CNPJ inválido!", vbExclamation)
                    Call supVoltaCampo(msknrInscricaoOutorgado)
                    Exit Sub
                End If

                If supValidaCampo(msknrInscricaoOutorgado) AndAlso Not supValidaCGC(msknrInscricaoOutorgado) Then
                    Call supSMsgBox("Número do CNPJ inválido!", vbExclamation)
                    Call supVoltaCampo(msknrInscricaoOutorgado)
                    Exit Sub
                End If

            ElseIf cboTipoInscricaoOutorgado.SelectedIndex = 2 Then


                'Verifica se o campo e valido
                If Not supValidaCampo(msknrInscricaoOutorgado) Then Exit Sub

                ' As in the CNPJ branch, an empty box gets the zero-filled CPF mask text before
                ' the check runs.
                If msknrInscricaoOutorgado.Text = "" Then
                    msknrInscricaoOutorgado.Text = "000.000.000-00"
                End If

                If msknrInscricaoOutorgado.Text = "" Then
                    Call supSMsgBox("Número do CPF inválido!", vbExclamation)
                    Call supVoltaCampo(msknrInscricaoOutorgado)
                    Exit Sub
                End If

                If supValidaCampo(msknrInscricaoOutorgado) AndAlso Not supValidaCPF(msknrInscricaoOutorgado) Then
                    Call supSMsgBox("Número do CPF inválido!", vbExclamation)
                    Call supVoltaCampo(msknrInscricaoOutorgado)
                End If


            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Changing the type clears the number and swaps its mask through formataInscricao.
    ''' </summary>
    Private Sub cboTipoInscricaoOutorgado_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTipoInscricaoOutorgado.SelectedIndexChanged
        Call formataInscricao()


    End Sub


    ''' <summary>
    ''' glbdtCalendario carries the value both ways. It seeds the calendar with the field's text and
    ''' returns the chosen date. Outside the desktop environment the calendar is not shown, so the
    ''' current text is just rechecked.
    ''' </summary>
    Private Sub mskDtInicioValidadeProcuracao_ButtonClick() Handles mskDtInicioValidadeProcuracao.ButtonClick


        On Error GoTo Rotina_Erro

        glbdtCalendario = mskDtInicioValidadeProcuracao.Text

        If supAmbienteDesktop() Then
            ' Places the calendar relative to the form and the field before it is shown modally.
            glbTopCalendario = Top + mskDtInicioValidadeProcuracao.Top + 3200
            glbLeftCalendario = Left + mskDtInicioValidadeProcuracao.Left
            GPForms.frmCalendario.Show(vbModal)
        End If

        If IsDate(glbdtCalendario) Then
            mskDtInicioValidadeProcuracao.Text = glbdtCalendario
        Else
            Call supVoltaCampo(mskDtInicioValidadeProcuracao)
            Exit Sub
        End If

        'Ao informar valor incompleto, o usuário deve ter o tempo adequado para corrigir o valor 
        If supValidaData(mskDtInicioValidadeProcuracao) = False Then
            Call supVoltaCampo(mskDtInicioValidadeProcuracao)
            Exit Sub
        End If

        ' Sending Tab moves focus on, so the field's Leave validation runs on the new date.
        SendKeys("{TAB}")

        Exit Sub

Rotina_Erro:

        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' On leaving the start date, runs the shared field checks, then requires supValidaData and
    ''' IsDate to accept the text. On failure focus goes back to the field.
    ''' </summary>
    Private Sub mskDtInicioValidadeProcuracao_Leave(sender As Object, e As EventArgs) Handles mskDtInicioValidadeProcuracao.Leave

        'Critica o campo Data

        On Error GoTo Rotina_Erro

        'Verifica se o campo e valido
        If Not supValidaCampo(mskDtInicioValidadeProcuracao) Then Exit Sub

        'Verifica se campo foi preenchido 
        If Not supCampoPreenchido(mskDtInicioValidadeProcuracao) Then Exit Sub

        ' Todos os campos da tpEmpregador precisam ser informados 
        If txtnmOutorgado.Text = "" And mskDtInicioValidadeProcuracao.Text = "" Then
            Call supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(mskDtInicioValidadeProcuracao)
            Exit Sub
        End If

        'Verifica se conteudo é uma data e se estiver uma data válida irá tratá-la 
        If supValidaData(mskDtInicioValidadeProcuracao) = False Then
            Call supVoltaCampo(mskDtInicioValidadeProcuracao)
            Exit Sub
        End If

        'Critica a Data
        If IsDate(mskDtInicioValidadeProcuracao.Text) = False Then

            Call supSMsgBox("Data inválida.", vbExclamation)
            Call supVoltaCampo(mskDtInicioValidadeProcuracao)

            Exit Sub

        End If

        Exit Sub

Rotina_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Same flow as the start-date button, applied to the end-date field.
    ''' </summary>
    Private Sub mskDtFimValidadeProcuracao_ButtonClick() Handles mskDtFimValidadeProcuracao.ButtonClick


        On Error GoTo Rotina_Erro

        glbdtCalendario = mskDtFimValidadeProcuracao.Text

        If supAmbienteDesktop() Then
            glbTopCalendario = Top + mskDtFimValidadeProcuracao.Top + 3200
            glbLeftCalendario = Left + mskDtFimValidadeProcuracao.Left
            GPForms.frmCalendario.Show(vbModal)
        End If

        If IsDate(glbdtCalendario) Then
            mskDtFimValidadeProcuracao.Text = glbdtCalendario
        Else
            Call supVoltaCampo(mskDtFimValidadeProcuracao)
            Exit Sub
        End If

        'Ao informar valor incompleto, o usuário deve ter o tempo adequado para corrigir o valor 
        If supValidaData(mskDtFimValidadeProcuracao) = False Then
            Call supVoltaCampo(mskDtFimValidadeProcuracao)
            Exit Sub
        End If

        SendKeys("{TAB}")

        Exit Sub

Rotina_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Same checks as the start-date Leave handler, applied to the end date.
    ''' </summary>
    Private Sub mskDtFimValidadeProcuracao_Leave(sender As Object, e As EventArgs) Handles mskDtFimValidadeProcuracao.Leave

        'Critica o campo Data

        On Error GoTo Rotina_Erro

        'Verifica se o campo e valido
        If Not supValidaCampo(mskDtFimValidadeProcuracao) Then Exit Sub

        'Verifica se campo foi preenchido 
        If Not supCampoPreenchido(mskDtFimValidadeProcuracao) Then Exit Sub

        ' Todos os campos da tpEmpregador precisam ser informados 
        If txtnmOutorgado.Text = "" And mskDtFimValidadeProcuracao.Text = "" Then
            Call supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(mskDtInicioValidadeProcuracao)
            Exit Sub
        End If

        'Verifica se conteudo é uma data e se estiver uma data válida irá tratá-la 
        If supValidaData(mskDtFimValidadeProcuracao) = False Then
            Call supVoltaCampo(mskDtFimValidadeProcuracao)
            Exit Sub
        End If

        'Critica a Data
        If IsDate(mskDtFimValidadeProcuracao.Text) = False Then

            Call supSMsgBox("Data inválida.", vbExclamation)
            Call supVoltaCampo(mskDtFimValidadeProcuracao)

            Exit Sub

        End If

        Exit Sub

Rotina_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Only shows a warning when a name is present but no type is chosen. Focus is allowed to move
    ''' on, and ValidarCertificadoDigital enforces the rule at save time.
    ''' </summary>
    Private Sub cboTipoInscricaoOutorgado_Leave(sender As Object, e As EventArgs) Handles cboTipoInscricaoOutorgado.Leave

        'Se o nome preenchido e o tipo nao estiver preenchido, sera exibida uma mensagem de erro
        If txtnmOutorgado.Text <> Nothing AndAlso cboTipoInscricaoOutorgado.SelectedIndex = 0 Then
            Call supSMsgBox("Campo obrigatório.", vbExclamation)
        End If

    End Sub

    Private Sub txtnmOutorgado_Leave(sender As Object, e As EventArgs) Handles txtnmOutorgado.Leave
        Call HabilitaCamposProcuracao()
    End Sub

    ''' <summary>
    ''' All four proxy fields follow the name box: they are enabled when it has any text and
    ''' disabled when it is empty.
    ''' </summary>
    Private Sub HabilitaCamposProcuracao()

        If Not String.IsNullOrEmpty(txtnmOutorgado.Text) Then
            msknrInscricaoOutorgado.Enabled = True
            mskDtInicioValidadeProcuracao.Enabled = True
            mskDtFimValidadeProcuracao.Enabled = True
            cboTipoInscricaoOutorgado.Enabled = True
        Else
            msknrInscricaoOutorgado.Enabled = False
            mskDtInicioValidadeProcuracao.Enabled = False
            mskDtFimValidadeProcuracao.Enabled = False
            cboTipoInscricaoOutorgado.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Removes every proxy row of the given company. This is used both before re-inserting on save
    ''' and when deleting.
    ''' </summary>
    Private Sub DeletaDadosCertificadoOutorgado(cdEmpresa As Integer)
        Call funExecutaSQLEx(String.Format(" delete from DadosCertificadoDigitalOutorgado where cdEmpresa = {0};", cdEmpresa),
                             512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' The dates arrive as strings converted from the caller's DateTime values and are written in
    ''' mm/dd/yyyy form. The name and number have their quotes doubled before being placed inside
    ''' the quoted SQL values.
    ''' </summary>
    Private Sub GravaDadosCertificadoOutorgado(cdEmpresa As Integer, nmOutorgado As String, dtInicioValidadeProcuracao As String, dtFimValidadeProcuracao As String, tpInscOutorgado As String, nrInscOutorgado As String)
        Call funExecutaSQLEx(String.Format(" insert into DadosCertificadoDigitalOutorgado(cdEmpresa, nmOutorgado, dtInicioValidadeProcuracao, dtFimValidadeProcuracao, tpInscOutorgado, nrInscOutorgado)
                     values ({0},'{1}','{2}','{3}','{4}','{5}');", cdEmpresa, supDuplicaAspas(nmOutorgado), VB6Methods.Format6(dtInicioValidadeProcuracao, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(dtFimValidadeProcuracao, "mm/dd/yyyy", 0, 0), tpInscOutorgado, supDuplicaAspas(nrInscOutorgado)),
                             512, glbDataBaseODBC)
    End Sub
End Class
