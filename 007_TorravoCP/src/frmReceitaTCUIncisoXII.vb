' Drives a form that collects a management-unit code and a month range inside the current fiscal
' year, then builds and shows a revenue-execution report with deduction breakdowns. Clearing the
' form through the button bar's Limpa event loads defaults and re-enables printing. The Leave and
' spinner handlers reject months above 12 and keep the final month from falling behind the initial
' one, refreshing the period caption through funObterPeriodoPorExtenso. Printing runs a fixed
' chain: create the report object, publish signatories and variables, attach the filter
' parameters, add one hierarchy container plus seven per-deduction containers, then display it.
' Much of the state lives in shared globals (database handles, the selected lookup item,
' permissions), so the print handler swaps these and restores them around report generation.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Public Class frmReceitaTCUIncisoXII

    ''' <summary>
    ''' Recordset handles; snpParametros is the one opened here, in Form_Load, and it is closed
    ''' there after its single field is read.
    ''' </summary>
    Dim snpRelatorio As VBLibrary.DAORecordset
    Dim snpCategoria As VBLibrary.DAORecordset
    Dim snpParametros As VBLibrary.DAORecordset

    Dim LocContaLinhastxt As Short
    Dim locMeses As VBLibrary.VB6FixedString = New VBLibrary.VB6FixedString(18)
    Dim locExercicio As VBLibrary.VB6FixedString = New VBLibrary.VB6FixedString(35)
    Dim locCategoriaPrincipal As String = ""
    Dim locCategoriaValores As String = ""
    Dim locCategoriaAnt As String = ""
    Dim listaLinhaEmBranco As Short
    Dim locdsCategoria As String = ""
    Dim LocLinhaPrn As String = ""
    Dim locvlPeriodo As Decimal
    Dim locVlAno As Decimal
    Dim locVlTotalPeriodo As Decimal
    Dim locVlTotalAno As Decimal
    ''' <summary>
    ''' Text buffer that supMontaLinha fills column by column and supImprimeLinha prints in
    ''' ImprimeCabecalho.
    ''' </summary>
    Dim locLinha As String = ""
    ''' <summary>
    ''' Integration folder read on load; whenever it is set, it ends with a backslash.
    ''' </summary>
    Dim locDsCaminho As String = ""
    Dim parUG As VBLibrary.VB6FixedString = New VBLibrary.VB6FixedString(4)
    ''' <summary>
    ''' Reset to 0 on every load and set to -1 (VB's True) only when the integration parameters
    ''' table returns a row.
    ''' </summary>
    Dim locParametroTxt As Short

    Dim snpConfiguracaoRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Report settings, given their defaults in sbbButtonBar_Limpa and copied into the shared
    ''' globals by cmdConfigura_Click before the configuration dialog opens.
    ''' </summary>
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locnrSaltoLinhas As Short
    Dim locdsComentario1 As String = ""
    Dim locdsComentario2 As String = ""
    Dim locdsComentario3 As String = ""
    Dim locidImprimeRodape As String = ""
    Dim locnrMargemSuperior As Short
    Dim locnrMargemEsquerda As Short

    ''' <summary>
    ''' The base form's ObjectIsInitializing flag is raised only while the designer's
    ''' InitializeComponent builds the controls.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Resets the shared report globals first so that values left over from another report do not
    ''' leak into the dialog, then hands it this report's code and title with a monthly period
    ''' selector.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        modFuncoesGerais.supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        ' Fixed width handed to the configuration dialog with the title.
        glbnrTitulo1 = 88

        Dim lformConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        lformConfiguracaoRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
        supAbreFormModal(lformConfiguracaoRelatorio, "", True)

        'Retorna Foco para MES INICIAL
        supVoltaCampo(mskdtMesInicial)
    End Sub

    ''' <summary>
    ''' Sets help ids, button permissions and layout, then optionally loads the integration folder.
    ''' The form is not cleared here; clearing waits for the first paint.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)

        mskcdUG.HelpContextID = 880000003

        supAtribuiPermissaoBotoes(Me)

        'Centraliza o form
        supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        locParametroTxt = 0

        If fugIntegradoPM() Then 'Se o sistema está integrado ao Gestão Material

            glbSQL = "SELECT dsCaminho FROM ParametrosIntegracaoPM"
            ' When the recordset cannot be created the handler returns early, so the
            ' clear-on-paint tag is never set for this load.
            If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuForwardOnly, glbPlataforma, snpParametros) = False Then
                Exit Sub
            
            End If

            If snpParametros.EOF = False Then
                locParametroTxt = -1
                locDsCaminho = Trim(snpParametros.Fields("dsCaminho").Value)
                ' Checks the last character, so "C:\Rel" becomes "C:\Rel\" and "C:\Rel\" stays
                ' unchanged.
                If Mid(locDsCaminho, Len6(locDsCaminho), 1) <> "\" Then
                    locDsCaminho = locDsCaminho & "\"
                End If
            End If

            snpParametros.Close()

        End If

        ' Marker consumed by Form_Paint, which defers supLimpaForm until the form is first drawn.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' Clearing the tag right away makes the cleanup run once rather than on every repaint.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""

            Call supLimpaForm(Me)

            'Torna o keypreview TRUE para capturar todos os eventos
            Me.KeyPreview = True

        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' When the form was opened from the other system, an Alt+F4 keystroke is queued as it
        ' unloads.
        If glbChamadoIGcetil <> 0 Then
            Call SendKeys("%{F4}", False)
        End If

    End Sub

    ''' <summary>
    ''' Writes the text-mode header. The unit line is skipped for 9999, the all-units code, and the
    ''' period column label depends on the month pair.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        If Val(mskcdUG.Text) <> 9999 Then
            Call supMontaLinha(locLinha, "Unidade Gestora :", 17, "E", 2)
            Call supMontaLinha(locLinha, lbldsUnidadeGestora.Caption, 40, "E", 20)
            Call supImprimeLinha(locLinha, "")
        End If

        Call supMontaLinha(locLinha, "Realizada no      Realizada até o", 33, "E", 86)
        Call supImprimeLinha(locLinha, "<N>")

        Call supMontaLinha(locLinha, "Código", 6, "E", 1)
        Call supMontaLinha(locLinha, "Descrição", 10, "E", 21)
        ' Equal months give "Mês". Because And binds tighter than Or, the next test matches
        ' exactly the six pairs 1-2, 3-4 … 11-12 and gives "Bimestre", so 3 to 4 is a bimester
        ' while 2 to 3 falls to "Período".
        If Val(mskdtMesInicial.Text) = Val(mskdtMesFinal.Text) Then
            Call supMontaLinha(locLinha, "Mês", 3, "E", 95)
            Call supMontaLinha(locLinha, "Mês", 3, "E", 116)
        ElseIf Val(mskdtMesInicial.Text) = 1 And Val(mskdtMesFinal.Text) = 2 Or Val(mskdtMesInicial.Text) = 3 And Val(mskdtMesFinal.Text) = 4 Or Val(mskdtMesInicial.Text) = 5 And Val(mskdtMesFinal.Text) = 6 Or Val(mskdtMesInicial.Text) = 7 And Val(mskdtMesFinal.Text) = 8 Or Val(mskdtMesInicial.Text) = 9 And Val(mskdtMesFinal.Text) = 10 Or Val(mskdtMesInicial.Text) = 11 And Val(mskdtMesFinal.Text) = 12 Then
            Call supMontaLinha(locLinha, "Bimestre", 8, "E", 90)
            Call supMontaLinha(locLinha, "Bimestre", 8, "E", 111)
        Else
            Call supMontaLinha(locLinha, "Período", 7, "E", 91)
            Call supMontaLinha(locLinha, "Período", 7, "E", 112)
        End If
        Call supImprimeLinha(locLinha, "<N>")
        Call supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' A user limited to one unit gets the lookup filtered through glbWhere to that unit only.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Dim locNmTabela As String

        If glbPermissaoUG <> 9999 Then
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If

        locNmTabela = "UnidadeGestora"

        Call funConsultaTabela(locNmTabela, True)

        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Left-pads the chosen code with zeros to four digits, so "7" becomes "0007".
            mskcdUG.Text = String6(4 - Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            ' Clears the shared selection so a later lookup cannot reuse it.
            glbItemSelect = Null6

            ' The queued TAB moves focus off the field, which lets the Leave handler validate the
            ' new code.
            Call SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdUG_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdUG.KeyDown

        Select Case KeyCode

        End Select

    End Sub

    ''' <summary>
    ''' Blank input falls back to the creating unit. The code is normalized to four digits, looked
    ''' up, and focus is sent back when the description is empty or the user may not access that
    ''' unit.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If supValidaCampo(mskcdUG) = True Then

            If Trim(mskcdUG.Text) = "" Then
                mskcdUG.Text = glbCdUgCriacao
            End If

            ' Numeric formatting, so "12" becomes "0012".
            mskcdUG.Text = Format6(Val(mskcdUG.Text), "0000", 0, 0)

            lbldsUnidadeGestora.Caption = funBuscaUG(CInt(mskcdUG.Text), True, "")

            If lbldsUnidadeGestora.Caption = "" Then
                Call supVoltaCampo(mskcdUG)
            ElseIf glbPermissaoUG <> 9999 Then
                ' Applies only to restricted users (glbPermissaoUG other than 9999), who may enter
                ' nothing but their own unit.
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    Call supVoltaCampo(mskcdUG)
                End If
            End If

        End If

    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave

        If supValidaCampo(mskdtMesFinal) = True Then
            If supCampoPreenchido(mskdtMesFinal) = True Then

                ' Rejects months above 12. A non-zero final month below the initial month also
                ' sends focus back, and only a valid pair refreshes the caption.
                mskdtMesFinal.Text = mskdtMesFinal.Text

                If Val(mskdtMesFinal.Text) > 12 Then
                    Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    Call supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                ElseIf Val(mskdtMesFinal.Text) <> 0 AndAlso Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                    Call supSMsgBox("M1628 - Mês Final menor que Mês Inicial!", vbExclamation)
                    Call supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                Else
                    lblDsMesExtenso.Caption = funObterPeriodoPorExtenso(mskdtMesInicial.Text, mskdtMesFinal.Text)
                End If

            End If
        End If

    End Sub

    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave

        ' The initial month may not exceed 12 or the month of the movement date. Unlike the
        ' final-month handler, it does not refresh the caption.
        mskdtMesInicial.Text = mskdtMesInicial.Text

        If supValidaCampo(mskdtMesInicial) = True Then
            If supCampoPreenchido(mskdtMesInicial) = True Then
                If Val(mskdtMesInicial.Text) > 12 Then
                    Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    Call supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                ElseIf Val(mskdtMesInicial.Text) > Month(glbDtMovimento) Then
                    Call supSMsgBox("M1626 - Mês maior que mês de movimento!", vbExclamation)
                    Call supVoltaCampo(mskdtMesInicial)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns a month pair into caption text. The tests run in order, so equal months win first:
    ''' (4,4) gives "&lt;month&gt; de &lt;year&gt;", (5,6) gives "3º Bimestre de &lt;year&gt;",
    ''' (1,12) gives "Exercício de &lt;year&gt;", and (2,5) gives "&lt;month&gt; a &lt;month&gt; de
    ''' &lt;year&gt;". Callers pass text that VB converts to Short.
    ''' </summary>
    Public Function funObterPeriodoPorExtenso(ByVal parMesInicial As Short, ByVal parMesFinal As Short) As String

        If parMesInicial = parMesFinal Then
            funObterPeriodoPorExtenso = String.Format("{0} de {1}", Trim(funMesExtenso(parMesFinal)), glbExercicio)
        ElseIf parMesInicial = 1 And parMesFinal = 2 Then
            funObterPeriodoPorExtenso = String.Format("1º Bimestre de {0}", glbExercicio)
        ElseIf parMesInicial = 3 And parMesFinal = 4 Then
            funObterPeriodoPorExtenso = String.Format("2º Bimestre de {0}", glbExercicio)
        ElseIf parMesInicial = 5 And parMesFinal = 6 Then
            funObterPeriodoPorExtenso = String.Format("3º Bimestre de {0}", glbExercicio)
        ElseIf parMesInicial = 7 And parMesFinal = 8 Then
            funObterPeriodoPorExtenso = String.Format("4º Bimestre de {0}", glbExercicio)
        ElseIf parMesInicial = 9 And parMesFinal = 10 Then
            funObterPeriodoPorExtenso = String.Format("5º Bimestre de {0}", glbExercicio)
        ElseIf parMesInicial = 11 And parMesFinal = 12 Then
            funObterPeriodoPorExtenso = String.Format("6º Bimestre de {0}", glbExercicio)
        ElseIf parMesInicial = 1 And parMesFinal = 12 Then
            funObterPeriodoPorExtenso = String.Format("Exercício de {0}", glbExercicio)
        Else
            funObterPeriodoPorExtenso = String.Format("{0} a {1} de {2}", Trim(funMesExtenso(parMesInicial)), Trim(funMesExtenso(parMesFinal)), glbExercicio)
        End If

    End Function

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        'CASO SEJA SISTEMA IACETIL - IDENTIFICA QUAL DATABASE E TIPO DE CONEXÃO : CPAdapter ou IDataBaseAdapter
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

        ' Recomputes the caption because it is also the text logged as the service used.
        lblDsMesExtenso.Caption = funObterPeriodoPorExtenso(mskdtMesInicial.Text, mskdtMesFinal.Text)

        'Registra o serviço utilizado pelo usuário para gerar log
        glbFuncao = Me.Caption
        glbServico = "Relatório: " & lblDsMesExtenso.Caption

        Call funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G")

        ' The button stays disabled after printing until sbbButtonBar_Limpa enables it again.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        subImprirRelatorioStimulSoft()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' Clears the form once the report window returns.
        supLimpaForm(Me)

        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If

    End Sub

    ''' <summary>
    ''' Builds the filter string from the first day of the initial month to the last day of the
    ''' final month, the fiscal year and the unit, and stores it on the report object.
    ''' </summary>
    Private Sub subPublicaTB(ByRef parRelatorio As clsRelatorioDesenvolvimento)
        Dim aDataInicial As Date = fugRetornaPrimeiroDiadoMes(CInt(mskdtMesInicial.Text))
        Dim aDataFinal As Date = fugRetornaUltimoDiadoMes(CInt(mskdtMesFinal.Text))

        Dim aParametros As String
        aParametros = fugPublicaTB(aParametros, glbExercicio, 4, 2, 3, aDataInicial, aDataFinal, mskcdUG.Text)
        parRelatorio.Parametros = aParametros
    End Sub

    ''' <summary>
    ''' Order matters: subConfigurarParametrosRelatorio replaces the report instance through ByRef,
    ''' so parameters and containers must be added afterwards or they would land on the discarded
    ''' object.
    ''' </summary>
    Private Sub subImprirRelatorioStimulSoft()
        Dim ABarraProgresso As New clsProgresso
        Dim ARelatorioDev As New clsRelatorioDesenvolvimento

        subInicializarBarraProgresso(ABarraProgresso)
        subConfigurarParametrosRelatorio(ARelatorioDev)
        subPublicaTB(ARelatorioDev)
        subAdicionarContainerStimusoft(ARelatorioDev)
        subFinalizarBarraProgresso(ABarraProgresso)

        ARelatorioDev.MostraRelatorio()
    End Sub

    Private Sub subInicializarBarraProgresso(ByVal parBarraProgresso As clsProgresso)
        If Not (parBarraProgresso Is Nothing) Then
            With parBarraProgresso
                ' The progress window cannot be cancelled and only shows a waiting message while
                ' the data loads.
                .BotaoCancela = False
                .TipoImagem = enuImagemProgresso.Processando
                .Titulo = "Aguarde"
                .Mensagem(1) = "Carregando Dados..."
                .MostraJanela()
            End With
        End If
    End Sub

    Private Sub subFinalizarBarraProgresso(ByVal parBarraProgresso As clsProgresso)
        If Not (parBarraProgresso Is Nothing) Then
            With parBarraProgresso
                .EscondeJanela()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Creates report 249 from its template for the unit and the date range. Title, year, unit,
    ''' period, starting page and footer source are set only when publishing the signatories
    ''' succeeds.
    ''' </summary>
    Private Sub subConfigurarParametrosRelatorio(ByRef parRelatorio As clsRelatorioDesenvolvimento)

        ' Final month 2 gives the last day of February of glbExercicio, which the report receives
        ' as its end date.
        Dim aDataFinal As Date = fugRetornaUltimoDiaMes(New Date(glbExercicio, CInt(mskdtMesFinal.Text), 1))

        parRelatorio = fugCreateDevReport(249, "execucao_receita_inciso_XII.mrt", mskcdUG.Text, New Date(glbExercicio, CInt(mskdtMesInicial.Text), 1), aDataFinal, "", enuOrientacao.enuOrientacaoVertical, False, 0.0, 0.0, #1/1/1900#)

        If FugPublicarAssinantesRelatorio(parRelatorio, loccdRelatorio, mskcdUG.Text, "") Then
            Dim aTitulo As String = fugRelatorioTitulo(loccdRelatorio, "")
            parRelatorio.ConfiguraVariavel("dlTitulo", aTitulo)
            parRelatorio.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
            parRelatorio.ConfiguraVariavel("dsUnidadeGestora", funBuscaUG(CInt(mskcdUG.Text), False, ""))
            parRelatorio.ConfiguraVariavel("dsPeriodo", funObterPeriodoPorExtenso(mskdtMesInicial.Text, mskdtMesFinal.Text))
            parRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")
            parRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())
        End If
    End Sub

    ''' <summary>
    ''' First adds one container with every deduction arranged by hierarchy, then one container per
    ''' deduction column, seven in all, each with only analytical accounts that have movement.
    ''' </summary>
    Private Sub subAdicionarContainerStimusoft(ByRef parRelatorio As clsRelatorioDesenvolvimento)
        subAdicionarContainerTodasDeducoesReceitaPorHierarquia(parRelatorio)
        subAdicionarContainerTipoDeducaoSomenteAnaliticaComMovimento(funObterCampoSQLTipoDeducaoReceita(enuTipoDeducaoReceita.enuTipoDeducaoReceita_Renuncia), parRelatorio)
        subAdicionarContainerTipoDeducaoSomenteAnaliticaComMovimento(funObterCampoSQLTipoDeducaoReceita(enuTipoDeducaoReceita.enuTipoDeducaoReceita_Restituicoes), parRelatorio)
        subAdicionarContainerTipoDeducaoSomenteAnaliticaComMovimento(funObterCampoSQLTipoDeducaoReceita(enuTipoDeducaoReceita.enuTipoDeducaoReceita_DescontosConcedidos), parRelatorio)
        subAdicionarContainerTipoDeducaoSomenteAnaliticaComMovimento(funObterCampoSQLTipoDeducaoReceita(enuTipoDeducaoReceita.enuTipoDeducaoReceita_DeducaoFUNDEB), parRelatorio)
        subAdicionarContainerTipoDeducaoSomenteAnaliticaComMovimento(funObterCampoSQLTipoDeducaoReceita(enuTipoDeducaoReceita.enuTipoDeducaoReceita_Compensacoes), parRelatorio)
        subAdicionarContainerTipoDeducaoSomenteAnaliticaComMovimento(funObterCampoSQLTipoDeducaoReceita(enuTipoDeducaoReceita.enuTipoDeducaoReceita_Retificacoes), parRelatorio)
        subAdicionarContainerTipoDeducaoSomenteAnaliticaComMovimento(funObterCampoSQLTipoDeducaoReceita(enuTipoDeducaoReceita.enuTipoDeducaoReceita_OutrasDeducoes), parRelatorio)
    End Sub

    ''' <summary>
    ''' Maps a deduction type to its value column. An enum value not listed leaves the result
    ''' Nothing.
    ''' </summary>
    Private Function funObterCampoSQLTipoDeducaoReceita(ByVal parTipoDeducaoReceita As enuTipoDeducaoReceita) As String
        Dim aCampoDedRenuncia As String

        Select Case parTipoDeducaoReceita
            Case enuTipoDeducaoReceita.enuTipoDeducaoReceita_Renuncia
                aCampoDedRenuncia = "vlDedRenuncia"
            Case enuTipoDeducaoReceita.enuTipoDeducaoReceita_Restituicoes
                aCampoDedRenuncia = "vlDedRestituicao"
            Case enuTipoDeducaoReceita.enuTipoDeducaoReceita_DescontosConcedidos
                aCampoDedRenuncia = "vlDedDescontoConcedido"
            Case enuTipoDeducaoReceita.enuTipoDeducaoReceita_DeducaoFUNDEB
                aCampoDedRenuncia = "vlDedFUNDEB"
            Case enuTipoDeducaoReceita.enuTipoDeducaoReceita_Compensacoes
                aCampoDedRenuncia = "vlDedCompensacao"
            Case enuTipoDeducaoReceita.enuTipoDeducaoReceita_Retificacoes
                aCampoDedRenuncia = "vlDedRetificacao"
            Case enuTipoDeducaoReceita.enuTipoDeducaoReceita_OutrasDeducoes
                aCampoDedRenuncia = "vlDedOutrasDeducoes"
        End Select

        funObterCampoSQLTipoDeducaoReceita = aCampoDedRenuncia
    End Function

    ''' <summary>
    ''' Each container's key is built from its column, so "vlDedFUNDEB" is added as
    ''' "XML_vlDedFUNDEB", keeping the seven keys distinct.
    ''' </summary>
    Private Sub subAdicionarContainerTipoDeducaoSomenteAnaliticaComMovimento(ByVal parCampoDeducaoReceita As String, ByRef parRelatorio As clsRelatorioDesenvolvimento)
        Dim aSRV As New DeducaoReceitaSRV()
        Dim aContainer As clsContainer = aSRV.obterContainerPorTipoDeducaoReceitaSomenteAnaliticaComMovimentacao(mskcdUG.Text, mskdtMesInicial.Text, mskdtMesFinal.Text, parCampoDeducaoReceita)
        parRelatorio.AdicionaContainer(String.Format("XML_{0}", parCampoDeducaoReceita), aContainer)
    End Sub

    Private Sub subAdicionarContainerTodasDeducoesReceitaPorHierarquia(ByRef parRelatorio As clsRelatorioDesenvolvimento)
        Dim aDeducoesReceitaSRV As New DeducaoReceitaSRV()
        Dim aContainer As clsContainer = aDeducoesReceitaSRV.obterContainerTotasDeducoesReceitaPorHierarquia(mskcdUG.Text, mskdtMesInicial.Text, mskdtMesFinal.Text)
        ' The hierarchy container is stored under a fixed key, apart from the per-column keys.
        parRelatorio.AdicionaContainer("XML_ExecusaoReceitaIncisoXII", aContainer)
    End Sub

    ''' <summary>
    ''' Resets the report settings and builds a default filter: previous month to movement month,
    ''' all units or the creating unit, overridden by a single-unit permission.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        loccdRelatorio = 249
        locdsTitulo1 = "Execução dos Orçamentos (Art. 2º, Inciso XII) - Receitas Realizadas"
        locnrSaltoLinhas = 0
        locdsComentario1 = ""
        locdsComentario2 = ""
        locdsComentario3 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0

        'Habilitar Botão para Impressão
        sbbButtonBar.ButtonEnabled("Imprime") = True

        'Inicia o período com o mês de movimento
        If Month(glbDtMovimento) = 1 Then
            mskdtMesInicial.Text = "1"
        Else
            ' Movement month 6 gives 5 to 6, captioned "3º Bimestre"; month 1 gives 1 to 1, the
            ' single-month caption.
            mskdtMesInicial.Text = Month(glbDtMovimento) - 1
        End If

        mskdtMesFinal.Text = Month(glbDtMovimento)

        lblDsMesExtenso.Caption = funObterPeriodoPorExtenso(mskdtMesInicial.Text, mskdtMesFinal.Text)

        ' Institution type 1 starts on 9999, the all-units code used by ImprimeCabecalho.
        If glbTipoInstituicao = 1 Then 'TODAS AS UNIDADES GESTORAS
            mskcdUG.Text = "9999"
        Else
            mskcdUG.Text = glbCdUgCriacao
        End If

        lbldsUnidadeGestora.Caption = funBuscaUG(CInt(mskcdUG.Text), True, "")

        'CASO O USUARIO TENHA PERMISSAO PARA SÓ UMA UNIDADE GESTORA - CARREGA A UG NA TELA
        If glbPermissaoUG <> 9999 Then
            ' A single-unit permission replaces whatever was chosen above, together with its
            ' stored description.
            mskcdUG.Text = Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If

        'carrega foco
        Call supVoltaCampo(mskdtMesInicial)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        'Em caso erro -- Trap
        Try

            ' "Configura" is the only event handled; any error from it is shown translated instead
            ' of escaping the button bar.
            Select Case parEvento

                Case "Configura"

                    Call cmdConfigura_Click()

            End Select

        Catch excecao As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Clamps values above 12 to 12, stops at 1, and pulls the initial month down with the final
    ''' one, so initial 4 and final 4 become 3 and 3.
    ''' </summary>
    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick

        If Val(mskdtMesFinal.Text) > 12 Then
            mskdtMesFinal.Text = "12"
        ElseIf Val(mskdtMesFinal.Text) > 1 Then
            mskdtMesFinal.Text = CStr(Val(mskdtMesFinal.Text) - 1)

            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                mskdtMesInicial.Text = mskdtMesFinal.Text
            End If
        End If
        lblDsMesExtenso.Caption = funObterPeriodoPorExtenso(mskdtMesInicial.Text, mskdtMesFinal.Text)

    End Sub

    ''' <summary>
    ''' Stops at 12. After stepping up, the initial month is lowered only when it was already above
    ''' the final one.
    ''' </summary>
    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick

        If Val(mskdtMesFinal.Text) < 12 Then
            mskdtMesFinal.Text = CStr(Val(mskdtMesFinal.Text) + 1)

            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                mskdtMesInicial.Text = mskdtMesFinal.Text
            End If
        End If

        lblDsMesExtenso.Caption = funObterPeriodoPorExtenso(mskdtMesInicial.Text, mskdtMesFinal.Text)

    End Sub

    ''' <summary>
    ''' Stops at 1. After stepping down, the final month is lowered only when the initial month is
    ''' still above it.
    ''' </summary>
    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick

        If Val(mskdtMesInicial.Text) > 12 Then
            mskdtMesInicial.Text = "12"
        ElseIf Val(mskdtMesInicial.Text) > 1 Then
            mskdtMesInicial.Text = CStr(Val(mskdtMesInicial.Text) - 1)

            If Val(mskdtMesInicial.Text) > Val(mskdtMesFinal.Text) Then
                mskdtMesFinal.Text = mskdtMesInicial.Text
            End If
        End If
        lblDsMesExtenso.Caption = funObterPeriodoPorExtenso(mskdtMesInicial.Text, mskdtMesFinal.Text)

    End Sub

    ''' <summary>
    ''' Pushes the final month up with the initial one, so initial 4 and final 4 become 5 and 5, and
    ''' stops at 12.
    ''' </summary>
    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

        If Val(mskdtMesInicial.Text) < 12 Then
            mskdtMesInicial.Text = CStr(Val(mskdtMesInicial.Text) + 1)

            If Val(mskdtMesInicial.Text) > Val(mskdtMesFinal.Text) Then
                mskdtMesFinal.Text = mskdtMesInicial.Text
            End If
        End If
        lblDsMesExtenso.Caption = funObterPeriodoPorExtenso(mskdtMesInicial.Text, mskdtMesFinal.Text)

    End Sub

End Class
