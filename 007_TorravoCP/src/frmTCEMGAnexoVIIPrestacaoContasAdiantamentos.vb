' Lets the user pick a management unit and a month range within the current fiscal year, then
' builds and shows report 940 of advance accountability data. LimpaCampoTela sets the defaults on
' load and on clear. Both month controls keep the period label current through
' AlterarDescricaoPeriodo, and the unit field is checked on leave against the user's unit
' permission. On print, the screen state is packed into a parameter DTO and passed to the service,
' and the report is built only when rows come back. The other toolbar button opens the shared
' report configuration dialog for this report number.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Public Class frmTCEMGAnexoVIIPrestacaoContasAdiantamentos


    ''' <summary>
    ''' Shared by the lookup button, the leave validation and the DTO builder, so the group picked
    ''' or validated on the unit field is the one passed to the report.
    ''' </summary>
    Private glfGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' One number ties together the subscriber check, the report creation, the printed report code
    ''' and the configuration dialog's global report code.
    ''' </summary>
    Private Const cntNumeroRelatorio = 940

    Private Sub mskcdUG_ButtonClick() Handles MskcdUG.ButtonClick

        Try

            glfGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(MskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Try

            supAtribuiPermissaoBotoes(Me)

            supCentralizaForm(Me)

            supTornaLabelTransparente(Me)

            LimpaCampoTela()

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    Private Sub SbbButtonBar_Limpa() Handles SbbButtonBar.Limpa
        Try

            LimpaCampoTela()

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try
    End Sub

    ''' <summary>
    ''' MesInicial is set before MesFinal because its ValueChanged handler resets MesFinal.Minimum
    ''' to 1 first, so the final month can then take any month of the movement date. The unit
    ''' default is 9999 for municipal institutions and the creation unit otherwise, but a user
    ''' restricted to one unit always gets that unit.
    ''' </summary>
    Private Sub LimpaCampoTela()
        lblDsPeriodo.Text = String.Empty
        MesInicial.Value = 1
        MesFinal.Value = Month(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        AlterarDescricaoPeriodo()

        If glbTipoInstituicao = enuTipoInstituicao.Municipal Then
            MskcdUG.Text = "9999"
        Else
            MskcdUG.Text = glbCdUgCriacao
        End If
        MskcdUG.Description = funBuscaUG(MskcdUG.Text, True, "")
        ' 9999 means the user has no unit restriction, matching the check in MskcdUG_Leave; for
        ' example, a permission of 12 shows as "0012".
        If glbPermissaoUG <> 9999 Then
            MskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            MskcdUG.Description = glbdsPermissaoUG
        End If

        supVoltaCampo(MskcdUG)
    End Sub

    ''' <summary>
    ''' Reads the fields as they stand, so the period text is whatever the label last showed. The
    ''' two item numbers are fixed and do not depend on the screen.
    ''' </summary>
    Public Function AdicionaParametroPestacaoContaAdiatamento() As ParametroPrestacaoContaAdiantamentoDTO
        Dim dto As ParametroPrestacaoContaAdiantamentoDTO

        dto = New ParametroPrestacaoContaAdiantamentoDTO
        With dto
            .UnidadeGestora = MskcdUG.Text
            .GrupoUnidadeGestora = glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            .DescUnidadeGestora = MskcdUG.Description
            .UnidadeGestoraCentralizada = fugRetornaUGCentralizada(True)
            .MesInicial = MesInicial.Value
            .MesFinal = MesFinal.Value
            .Periodo = lblDsPeriodo.Text
            .AnoEmissao = glbExercicio
            .NrItemSaldoDotacao = 100000
            .NrItemMovimentoDispensa = 200000
        End With

        Return dto

    End Function

    Private Sub GeraRelatorioStimulsoft()

        Dim objRel As clsRelatorioDesenvolvimento
        Dim servico As IPrestacaoContaAdiantamentoServico
        Dim dados As List(Of PrestacaoContaAdiantamentoViewModel)
        Dim container As New clsContainer
        Dim objProgresso As clsProgresso
        Dim dtInicial, dtFinal As Date
        Dim dto As ParametroPrestacaoContaAdiantamentoDTO

        servico = New PrestacaoContaAdiantamentoServico

        Try

            dto = AdicionaParametroPestacaoContaAdiatamento()

            ' Rows come from the movement database connection held in the global variable.
            dados = servico.ObterDadosPrestacaoContaAdiantamento(dto, glbDatabaseMvtoODBC)

            ' With no rows, only an information message appears and no progress window or report
            ' is created.
            If dados.Count > 0 Then

                ' Both dates are the same current timestamp and are passed only to report
                ' creation.
                dtInicial = Now()
                dtFinal = Now()

                objProgresso = New clsProgresso

                objProgresso.BotaoCancela = False
                objProgresso.TipoImagem = enuImagemProgresso.Binoculos
                objProgresso.Titulo = "Aguarde"
                objProgresso.Mensagem(1) = "Processando Dados..."
                objProgresso.MostraJanela()

                'Atribui Objeto Container
                container = dados.ToContainer
                container.Name = "DadosAdiantamento"

                objRel = fugCreateDevReport(cntNumeroRelatorio, "MG_AnexoVII_PrestacaoContaAdiantamento.mrt", dto.UnidadeGestora, dtInicial, dtFinal)

                ' If the subscriber step returns False, the routine exits without showing the
                ' report.
                If Not FugPublicarAssinantesRelatorio(objRel, cntNumeroRelatorio, dto.UnidadeGestora) Then
                    Exit Sub
                End If

                objRel.ConfiguraVariavel("dsUnidadeGestora", dto.DescUnidadeGestora)
                objRel.ConfiguraVariavel("dsPeriodo", dto.Periodo)
                objRel.ConfiguraVariavel("cdRelatorio", cntNumeroRelatorio)
                objRel.ConfiguraVariavel("dsSetorResponsavel", "Contabilidade")
                objRel.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

                ' The name must match the container name set above and the data source the layout
                ' file expects.
                objRel.AdicionaContainer("DadosAdiantamento", container)
                ' The progress window is hidden before the report is shown so it does not remain
                ' over the viewer.
                objProgresso.EscondeJanela()
                objRel.MostraRelatorio()
            Else
                supMsgBox("Não há dados a serem impressos.",
                          MsgBoxStyle.Information)
            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)

        End Try

    End Sub

    Private Sub MskcdUG_Leave(sender As Object, e As EventArgs) Handles MskcdUG.Leave
        Try
            If Not supValidaCampo(MskcdUG) Then
                Exit Sub
            End If

            If Not glfGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(MskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
                Exit Sub
            End If

            ' Val turns the padded text into a number, so "0012" matches a permission of 12.
            If glbPermissaoUG <> 9999 AndAlso Val(MskcdUG.Text) <> glbPermissaoUG Then

                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", 48)
                supVoltaCampo(MskcdUG)
                Exit Sub

            End If
        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

        End Try
    End Sub

    Private Sub SbbButtonBar_OutrosEventos(name As String) Handles SbbButtonBar.OutrosEventos
        Dim frmConfigRel As clrConfiguracaoRelatorio
        Try
            supLimpaVariaveisRelatorio()
            glbcdRelatorio = cntNumeroRelatorio
            glbdsTitulo1.Value = "Anexo VII - Prestação de Contas de Adiantamentos"

            frmConfigRel = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
            ' The dialog is opened in monthly selection mode, to match the month pickers on this
            ' screen.
            frmConfigRel.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
            supAbreFormModal(frmConfigRel, "", True)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True),
                       16)

        End Try
    End Sub

    Private Sub SbbButtonBar_Imprime() Handles SbbButtonBar.Imprime
        GeraRelatorioStimulsoft()
    End Sub

    Private Sub MesFinal_Leave(sender As Object, e As EventArgs) Handles MesFinal.Leave
        ' Minimum already prevents most inverted ranges; this check warns and returns focus if one
        ' is still entered.
        If MesFinal.Value < MesInicial.Value Then
            supMsgBox("O mês final não pode ser menor que o mês inicial.",
                      MsgBoxStyle.Information, "")
            supVoltaCampo(MesFinal)
        End If
    End Sub

    Private Sub MesInicial_Enter(sender As Object, e As EventArgs) Handles MesInicial.Enter
        ' Selecting all the text on entry lets typing replace the month instead of appending to
        ' it.
        MesInicial.Select(0, MesInicial.Text.Length)
    End Sub

    Private Sub MesFinal_Enter(sender As Object, e As EventArgs) Handles MesFinal.Enter
        MesFinal.Select(0, MesFinal.Text.Length)
    End Sub

    Private Sub MesInicial_ValueChanged(sender As Object, e As EventArgs) Handles MesInicial.ValueChanged
        AlterarDescricaoPeriodo()

        ' If MesFinal is below the new minimum, the NumericUpDown raises it, which fires its own
        ' ValueChanged and refreshes the label again.
        MesFinal.Minimum = MesInicial.Value
    End Sub

    Private Sub AlterarDescricaoPeriodo()
        Dim dtInicial As Date
        Dim dtFinal As Date
        Dim dtLimite As Date

        ' Guards against building a date with month 0, which New Date would reject.
        If MesInicial.Value <> 0 Then
            ' The last day is taken from the final month. For example, initial 3 and final 4 give
            ' day 1 of month 3 through day 30 of month 4 of the fiscal year.
            dtLimite = fugRetornaUltimoDiaMes(New Date(glbExercicio, MesFinal.Value, 1))
            dtInicial = New Date(glbExercicio, MesInicial.Value, 1)
            dtFinal = New Date(glbExercicio, MesFinal.Value, Day(dtLimite))

            lblDsPeriodo.Text = fugRetornaDescricaoPeriodo(dtInicial, dtFinal)
        End If
    End Sub

    Private Sub MesFinal_ValueChanged(sender As Object, e As EventArgs) Handles MesFinal.ValueChanged
        AlterarDescricaoPeriodo()
    End Sub
End Class
