' Form for reviewing a person's proposed registration changes from the portal and emailing the
' outcome. Atualiza makes sure the shared portal-server object exists, loads the form, fills it
' for the given CPF and shows it modally, then returns glfAtualizou. Form_Load prepares the
' warning panel, preferences, both grids and parameters. Email_Envia builds a fresh clsEmail,
' fills it from PORTAL_PARAMETROS through Email_PreencheCls, picks the recipient from the proposed
' grid data or the stored person record, and formats the body with Email_trataMensagem.
' Form_Unload releases the shared recordset and person objects.
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEVENT
Imports SULibrary.modSUCRYPTO
Imports GP.Comum

Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase

    ' OBJETOS GLOBAIS
    '--------------------------------------------------------------------------------

    Public WithEvents mskCampo_000 As SUControls.SUMask
    ''' <summary>
    ''' InitializeComponents wraps these single controls, and mskCampo_000, into VB6ControlArray
    ''' instances so the rest of the form can index them as control arrays.
    ''' </summary>
    Public WithEvents lblCaption_000 As SUControls.SULabel
    Public WithEvents lblDescricao_000 As SUControls.SULabel
    Public WithEvents DialogCores As SUControls.SUCommonDialog
    Public WithEvents LabelPessoa_053 As SUControls.SULabel

    Private Sub Form_Load()
        Try

            glfPrimeiraVez = True

            'Inicializa variável de controle de consulta do frmAtual
            glfConsultaAtiva = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Centers the warning panel on the form, using the form's current size.
            pnlAviso.Top = (Me.Height - pnlAviso.Height) / 2
            pnlAviso.Left = (Me.Width - pnlAviso.Width) / 2
            pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
            pnlAviso.ForeColor = Color.Blue

            ajustaPropriedadesPadrao(Me)

            With picEdicao
                .DrawStyle = VBRUN.DrawStyleConstants.vbInvisible
                .BackColor = SystemColors.ActiveCaption
                .Top = 1515
                .Left = 1590
            End With

            ' Created lazily here and in Atualiza, so whichever runs first initializes it for
            ' glbCdEmpresa and the other reuses it.
            If glfPortalSevidorInstancia Is Nothing Then
                glfPortalSevidorInstancia = New clsPortalServidorBLL
                glfPortalSevidorInstancia.Inicializa(glbCdEmpresa)
            End If

            ' Preferences are read before the grids are built and parameters are read; this order
            ' is kept as written.
            zzzPreferenciaUsuarioLe()

            InicializaGrade()
            InicializaGradeAnexos()
            LeituraParametros()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' The cursor is restored only on success; on an exception control goes straight to
            ' supTrataErro.
            glbCdAtivo = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)


        End Try
    End Sub

    ''' <summary>
    ''' Returns the inCampoObrigatorio value for the table and field pair, or "N" when the query
    ''' does not return -1 or finds no row. Both names are uppercased and single quotes are doubled
    ''' before they are put into the SQL, so the match ignores case.
    ''' </summary>
    Private Function zzzCampoObrigatorio(ByVal parnmTabela, ByVal parNmCampo) As String
        Dim rsCampoObrig As DAORecordset
        Dim strCampoObrig As String

        strCampoObrig = "N"
        glbSQL = "Select * From " & glfUser & ".dbo. InstalacaoCamposObrigatoriosPessoa"
        glbSQL = glbSQL & " Where UPPER(nmTabela) = '" & Replace(UCase(parnmTabela), "'", "''") & "'"
        glbSQL = glbSQL & " And UPPER(nmCampoTabela) = '" & Replace(UCase(parNmCampo), "'", "''") & "'"

        Select Case supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDao, glbPlataforma, rsCampoObrig)

            Case -1
                If Not rsCampoObrig.EOF Then
                    strCampoObrig = rsCampoObrig("inCampoObrigatorio").Value
                End If

                rsCampoObrig.Close()

        End Select

        zzzCampoObrigatorio = strCampoObrig

    End Function

    ''' <summary>
    ''' Returns the chosen color as an OLE color value, or "" when the dialog is cancelled or fails.
    ''' With CancelError set, a cancel raises an exception, and the empty Catch swallows it.
    ''' </summary>
    Private Function zzzColorDialog() As String
        zzzColorDialog = ""

        With DialogCores
            .CancelError = True

            Try

                .Flags = &H1
                .ShowColor()

                zzzColorDialog = VB6Support.ToOleColor6(.Color)

            Catch ex As Exception
            End Try
        End With
    End Function

    ''' <summary>
    ''' Creates an empty file named TEMPicon.&lt;extension&gt; in the temp directory and returns its
    ''' path, for example "png" gives glbDiretorioTemp &amp; "TEMPicon.png".
    ''' </summary>
    Private Function zzzCriaArquivoIcone(ByVal parExtensao As String) As String
        Dim intArquivo As Short
        Dim strArquivo As String

        zzzCriaArquivoIcone = ""

        ' Errors are ignored so that Kill on a file that does not exist yet does not stop the
        ' method.
        On Error Resume Next

        intArquivo = VB6FileMethods.FreeFile6(0)
        strArquivo = glbDiretorioTemp & "TEMPicon." & parExtensao
        Kill(strArquivo)

        ' Opening in Binary mode creates the file, and closing it at once leaves it at zero
        ' length.
        VB6FileMethods.FileOpen6(intArquivo, strArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
        VB6FileMethods.FileClose6(intArquivo)

        zzzCriaArquivoIcone = strArquivo
    End Function

    ''' <summary>
    ''' The result is False unless glfAtualizou has been set by the time the modal Show returns,
    ''' because it is reset before the form is loaded.
    ''' </summary>
    Public Function Atualiza(ByVal parCPF As String) As Boolean

        Try

            glfAtualizou = False

            If glfPortalSevidorInstancia Is Nothing Then
                glfPortalSevidorInstancia = New clsPortalServidorBLL
                glfPortalSevidorInstancia.Inicializa(glbCdEmpresa)
            End If

            VB6Methods.Load6(Me)

            CarregaDados(parCPF)

            ' Modal show: execution stays here until the form closes, so glfAtualizou is read only
            ' after the review is done.
            MyBase.Show(1, Nothing)

            Atualiza = glfAtualizou

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    Private Sub Form_Unload(ByRef Cancel As Short)

        ' Hides the form first. Later errors are ignored, so a snapshot that is not open cannot
        ' stop temp-file cleanup or the release of the person objects.
        MyBase.Hide()

        On Error Resume Next

        glbSnapShot.Close()

        zzzDeletaArquivosTemporarios()

        glfPessoaLista = Nothing
        glfPessoaDadosPessoa = Nothing
    End Sub


    ''' <summary>
    ''' Turns the plain template into HTML and replaces its placeholders. For example "Hi
    ''' &lt;nome&gt;" CR LF "&lt;negrito&gt;ok&lt;/negrito&gt;" with name X becomes
    ''' "&lt;HTML&gt;&lt;BODY&gt;Hi X&lt;br&gt;&lt;b&gt;ok&lt;/b&gt;&lt;/BODY&gt;&lt;/HTML&gt;". CRs
    ''' are removed before LFs become &lt;br&gt;, so each CRLF, including the one added before the
    ''' observation, gives exactly one break.
    ''' </summary>
    Private Sub Email_trataMensagem(ByVal parNomePessoa As String)
        Try
            glfEMail.Mensagem = "<HTML><BODY>" & glfEMail.Mensagem & "</BODY></HTML>"
            glfEMail.Mensagem = Replace(Replace(glfEMail.Mensagem, vbCr, ""), vbLf, "<br>")

            glfEMail.Mensagem = Replace(glfEMail.Mensagem, "<nome>", parNomePessoa)
            glfEMail.Mensagem = Replace(glfEMail.Mensagem, "<negrito>", "<b>")
            glfEMail.Mensagem = Replace(glfEMail.Mensagem, "</negrito>", "</b>")
            glfEMail.Mensagem = Replace(glfEMail.Mensagem, "<italico>", "<i>")
            glfEMail.Mensagem = Replace(glfEMail.Mensagem, "</italico>", "</i>")
            glfEMail.Mensagem = Replace(glfEMail.Mensagem, "</italico>", "</i>")

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills glfEMail with the SMTP settings and with the approved or rejected subject and body. It
    ''' returns False, after warning the user, when the parameters row is missing or lacks an
    ''' address, port or server name.
    ''' </summary>
    Private Function Email_PreencheCls(ByVal parAprovado As Boolean, ByVal parObservacao As String) As Boolean

        Dim ssql As String
        Dim rs As DAORecordset

        ssql = "SELECT DS_SMTP_EMAIL,NR_SMTP_PORTA,DS_SMTP_NOME,DS_SMTP_SENHA,IN_SMTP_AUTENTICA, "
        Email_PreencheCls = True

        ssql = ssql & "IN_SMTP_SSL , "

        If parAprovado Then
            ssql = ssql & "DS_EMAIL_TITULO_APROVADO, DS_EMAIL_CORPO_APROVADO"
        Else
            ssql = ssql & "DS_EMAIL_TITULO_REPROVADO, DS_EMAIL_CORPO_REPROVADO"
        End If

        ssql = ssql & " FROM PORTAL_PARAMETROS"
        ssql = ssql & " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID

        ' AndAlso short-circuits, so the fields are read only after the recordset was created (-1)
        ' and has at least one row.
        If (supCreateRecordset(ssql, 0, Nothing, glbDataBaseODBC, TipoRecordset.snpDao, glbPlataforma, rs) = -1) AndAlso _
            (rs.RecordCount >= 1) AndAlso _
            (rs("DS_SMTP_EMAIL").Value <> "") AndAlso _
            (rs("NR_SMTP_PORTA").Value <> 0) AndAlso _
            (rs("DS_SMTP_NOME").Value <> "") AndAlso _
            (Not IsNull(rs("DS_SMTP_EMAIL").Value)) AndAlso _
            (Not IsNull(rs("NR_SMTP_PORTA").Value)) AndAlso _
            (Not IsNull(rs("DS_SMTP_NOME").Value)) Then


            'Preenche dados para o envio de e-mail
            glfEMail.EnviarComoHTML = True
            glfEMail.De = rs("DS_SMTP_EMAIL").Value
            ' Authentication is turned on only when both the trimmed sender address and the stored
            ' password are non-empty. The password is decoded by supDescriptografaXOR with the
            ' trimmed address as its key.
            If (Trim(rs("DS_SMTP_EMAIL").Value) <> "") And _
               (Trim(rs("DS_SMTP_SENHA").Value) <> "") Then
                'Caso o servidor utilize autenticação
                glfEMail.UtilizaAutenticacao = True
                glfEMail.Usuario = rs("DS_SMTP_EMAIL").Value
                glfEMail.Senha = supDescriptografaXOR(rs("DS_SMTP_SENHA").Value, Trim(rs("DS_SMTP_EMAIL").Value))
            Else
                glfEMail.UtilizaAutenticacao = False
            End If
            ' Any nonzero IN_SMTP_SSL value turns SSL on.
            glfEMail.UtilizaSSL = (rs("IN_SMTP_SSL").Value <> 0)
            glfEMail.PortaServidorSMTP = rs("NR_SMTP_PORTA").Value
            glfEMail.ServidorSMTP = rs("DS_SMTP_NOME").Value


            If parAprovado Then
                ' A null subject or body falls back to a fixed Portuguese default, and the
                ' observation is always appended after a CRLF.
                glfEMail.Assunto = If(IsNull(rs("DS_EMAIL_TITULO_APROVADO").Value), "Portal do Servidor - Atualização Cadastral", rs("DS_EMAIL_TITULO_APROVADO").Value)
                glfEMail.Mensagem = If(IsNull(rs("DS_EMAIL_CORPO_APROVADO").Value), "Sua atualização cadastral foi aprovada.", rs("DS_EMAIL_CORPO_APROVADO").Value)
                glfEMail.Mensagem += vbCrLf & parObservacao

            Else
                glfEMail.Assunto = If(IsNull(rs("DS_EMAIL_TITULO_REPROVADO").Value), "Portal do Servidor - Atualização Cadastral", rs("DS_EMAIL_TITULO_REPROVADO").Value)
                glfEMail.Mensagem = If(IsNull(rs("DS_EMAIL_CORPO_REPROVADO").Value), "Sua atualização cadastral foi reprovada.", rs("DS_EMAIL_CORPO_REPROVADO").Value)
                glfEMail.Mensagem += vbCrLf & parObservacao
            End If

            rs.Close()

        Else
            Call supSMsgBox("Para o envio de email é necessário configurar as credenciais de email.", vbExclamation)
            rs.Close()
            Email_PreencheCls = False
        End If

    End Function

    ''' <summary>
    ''' glfEMail must be created before Email_PreencheCls fills it, and the body must be set before
    ''' Email_trataMensagem formats it. The object is released on every exit.
    ''' </summary>
    Private Sub Email_Envia(ByVal parAprovado As Boolean, Optional ByVal parObservacao As String = "")

        Dim strEmail As String
        Dim strEmailPessoal As String

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo L0


        glfEMail = New clsEmail

        If Email_PreencheCls(parAprovado, parObservacao) = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        strEmail = ""
        strEmailPessoal = ""

        ' Scans every grid row for the proposed addresses, so when a field appears more than once
        ' the last row wins.
        If (glfGrid.Dados.Count > 0) Then
            glfGrid.Dados.MoveFirst()
            Do While (Not glfGrid.Dados.EOF)
                If (glfGrid.Dados.FieldByName("nmCampo").AsString = "EMail") Then
                    strEmail = glfGrid.Dados.FieldByName("DadosPropostos").AsString
                End If

                If (glfGrid.Dados.FieldByName("nmCampo").AsString = "EmailPessoal") Then
                    strEmailPessoal = glfGrid.Dados.FieldByName("DadosPropostos").AsString
                End If

                glfGrid.Dados.MoveNext()
            Loop
        End If

        ' Recipient priority: proposed EmailPessoal, then proposed EMail, then the stored
        ' EmailPessoal, then the stored EMail. Stored values are checked after trimming and
        ' proposed ones are not.
        If (strEmailPessoal <> "") Then
            glfEMail.Para = strEmailPessoal

        Else

            If (strEmail <> "") Then
                glfEMail.Para = strEmail
            Else
                If (Trim(glfPessoaDadosPessoa.FieldByName("EmailPessoal").AsString) <> "") Then
                    glfEMail.Para = glfPessoaDadosPessoa.FieldByName("EmailPessoal").AsString
                Else

                    If (Trim(glfPessoaDadosPessoa.FieldByName("EMail").AsString) <> "") Then
                        glfEMail.Para = glfPessoaDadosPessoa.FieldByName("EMail").AsString
                    Else
                        Call supSMsgBox("Não existe Email cadastrado para o envio de Email informativo sobre a atualização cadastral.", vbInformation)
                        glfEMail = Nothing
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If
            End If
        End If


        Email_trataMensagem(glfPessoaDadosPessoa.FieldByName("nmPessoa").AsString)

        ' Sends only when clsEmail accepts the chosen address; otherwise the user is told which
        ' address failed.
        If (glfEMail.EhEmailValido(glfEMail.Para)) Then
            Call glfEMail.Enviar()
        Else
            Call supSMsgBox("Não foi possível enviar email para " & glfEMail.Para, vbExclamation)
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        glfEMail = Nothing

        Exit Sub

L0:
        glfEMail = Nothing
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro decides recovery: 1 retries the failing statement with Resume, 2 clears
        ' the form, and any other value simply leaves the sub.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

        End Select

    End Sub


    ''' <summary>
    ''' Keeps the dataset cursor on the grid's current row. Rows that have a Campo text but an empty
    ''' nmCampo are passed over by moving the grid to the next row.
    ''' </summary>
    Private Sub trgGrade_RowChange() Handles trgGrade.RowChange

        Try

            glfGrid.Dados.Index = trgGrade.RowIndex

            If (glfGrid.Dados.FieldByName("nmCampo").AsString = "") And (glfGrid.Dados.FieldByName("Campo").AsString <> "") Then
                trgGrade.RowIndex += 1
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()

        Me.mskCampo = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {Me.mskCampo_000})
        Me.lblCaption = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Me.lblCaption_000})
        Me.lblDescricao = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Me.lblDescricao_000})
        Me.LabelPessoa = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Me.LabelPessoa_053})
        Me.ObjectIsInitializing = False

    End Sub

    ''' <summary>
    ''' Disposes the designer components container before the base form's disposal, and the Finally
    ''' block ensures the base call runs even if that fails.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
