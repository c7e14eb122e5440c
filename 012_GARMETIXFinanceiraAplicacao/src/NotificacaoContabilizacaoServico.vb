' Tells users about accounting-queue results through three channels: an icon and tooltip on a
' status-bar panel refreshed by a timer, an entry in the system's notification list, and an HTML
' email. Status-bar work starts with InicializaNotificacaoBarraStatus, which checks configuration
' and arms the timer; each tick then calls EnviaNotificacaoBarraStatus to query pending status and
' swap the icon. For a failed entry, EnviaNotificacaoUsuario loads the movement, builds a
' notification model, and sends it to the list and then by email. Each channel reads its on/off
' switch from the shared system configuration and reports success when switched off.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports Microsoft.VisualBasic

Public Class NotificacaoContabilizacaoServico
    Implements INotificacaoContabilizacaoServico

    ''' <summary>
    ''' Icon states internal to this class; they relate to domain statuses only through the Select
    ''' in EnviaNotificacaoBarraStatus.
    ''' </summary>
    Private Enum enumImagemNotificacao
        Erro = 1
        NaoVerificado = 2
        Pendente = 3
        Processado = 4
        Processando = 5
        ServicoContabilizacaoNaoConfigurado = 6
    End Enum

#Region "Constructor / Dispose"

    Public Sub New()
    End Sub

    Public Sub Dispose() Implements INotificacaoContabilizacaoServico.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Returns the bitmap for a state and writes its tooltip into parToolTip. The tooltip is
    ''' cleared first, so NaoVerificado leaves it empty. Processando and any unlisted value fall to
    ''' Case Else, giving no image and an empty tooltip.
    ''' </summary>
    Private Function ObterImagemBarraStatus(ByVal parImagem As enumImagemNotificacao, ByRef parToolTip As String) As Drawing.Bitmap

        parToolTip = ""

        Select Case parImagem

            Case enumImagemNotificacao.NaoVerificado
                Return My.Resources.imgNaoVerificado

            Case enumImagemNotificacao.Erro

                parToolTip = "Existem lançamentos com erro de contabilização. Verifique no Painel de Contabilização a situação dos mesmos."
                Return My.Resources.imgErro

            Case enumImagemNotificacao.Pendente

                parToolTip = "Existem lançamentos pendentes de contabilização. Verifique no Painel de Contabilização a situação dos mesmos."
                Return My.Resources.imgPendente

            Case enumImagemNotificacao.Processado

                parToolTip = "Não existem lançamentos pendentes de contabilização."
                Return My.Resources.imgProcessado

            ' The not-configured state reuses the error image and builds a three-line tooltip
            ' joined with newlines.
            Case enumImagemNotificacao.ServicoContabilizacaoNaoConfigurado

                parToolTip = "O Serviço de Contabilização não está configurado para esse exercício."
                parToolTip = parToolTip & vbNewLine & "As contabilizações do sistema podem não estar sendo executadas."

                parToolTip = parToolTip & vbNewLine & "Realize os ajustes necessários nos Parâmetros do Sistema (Utilitários / Parâmetros)."
                Return My.Resources.imgErro

            Case Else
                Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Writes icon and tooltip to the panel keyed FilaContabilizacao, which must exist on the given
    ''' status bar.
    ''' </summary>
    Private Sub subAjustaStatusBar(ByVal parStatusBar As SUControls.SUStatusBar, ByVal parImagem As enumImagemNotificacao)

        Dim parToolTip As String = ""

        parStatusBar.Panels("FilaContabilizacao").Picture = Nothing

        'obtem imagem de acordo com o status retornado
        parStatusBar.Panels("FilaContabilizacao").Picture = CType(ObterImagemBarraStatus(parImagem, parToolTip), Drawing.Image)

        parStatusBar.Panels("FilaContabilizacao").ToolTipText = parToolTip

    End Sub

    ''' <summary>
    ''' The Mensagem panel is hidden on every call, so a later passing check clears an earlier
    ''' warning. Builds where VersaoTestes is off skip the check and return True. Otherwise a blank
    ''' or whitespace-only server setting shows a message and the not-configured icon and returns
    ''' False.
    ''' </summary>
    Private Function funVerificaInstalacaoServicoContabilizacao(ByVal parStatusBar As SUControls.SUStatusBar) As Boolean

        parStatusBar.Panels("Mensagem").Visible = False

        If Not ParametrosSistema.VersaoTestes Then Return True 'se for versão do cliente não verifica

        'verifica se o serviço de contabilização está configurado
        If ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.ServidorContabilizacao.Trim = "" Then
            parStatusBar.Panels("Mensagem").Text = "Serviço de Contabilização não está configurado."
            parStatusBar.Panels("Mensagem").Visible = True
            Call subAjustaStatusBar(parStatusBar, enumImagemNotificacao.ServicoContabilizacaoNaoConfigurado)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' The timer is disabled first, so it stays off if either check leaves early. Only when the
    ''' server check passes and status-bar notification is enabled does it show the not-checked icon
    ''' and re-arm the timer.
    ''' </summary>
    Public Sub InicializaNotificacaoBarraStatus(ByVal parTimer As SUControls.SUTimer, ByVal parStatusBar As SUControls.SUStatusBar) Implements INotificacaoContabilizacaoServico.InicializaNotificacaoBarraStatus

        parTimer.Enabled = False

        If Not funVerificaInstalacaoServicoContabilizacao(parStatusBar) Then Exit Sub

        If Not ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.NotificaUsuarioBarraStatus Then Exit Sub

        subAjustaStatusBar(parStatusBar, enumImagemNotificacao.NaoVerificado)

        Call subAjustaTimer(parTimer)

    End Sub

    ''' <summary>
    ''' The interval comes from the configured seconds, floored at 30 and converted to milliseconds:
    ''' a setting of 10 gives 30000, 45 gives 45000. The timer runs only while status-bar
    ''' notification is on.
    ''' </summary>
    Private Sub subAjustaTimer(ByVal parTimer As SUControls.SUTimer)

        parTimer.Interval = (If(ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.IntervaloPesquisaNotificacoes >= 30, ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.IntervaloPesquisaNotificacoes, 30)) * 1000
        parTimer.Enabled = ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.NotificaUsuarioBarraStatus

    End Sub

    ''' <summary>
    ''' Timer tick handler. If notification has been turned off since start, it resets the icon to
    ''' not-checked and calls subAjustaTimer, which now disables the timer. Otherwise it asks the
    ''' queue service for this user's pending status in ParametrosSistema.Exercicio.
    ''' </summary>
    Public Sub EnviaNotificacaoBarraStatus(ByVal parTimer As SUControls.SUTimer, ByVal parStatusBar As SUControls.SUStatusBar, ByVal parUsuario As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) Implements INotificacaoContabilizacaoServico.EnviaNotificacaoBarraStatus

        If Not ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.NotificaUsuarioBarraStatus Then
            subAjustaStatusBar(parStatusBar, enumImagemNotificacao.NaoVerificado)
            Call subAjustaTimer(parTimer)
            Exit Sub
        End If

        'verifica se tem pendencias

        Dim classeSvc As New ContabilizacaoFilaServico(False)
        Dim classeStatus = classeSvc.ObterStatusContabilizacaoPendenteUsuario(parUsuario, ParametrosSistema.Exercicio, parDataBasePPA)

        ' Only Processado and Erro have their own icons; any other returned status shows the
        ' pending icon.
        Select Case classeStatus
            Case StatusContabilizacaoEnum.Processado
                subAjustaStatusBar(parStatusBar, enumImagemNotificacao.Processado)
            Case StatusContabilizacaoEnum.Erro
                subAjustaStatusBar(parStatusBar, enumImagemNotificacao.Erro)
            Case Else
                subAjustaStatusBar(parStatusBar, enumImagemNotificacao.Pendente)
        End Select

    End Sub

    ''' <summary>
    ''' Returns True when this channel is disabled, so callers treat it as done. The text names the
    ''' sequence number and the UG padded to four digits, e.g. UG 7 becomes 0007. The notification
    ''' has the error tooltip type and is addressed to the login carried in the model.
    ''' </summary>
    Public Function EnviaNotificacaoCPNotificacoes(ByVal parNotificacaoContabilizacao As NotificacaoContabilizacaoViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements INotificacaoContabilizacaoServico.EnviaNotificacaoCPNotificacoes

        If Not ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.NotificaUsuarioCPNotificacoes Then Return True 'não tem que notificar

        Dim classeSvc As New NotificacaoServico(False) 'envia para o serviço de notificação do sistema
        Dim classeNotificacao As NotificacaoViewModel

        Dim parText = "Não foi possível contabilizar o lançamento " & parNotificacaoContabilizacao.nrSequencia & " - UG:" & Format(parNotificacaoContabilizacao.cdUnidadeGestora, "0000") & ". "

        'inclui orientação para o usuario
        parText = parText & "Verifique no Painel de Contabilização a situação do mesmo."

        classeNotificacao = New NotificacaoViewModel(EToolTipType.Error, "Erro no processamento da contabilização.", parText, 0, parNotificacaoContabilizacao.dsLoginUsuario)

        Return classeSvc.Adicionar(classeNotificacao, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Builds the HTML body for a failed entry: an introduction, a lancamento data table and a
    ''' message section. Newlines in the error text become &lt;br/&gt; so they show in HTML; the
    ''' parameter is ByVal, so the caller's string is unchanged.
    ''' </summary>
    Private Function ObterTextoMensagemEmail(ByVal parcdUnidadeGestora As Short, ByVal parnrSequencia As Long, ByVal pardtMovimento As Date, ByVal parFatoContabil As String, ByVal pardtAnoEmissao As Integer, ByVal parnrEmpenho As String, ByVal parvlMovimento As Decimal, ByVal parMensagem As String) As String

        parMensagem = parMensagem.Replace(vbNewLine, "<br/>") 'ajusta quebra de linha

        Dim parTexto As String = "Ocorreu um erro ao realizar o processamento da contabilização do lançamento.<BR><BR>"
        parTexto = parTexto & "Verifique a mensagem, realize os ajustes necessários e efetue o processamento manual do lançamento através do Painel de Contabilização (CP/Consultas/Contabilidade).<BR><BR>"

        parTexto = parTexto & "<table width='100%' border='0'>"
        parTexto = parTexto & "<tr><td align='left'><p style='border-bottom-style: solid; border-bottom-width: 1; padding-bottom: 0'>"
        parTexto = parTexto & "<b>Dados do Lançamento</b>"
        parTexto = parTexto & "</td></tr></table><BR>"

        parTexto = parTexto & "<table width='100%' border='0'>"
        parTexto = parTexto & "<tr><td align='right' width='20%'>UG: </td><td><b>" & Format(parcdUnidadeGestora, "0000") & " </b></td></tr>"
        parTexto = parTexto & "<tr><td align='right' width='20%'>Número: </td><td><b>" & parnrSequencia & " </b></td></tr>"
        parTexto = parTexto & "<tr><td align='right' width='20%'>Data de Movimento: </td><td><b>" & VBLibrary.VB6Methods.Format6(pardtMovimento, "dd/mm/yyyy", 0, 0) & " </b></td></tr>"
        parTexto = parTexto & "<tr><td align='right' width='20%'>Fato Contábil: </td><td><b>" & parFatoContabil & " </b></td></tr>"

        ' The Empenho row appears only when the issue year is positive and the number is not the
        ' literal "000000".
        If pardtAnoEmissao > 0 And parnrEmpenho <> "000000" Then
            parTexto = parTexto & "<tr><td align='right' width='20%'>Empenho: </td><td><b>" & pardtAnoEmissao & "/" & parnrEmpenho & " </b></td></tr>"
        End If

        ' Format uses the current culture's separators with two decimals; 1234.5 gives 1,234.50
        ' under an English culture.
        parTexto = parTexto & "<tr><td align='right' width='20%'>Valor: </td><td><b>" & Format(parvlMovimento, "####,###,###,##0.00") & " </b></td></tr>"
        parTexto = parTexto & "</table><BR>"

        parTexto = parTexto & "<table width='100%' border='0'>"
        parTexto = parTexto & "<tr><td align='left'><p style='border-bottom-style: solid; border-bottom-width: 1; padding-bottom: 0'>"
        parTexto = parTexto & "<b>Mensagem</b>"
        parTexto = parTexto & "</td></tr><BR>"

        parTexto = parTexto & "<tr><td align='left'>" & parMensagem & "</td></tr></table><BR>"

        parTexto = parTexto & "</BODY></HTML>"

        Return parTexto

    End Function

    ''' <summary>
    ''' Body for queue-level errors that are not tied to one entry, so it carries only the message.
    ''' </summary>
    Private Function ObterTextoMensagemEmailPadraoErros(ByVal parMensagem As String) As String

        Dim parTexto As String = "Ocorreu um erro ao executar a fila de processamento da contabilização de lançamentos.<BR><BR>"
        parTexto = parTexto & "Verifique a mensagem, realize os ajustes necessários e efetue o processamento manual do lançamento através do Painel de Contabilização (CP/Consultas/Contabilidade).<BR><BR>"

        parTexto = parTexto & "</table><BR>"
        parTexto = parTexto & "<table width='100%' border='0'>"
        parTexto = parTexto & "<tr><td align='left'><p style='border-bottom-style: solid; border-bottom-width: 1; padding-bottom: 0'>"
        parTexto = parTexto & "<b>Mensagem</b>"
        parTexto = parTexto & "</td></tr><BR>"

        parTexto = parTexto & "<tr><td align='left'><BR>" & parMensagem & "</td></tr></table><BR>"

        parTexto = parTexto & "</BODY></HTML>"

        Return parTexto

    End Function


    Private Function ObterEmailUsuario(ByVal parcdUsuarioSistema As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As String
        Dim classeSvc As New UsuarioServico(False)
        Return classeSvc.ObterEmailUsuario(parcdUsuarioSistema, parDataBaseMovto)
    End Function

    Private Function ObterNomeFatoContabil(ByVal parcdFatoContabil As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As String
        Dim classeSvc As New FatoContabilServico(False)
        Return classeSvc.ObterNome(parcdFatoContabil, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Returns True when email notification is off. Otherwise it looks up the user's address in the
    ''' movement database and the accounting fact's name in the PPA database, then sends through the
    ''' configured SMTP server; the result is whatever EnviarEmail reports.
    ''' </summary>
    Public Function EnviaNotificacaoEmail(ByVal parNotificacaoContabilizacao As NotificacaoContabilizacaoViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements INotificacaoContabilizacaoServico.EnviaNotificacaoEmail

        If Not ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.NotificaUsuarioEmail Then Return True 'não tem que notificar

        'envia pelo servidor de email
        Dim classeSvc As New ConfiguracaoServidorSMTPServico(False)

        'obtem o email cadastrado
        Dim parEmail As String = ObterEmailUsuario(parNotificacaoContabilizacao.cdUsuario, parDataBaseMovto)
        Dim parFatoContabil As String = ObterNomeFatoContabil(parNotificacaoContabilizacao.idFatoContabil, parDataBasePPA)

        'ajusta texto da mensagem
        Dim parText As String = ObterTextoMensagemEmail(parNotificacaoContabilizacao.cdUnidadeGestora, parNotificacaoContabilizacao.nrSequencia, parNotificacaoContabilizacao.dtMovimento, parFatoContabil, parNotificacaoContabilizacao.dtAnoEmissao, parNotificacaoContabilizacao.nrEmpenho, parNotificacaoContabilizacao.vlMovimento, parNotificacaoContabilizacao.dsMensagemErroContabilizacao)

        Return classeSvc.EnviarEmail(parEmail, "Erro de Contabilização", parText, ConfiguracoesSistema.ConfiguracoesServidorSMTP)

    End Function

    ''' <summary>
    ''' Sends a queue-level error to the configured default address; a blank or whitespace-only
    ''' address means there is nothing to send and returns True.
    ''' </summary>
    Public Function EnviaNotificacaoEmailUsuarioPadrao(ByVal parMensagem As String) As Boolean Implements INotificacaoContabilizacaoServico.EnviaNotificacaoEmailUsuarioPadrao

        If Trim(ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.EmailPadrao) = "" Then Return True 'não tem que notificar

        'envia pelo servidor de email
        Dim classeSvc As New ConfiguracaoServidorSMTPServico(False)

        'ajusta texto da mensagem
        Dim parText As String = ObterTextoMensagemEmailPadraoErros(parMensagem)

        Return classeSvc.EnviarEmail(ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.EmailPadrao, "Erro de execução da Fila de Contabilização", parText, ConfiguracoesSistema.ConfiguracoesServidorSMTP)

    End Function

    ''' <summary>
    ''' Returns True at once when both the email and notification-list channels are off. Otherwise
    ''' it loads the movement by sequence and UG to get its data and the user code used for the
    ''' email lookup.
    ''' </summary>
    Public Function EnviaNotificacaoUsuario(ByVal parcdUnidadeGestora As Integer, ByVal parnrSequencia As Long, ByVal pardsLoginUsuario As String, ByVal parMensagem As String, ByVal parDataBasePPA As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements INotificacaoContabilizacaoServico.EnviaNotificacaoUsuario

        Dim classeSvcMovimento As New MovimentoServico(False)

        If Not ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.NotificaUsuarioEmail AndAlso Not ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.NotificaUsuarioCPNotificacoes Then Return True 'não tem que notificar

        'precisa buscar o movimento para obter o usuario

        Dim parMovimento As MovimentoViewModel = classeSvcMovimento.ObterDadosMovimento(parnrSequencia, parcdUnidadeGestora, parDataBaseMovto)

        ' A missing movement is reported through the exception helper, with the sequence and UG in
        ' the text.
        If parMovimento Is Nothing Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi localizado o movimento da sequência " & parnrSequencia & ", UG:" & parcdUnidadeGestora)
        End If

        ' The notification list goes first and email second; a False from the list stops before
        ' any email is sent. Each channel returns True when disabled, so a switched-off channel
        ' never blocks the other.
        Dim parNotificacaoContabilizacao As New NotificacaoContabilizacaoViewModel(parMovimento.CdUnidadeGestora, parMovimento.NrSequencia, parMovimento.DtMovimento, parMovimento.IdFatoContabil, parMovimento.dtAnoEmissao, parMovimento.NrEmpenho, parMovimento.VlMovimento, parMensagem, parMovimento.CdUsuario, pardsLoginUsuario)

        'envia para comunicacao de processos
        If Not EnviaNotificacaoCPNotificacoes(parNotificacaoContabilizacao, parDataBasePPA) Then Return False

        'envia email para o usuario
        If Not EnviaNotificacaoEmail(parNotificacaoContabilizacao, parDataBasePPA, parDataBaseMovto) Then Return False

        Return True

    End Function

End Class
