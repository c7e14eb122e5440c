' Form that removes the employer's events from the eSocial restricted-production environment and
' then polls the removal status. Form_Load opens a progress window, checks that the eSocial
' library connects, queries the status once and creates the FAP rules object. The remove button
' generates the removal event, resets FAP settings and deletes each grouped company's data. A
' timer re-queries the status every 30 seconds, measured from DataHoraUltimaConsultaStatus, which
' every status query refreshes.
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Model
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Public Class frmExcluirEventosProducaoRestrita
    Inherits frmBase


    ''' <summary>
    ''' Created lazily on first read and passed to Mensagens_eSocial_FalhaEnvio whenever failures
    ''' are shown.
    ''' </summary>
    Private _objOperacoes As clseSocialLayoutSRemoverEmpre
    Private Property objOperacoes As clseSocialLayoutSRemoverEmpre
        Get
            If (_objOperacoes Is Nothing) Then
                _objOperacoes = New clseSocialLayoutSRemoverEmpre
            End If
            Return _objOperacoes
        End Get
        Set(value As clseSocialLayoutSRemoverEmpre)
            _objOperacoes = value
        End Set
    End Property

    ''' <summary>
    ''' Assigned at the end of Form_Load and used by the remove button to reset FAP settings
    ''' globally and per grouped company.
    ''' </summary>
    Private _regrasFAP As clsRegrasFAP


    Private _listaErros As List(Of CamposCritica)
    ''' <summary>
    ''' Lazily created, so ValidaInstanciacaoDLL can append to it before any assignment, and the
    ''' remove button replaces it wholesale.
    ''' </summary>
    Private Property listaErros As List(Of CamposCritica)
        Get
            If (_listaErros Is Nothing) Then
                _listaErros = New List(Of CamposCritica)
            End If
            Return _listaErros
        End Get
        Set(value As List(Of CamposCritica))
            _listaErros = value
        End Set
    End Property


    ''' <summary>
    ''' Moment of the last status query; the timer measures its countdown from here.
    ''' </summary>
    Private DataHoraUltimaConsultaStatus As Date
    Private intervadoDeTempoEntreConsultasDeStatus As Integer


    Private Sub Form_Load()

        Try
            InstanciaProgressoCria("Consulta Comunicador", 1, False, "Aguarde", "Acessando o Comunicador...", "", "", False)


            ajustaPropriedadesPadrao(Me)

            ' Seconds between automatic status queries.
            intervadoDeTempoEntreConsultasDeStatus = 30
            DataHoraUltimaConsultaStatus = Now()

            ' The library check runs before the first status query, so a connection failure
            ' disables the button and shows its message first.
            ValidaInstanciacaoDLL()

            ObterStatusEventoExclusao()
            InstanciaProgressoDestroi()

            _regrasFAP = New clsRegrasFAP

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdRemoverEventosProducaoRestrita_Click() Handles cmdRemoverEventosProducaoRestrita.Click

        Try

            ' Deletion is refused outright when the company is in eSocial production.
            If (eSocial_EmpresaEstaNoAmbienteDeProducaoDoESocial(glbCdEmpresa)) Then
                supSMsgBox("Não é possível excluir eventos no ambiente de Produção do eSocial.", vbInformation)
                Exit Sub
            End If

            ' 11 is the VB6 hourglass cursor; 0 restores the default.
            Screen6.MousePointer = 11

            listaErros = eSocialFila.SRemoverEmpregador.GerarEventoParaRemoverEmpregador
            ' Resets FAP settings once with no arguments, then again per company database with 0
            ' inside the loop.
            _regrasFAP.ResetarConfiguracoesFAP()

            Dim objNaturezaJuridica As clseSocialLayoutS1005 = New clseSocialLayoutS1005
            Dim listaNaturezaJuridica As List(Of EmpresaAgrupada) = objNaturezaJuridica.ObtemEmpresasAgrupadasPorNaturezaJuridica()

            For Each empresa As EmpresaAgrupada In listaNaturezaJuridica
                objNaturezaJuridica.ExcluirProducaoRestritaEmpresasAgrupadasFundoPublicoAdministracaoDiretaMunicipal(
                    empresa.TpInscricao,
                    empresa.NrInscricao
                )

                _regrasFAP.ResetarConfiguracoesFAP(empresa.NmFisicoDB, 0)
            Next

            ' Only an empty criticism list refreshes the status and starts the polling timer;
            ' otherwise the criticisms are displayed and the timer is left as it was.
            If listaErros.Count = 0 Then
                supSMsgBox("Processo concluído sem críticas ou erros.", vbInformation)
                ObterStatusEventoExclusao()
                timerConsulta.Enabled = True
            Else
                Mensagens_eSocial_FalhaEnvio(listaErros, objOperacoes)
            End If

            Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub



    Private Sub ObterStatusEventoExclusao()
        Screen6.MousePointer = 11
        Dim situacao As String = eSocialFila.SRemoverEmpregador.ConsultaSituacaoEventoRemocaoEmpregador

        lblStatus.Caption = situacao

        ' Resetting the timestamp restarts the 30-second countdown, whether the query came from
        ' the button or the timer.
        DataHoraUltimaConsultaStatus = Now()
        Screen6.MousePointer = 0
    End Sub
    Private Sub timerConsulta_Timer() Handles timerConsulta.Timer
        Try

            ' Example: with the last query 12 s ago, dif is 12 and the label shows |30 − 12| = 18;
            ' once dif reaches 30 the query runs and the countdown restarts.
            Dim difTempoUltimaConsultaStatus As Integer = Abs6(DateDiff6("s", Now(), DataHoraUltimaConsultaStatus, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
            Dim tempoParaProximaAtualizacao As Integer = Abs6(intervadoDeTempoEntreConsultasDeStatus - difTempoUltimaConsultaStatus)

            lblTempoProximaAtualizacao.Caption = "Próxima consulta de status em: " & tempoParaProximaAtualizacao & " segundos"

            If difTempoUltimaConsultaStatus >= intervadoDeTempoEntreConsultasDeStatus Then
                ObterStatusEventoExclusao()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub ValidaInstanciacaoDLL()

        Dim objCampoCritica As New CamposCritica

        ' The connection is checked only when eSocial events are enabled; on failure the criticism
        ' is shown, the button is disabled and the status label repeats the message.
        If funHabilitaeSocial("Eventos", False) Then
            If (Not eSocialFila.InicializaConexaoExtrator()) Then
                objCampoCritica.Mensagem = "Não foi possível instanciar a biblioteca de rotinas do evento de exclusão do Empregador da Produção Restrita. Entre contato com o suporte técnico."
                listaErros.Add(objCampoCritica)
                Mensagens_eSocial_FalhaEnvio(listaErros, objOperacoes)
                Me.cmdRemoverEventosProducaoRestrita.Enabled = False
                Me.lblStatus.Caption = "Não foi possível instanciar a biblioteca de rotinas do evento de exclusão do Empregador da Produção Restrita. Entre contato com o suporte técnico."
            End If
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
