' The form collects a management unit (UG) code and a final month, then builds and shows the
' "Balanço Orçamentário" report for the year from January through that month. sbbButtonBar_Limpa
' fills in defaults and picks the report code from txtTipoOpcao. The Leave and spin handlers
' validate and keep the UG and month fields consistent. sbbButtonBar_Imprime fills the period
' fields, logs the query and calls subImprirRelatorioStimulSoft, which creates the report, sets
' its variables and parameters, attaches eight data containers and displays it. State passes
' between these steps through module globals (glb*) and the loc* fields, which Imprime fills
' before the report helpers read them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUDAO
Imports GARMETIX.Financeira.Dominio
Imports SUControls
Public Class frmAnexoTCUIncisoXIV
    Private snpRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Filled by Imprime with the trimmed month name of mskdtMesFinal. It is then read for
    ''' glbServico and for the report variable dsMesExtenso.
    ''' </summary>
    Private locMesExtenso As New VBLibrary.VB6FixedString(9)
    ''' <summary>
    ''' Holds the period text sent as dsPeriodo. Month 1 gives "Janeiro de " plus the year of
    ''' glbDtMovimento; month 3 gives "Janeiro a " plus the trimmed month name, " de " and that
    ''' year.
    ''' </summary>
    Private locExercicio As New VBLibrary.VB6FixedString(30)
    ''' <summary>
    ''' Set by Limpa: 234 when txtTipoOpcao is "TCU", otherwise 298. It is used for the
    ''' configuration dialog, report creation, signers and the title lookup.
    ''' </summary>
    Private loccdRelatorio As Short
    ''' <summary>
    ''' Set by Limpa and copied to glbdsTitulo1 before the configuration dialog opens.
    ''' </summary>
    Private locdsTitulo1 As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_000, optOpcao_001, optOpcao_002})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Reached only from sbbButtonBar_OutrosEventos with "Configura". The report globals are
    ''' assigned after supLimpaVariaveisRelatorio, and the dialog is opened with a single-month
    ''' period. Focus then returns to the month field.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1

        glbnrTitulo1 = 88
        Dim pConfiguraRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        pConfiguraRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
        supAbreFormModal(pConfiguraRelatorio, "", True)
        supVoltaCampo(mskdtMesFinal)

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)

        ' When the entry system is "IAcetil", the form and its month and option controls share
        ' help context 4235 instead of the values set by subPoeHelpContexIdObjetos.
        mskcdUG.HelpContextID = 880000003
        If SISTEMA_ENTRADA = "IAcetil" Then
            Me.HelpContextID = 4235
            optOpcao(0).HelpContextID = 4235
            optOpcao(1).HelpContextID = 4235
            optOpcao(2).HelpContextID = 4235
            mskdtMesFinal.HelpContextID = 4235
        End If

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        ' This marker is consumed by Form_Paint, so the form is cleared on its first paint rather
        ' than during Load.
        Me.Tag = "#LIMPAR#"

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : Form_Paint
    ' DateTime  : 13/12/2010 09:28
    ' Purpose   : Força um refresh na tela para evitar erro de carregamento devido algum
    '           : outro form sendo exibido por cima.
    '---------------------------------------------------------------------------------------
    '
    Private Sub Form_Paint() Handles MyBase.Paint

        ' Resetting the Tag makes the clearing run once; without it every repaint would wipe what
        ' the user typed.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' SendKeys with Wait False queues Alt+F4, which goes to whichever window is active when
        ' the keystroke is processed.
        If glbChamadoIGcetil Then
            SendKeys("%{F4}", False)
        End If

    End Sub


    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' A glbPermissaoUG of 9999 means the user is not tied to one UG. Any other value restricts
        ' the lookup through glbWhere to that UG.
        If glbPermissaoUG <> 9999 Then
            ' Unidade Gestora foi informada ao logar
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If

        funConsultaTabela("UnidadeGestora", True)
        If glbItemSelect <> "" Then
            mskcdUG.Text = CStr(glbItemSelect)
            ' Left-pads the selected code with zeros to four characters, e.g. "7" becomes "0007".
            ' Clearing glbItemSelect and sending TAB moves focus away, so mskcdUG_Leave validates
            ' the value.
            mskcdUG.Text = VBLibrary.VB6Methods.String6(4 - VBLibrary.VB6Methods.Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdUG_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdUG.KeyDown

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' A blank field falls back to the creation UG, and the value is normalised to four digits
        ' ("12" becomes "0012"). An unknown UG (empty description) or, for a restricted user, a
        ' different UG sends focus back to the field.
        If supValidaCampo(mskcdUG) Then
            'Caso usuario apague a Unidade Gestora do campo então ele fica com a que faz a Criação do lote.
            If Trim(mskcdUG.Text) = "" Then mskcdUG.Text = glbCdUgCriacao
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)

            lbldsUnidadeGestora.Caption = funBuscaUG(CType(mskcdUG.Text, Integer), True, "")

            If lbldsUnidadeGestora.Caption = "" Then
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If

            ' permite informar somente a UG logada se houver
            If glbPermissaoUG <> 9999 AndAlso Val(mskcdUG.Text) <> glbPermissaoUG Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", 64)
                supVoltaCampo(mskcdUG)
            End If

        End If

    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave

        If supValidaCampo(mskdtMesFinal) AndAlso supCampoPreenchido(mskdtMesFinal) Then
            mskdtMesFinal.Text = mskdtMesFinal.Text
            ' Only months above 12 are rejected here. A valid month shows its name with the year
            ' of glbDtMovimento, not of glbExercicio.
            If Val(mskdtMesFinal.Text) > 12 Then
                supSMsgBox("M1604 - Mês Inválido!", 48)
                supVoltaCampo(mskdtMesFinal)
                Exit Sub
            End If
            lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)

        End If

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' For "IAcetil" the three database globals are switched to the CP set for the report. They
        ' are restored to the IA set at the end of the success branch below.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDatabaseCP
            glbDatabaseODBC = glbDataBaseCPODBC
        End If

        locMesExtenso.Value = Trim(funMesExtenso(Val(mskdtMesFinal.Text)))

        If Val(mskdtMesFinal.Text) = 1 Then
            locExercicio.Value = "Janeiro de " & Year(glbDtMovimento)
        Else
            locExercicio.Value = "Janeiro a " & Trim(locMesExtenso.Value) & " de " & Year(glbDtMovimento)
        End If

        ' An empty UG defaults to the creation UG and its description.
        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        End If

        glbFuncao = Me.Caption
        glbServico = "Relatório: " & locMesExtenso.Value

        ' The report runs only when funIncluiLogConsulta returns True. The Imprime button stays
        ' disabled until Limpa enables it again.
        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
            sbbButtonBar.ButtonEnabled("Imprime") = False

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            subImprirRelatorioStimulSoft()

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            supLimpaForm(Me)

            If SISTEMA_ENTRADA = "IAcetil" Then
                glbDatabase = glbDataBaseIA
                glbNomeDatabase = glbNomeDataBaseIA
                glbDatabaseODBC = glbDataBaseIAODBC
            End If
        End If

    End Sub

    ''' <summary>
    ''' Chooses the report code, selects option 1 (sent as "Liquidado"), sets the month to that of
    ''' glbDtMovimento, and sets the UG to "9999" for institution type 1 or to the creation UG
    ''' otherwise.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa


        If txtTipoOpcao.Text = "TCU" Then
            loccdRelatorio = 234
        Else
            loccdRelatorio = 298
        End If
        locdsTitulo1 = "Balanço Orçamentário"

        sbbButtonBar.ButtonEnabled("Imprime") = True
        optOpcao(1).Value = True
        mskdtMesFinal.Text = VB.Month(glbDtMovimento)
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)
        If glbTipoInstituicao = 1 Then
            mskcdUG.Text = "9999"
        Else
            mskcdUG.Text = glbCdUgCriacao
        End If
        lbldsUnidadeGestora.Caption = funBuscaUG(CType(mskcdUG.Text, Integer), True, "")
        ' A restricted user always ends up with their own UG, padded to four digits, overriding
        ' the choice above.
        If glbPermissaoUG <> 9999 Then
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If

        supVoltaCampo(mskcdUG)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        ' Errors raised while opening the configuration dialog are shown as a translated critical
        ' message and are not passed on.
        On Error GoTo trataErro

        Select Case parEvento
            Case "Configura"
                cmdConfigura_Click()
        End Select

        Exit Sub

trataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' The steps run in a fixed order: show progress, create and configure the report, publish
    ''' parameters, attach containers, hide progress, and only then display the report.
    ''' </summary>
    Private Sub subImprirRelatorioStimulSoft()
        Dim pBarraProgresso As New clsProgresso
        Dim pRelatorio As New clsRelatorioDesenvolvimento

        subInicializarBarraProgresso(pBarraProgresso)

        ' The report is passed ByRef and replaced by the object from fugCreateDevReport, so the
        ' later calls work on that object rather than the instance created above.
        subConfigurarParametrosRelatorio(pRelatorio)

        subPublicaTB(pRelatorio)

        subAdicionarContainerStimusoft(pRelatorio)

        subFinalizarBarraProgresso(pBarraProgresso)

        pRelatorio.MostraRelatorio()

    End Sub
    ''' <summary>
    ''' Both progress helpers do nothing when given Nothing.
    ''' </summary>
    Private Sub subInicializarBarraProgresso(parBarraProgresso As clsProgresso)

        If parBarraProgresso IsNot Nothing Then

            parBarraProgresso.BotaoCancela = False
            parBarraProgresso.TipoImagem = enuImagemProgresso.enuGraficoBarras
            parBarraProgresso.Titulo = "Aguarde"
            parBarraProgresso.Mensagem(1) = "Carregando Dados..."
            parBarraProgresso.MostraJanela()

        End If

    End Sub
    Private Sub subFinalizarBarraProgresso(parBarraProgresso As clsProgresso)

        If parBarraProgresso IsNot Nothing Then

            parBarraProgresso.EscondeJanela()

        End If

    End Sub
    Private Sub subConfigurarParametrosRelatorio(ByRef parRelatorio As clsRelatorioDesenvolvimento)

        ' The period runs from "01/01/" & glbExercicio to the last day of the chosen month. For
        ' month "03" the end date is fugRetornaUltimoDiaMes("01/03/" & glbExercicio).
        parRelatorio = fugCreateDevReport(loccdRelatorio, "Balanco_Orcamentario_TCU_Inciso_XIV.mrt", mskcdUG.Text, "01/01/" & glbExercicio, fugRetornaUltimoDiaMes("01/" & mskdtMesFinal.Text & "/" & glbExercicio), "", enuOrientacao.enuRetrato, False, 0, 0, #12/30/1899#)

        ' Report variables are set only when publishing the signers returns True.
        If FugPublicarAssinantesRelatorio(parRelatorio, loccdRelatorio, mskcdUG.Text, "") Then

            Dim pTituloRelatorio = modFuncoesGerais.fugRelatorioTitulo(loccdRelatorio, "Anexo TCU Inciso XIV - Balanço Orçament.")

            parRelatorio.ConfiguraVariavel("dlTitulo", pTituloRelatorio)
            parRelatorio.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
            parRelatorio.ConfiguraVariavel("dsUnidadeGestora", funBuscaUG(mskcdUG.Text, False, ""))
            parRelatorio.ConfiguraVariavel("dsPeriodo", locExercicio.Value)
            parRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")
            parRelatorio.ConfiguraVariavel("dsMesExtenso", locMesExtenso.Value)
            ' Option 0 maps to "Empenhado", option 1 to "Liquidado", and anything else to "Pago".
            parRelatorio.ConfiguraVariavel("dsEmpenhadoLiquidadoPago", IIf(optOpcao(0).Value, "Empenhado", IIf(optOpcao(1).Value, "Liquidado", "Pago")))
            ' Carrega a fonte
            parRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape)

        End If

    End Sub
    Private Sub subPublicaTB(ByRef parRelatorio As clsRelatorioDesenvolvimento)
        ' With Option Strict Off, the month text converts implicitly, so "03" becomes month 3.
        ' fimExercicio is the last day of that month in glbExercicio.
        Dim inicioExercicio = New Date(glbExercicio, 1, "01")
        Dim fimExercicio = fugRetornaUltimoDiaMes(New Date(glbExercicio, mskdtMesFinal.Text, "01"))

        Dim pdsParametros As String = Nothing
        pdsParametros = fugPublicaTB(pdsParametros, glbExercicio, 4, 2, 5, inicioExercicio, fimExercicio, mskcdUG.Text)

        parRelatorio.Parametros = pdsParametros
    End Sub
    ''' <summary>
    ''' The four detail containers are built first because the total methods take them as input. The
    ''' receita and despesa TCU totals take all four, while each Intra total takes only its own
    ''' Intra container. The containers are registered under names the report layout reads.
    ''' </summary>
    Private Sub subAdicionarContainerStimusoft(ByRef parRelatorio As clsRelatorioDesenvolvimento)
        Dim pSaldoDespesa As New SaldoDespesaServico
        Dim pSaldoReceita As New clsSaldoReceita

        Dim pcnrBalancoOrcamentarioReceitaTCU As New clsContainer
        Dim pcnrBalancoOrcamentarioReceitaIntraTCU As New clsContainer
        Dim pcnrBalancoOrcamentarioReceitaTCUTotal As New clsContainer
        Dim pcnrBalancoOrcamentarioReceitaIntraTCUTotal As New clsContainer
        Dim pcnrBalancoOrcamentarioDespesaTCU As New clsContainer
        Dim pcnrBalancoOrcamentarioDespesaIntraTCU As New clsContainer
        Dim pcnrBalancoOrcamentarioDespesaTCUTotal As New clsContainer
        Dim pcnrBalancoOrcamentarioDespesaIntraTCUTotal As New clsContainer

        pcnrBalancoOrcamentarioReceitaTCU = pSaldoReceita.obterContainerBalancoOrcamentarioReceitaTCU(mskcdUG.Text, mskdtMesFinal.Text)
        pcnrBalancoOrcamentarioReceitaIntraTCU = pSaldoReceita.obterContainerBalancoOrcamentarioReceitaIntraTCU(mskcdUG.Text, mskdtMesFinal.Text)

        pcnrBalancoOrcamentarioDespesaTCU = pSaldoDespesa.obterContainerBalancoOrcamentarioDespesaTCU(mskcdUG.Text, mskdtMesFinal.Text, optOpcao)
        pcnrBalancoOrcamentarioDespesaIntraTCU = pSaldoDespesa.obterContainerBalancoOrcamentarioDespesaIntraTCU(mskcdUG.Text, mskdtMesFinal.Text, optOpcao)

        pcnrBalancoOrcamentarioReceitaTCUTotal = pSaldoReceita.obterContainerBalancoOrcamentarioReceitaTCUTotal(pcnrBalancoOrcamentarioReceitaTCU, pcnrBalancoOrcamentarioReceitaIntraTCU, pcnrBalancoOrcamentarioDespesaTCU, pcnrBalancoOrcamentarioDespesaIntraTCU)
        pcnrBalancoOrcamentarioReceitaIntraTCUTotal = pSaldoReceita.obterContainerBalancoOrcamentarioReceitaIntraTCUTotal(pcnrBalancoOrcamentarioReceitaIntraTCU)

        pcnrBalancoOrcamentarioDespesaTCUTotal = pSaldoDespesa.obterContainerBalancoOrcamentarioDespesaTCUTotal(pcnrBalancoOrcamentarioReceitaTCU, pcnrBalancoOrcamentarioReceitaIntraTCU, pcnrBalancoOrcamentarioDespesaTCU, pcnrBalancoOrcamentarioDespesaIntraTCU)
        pcnrBalancoOrcamentarioDespesaIntraTCUTotal = pSaldoDespesa.obterContainerBalancoOrcamentarioDespesaIntraTCUTotal(pcnrBalancoOrcamentarioDespesaIntraTCU)


        parRelatorio.AdicionaContainer("BalancoOrcamentarioReceitaTCUIncisoXIV", pcnrBalancoOrcamentarioReceitaTCU)
        parRelatorio.AdicionaContainer("BalancoOrcamentarioReceitaIntraTCUIncisoXIV", pcnrBalancoOrcamentarioReceitaIntraTCU)
        parRelatorio.AdicionaContainer("BalancoOrcamentarioDespesaTCUIncisoXIV", pcnrBalancoOrcamentarioDespesaTCU)
        parRelatorio.AdicionaContainer("BalancoOrcamentarioDespesaIntraTCUIncisoXIV", pcnrBalancoOrcamentarioDespesaIntraTCU)

        parRelatorio.AdicionaContainer("BalancoOrcamentarioReceitaTCUIncisoXIVTotal", pcnrBalancoOrcamentarioReceitaTCUTotal)
        parRelatorio.AdicionaContainer("BalancoOrcamentarioReceitaIntraTCUIncisoXIVTotal", pcnrBalancoOrcamentarioReceitaIntraTCUTotal)
        parRelatorio.AdicionaContainer("BalancoOrcamentarioDespesaTCUIncisoXIVTotal", pcnrBalancoOrcamentarioDespesaTCUTotal)
        parRelatorio.AdicionaContainer("BalancoOrcamentarioDespesaIntraTCUIncisoXIVTotal", pcnrBalancoOrcamentarioDespesaIntraTCUTotal)


    End Sub

    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick

        ' Values above 12 are clamped to 12; otherwise the month drops by one but never below 1,
        ' so 5 becomes 4 and 1 stays 1.
        If Val(mskdtMesFinal.Text) > 12 Then
            mskdtMesFinal.Text = "12"
        Else
            If Val(mskdtMesFinal.Text) > 1 Then
                mskdtMesFinal.Text = Val(mskdtMesFinal.Text) - 1
            End If
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)

    End Sub


    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

        ' The month rises by one up to 12. The label is refreshed in every case.
        If Val(mskdtMesFinal.Text) < 12 Then
            mskdtMesFinal.Text = Val(mskdtMesFinal.Text) + 1
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)

    End Sub

    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change

        ' Load6 makes sure the form is loaded before its caption changes. "TCU" and "LRF" set
        ' different captions, and any other value leaves the caption as it is.
        VBLibrary.VB6Methods.Load6(Me)

        If txtTipoOpcao.Text = "TCU" Then
            Me.Caption = "Balanço Orçamentário - Inciso XIV"
        ElseIf txtTipoOpcao.Text = "LRF" Then
            Me.Caption = "Balanço Orçamentário"
        End If


    End Sub

End Class
