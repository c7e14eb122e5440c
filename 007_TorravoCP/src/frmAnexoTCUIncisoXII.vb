' Drives a form that prints the TCU Inciso XII expenditure report for one management unit (UG)
' over a range of months. The user picks a classification, a liquidated-or-paid option, a start
' and end month and a UG; field and spin handlers keep the months within 1–12 with the end never
' before the start. Printing first writes a query log entry, then builds the report object, fills
' its variables and parameter string, attaches the data container and shows it. The chosen
' classification sets the report code that the print path and the configuration dialog both use.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary

Partial Public Class frmAnexoTCUIncisoXII
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Set to the clicked classification index plus one, so it ranges from 1 to 7.
    ''' </summary>
    Dim locLista As Short
    ''' <summary>
    ''' Bimester number 1–6 set by ProcuraBimestre, or 0 when the months are not a bimester pair.
    ''' </summary>
    Dim locBimestre As Short
    ''' <summary>
    ''' Period text built on each print, for example "março a maio de &lt;year&gt;".
    ''' </summary>
    Dim locExercicio As New VBLibrary.VB6FixedString(30)
    ''' <summary>
    ''' Bimester caption set by ProcuraBimestre; holds a single space when the range is not a
    ''' bimester.
    ''' </summary>
    Dim locdsMesExtenso As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optClassificacao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optClassificacao_006, optClassificacao_005, optClassificacao_004, optClassificacao_003, optClassificacao_002, optClassificacao_001, optClassificacao_000})
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_000, optOpcao_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Clears the shared report globals, sets the report code and title for the current
    ''' classification, then opens the configuration dialog in monthly period mode. Focus goes back
    ''' to the start month afterwards.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        Dim objConfiguracao As clrConfiguracaoRelatorio

        Call supLimpaVariaveisRelatorio()
        ' Depends on the selected classification, so changing the option later changes which
        ' report is configured.
        glbcdRelatorio = funObterCodigoRelatorio()
        glbdsTitulo1.Value = "Demonstrativo da Despesa - Inciso XII"
        glbnrTitulo1 = 88

        objConfiguracao = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        objConfiguracao.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal

        Call supAbreFormModal(objConfiguracao, "", True)

        Call supVoltaCampo(mskdtMesInicial)

    End Sub

    ''' <summary>
    ''' Sets help ids, applies button permissions, centers the form and makes labels transparent.
    ''' The "#LIMPAR#" tag tells the first Paint event to clear the form once.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        optClassificacao(0).HelpContextID = 8
        optClassificacao(1).HelpContextID = 8
        optClassificacao(2).HelpContextID = 8
        optClassificacao(3).HelpContextID = 8
        optClassificacao(4).HelpContextID = 8
        optClassificacao(5).HelpContextID = 8
        optClassificacao(6).HelpContextID = 8

        Call subPoeHelpContexIdObjetos(Me)

        mskcdUG.HelpContextID = 880000003

        ' When entered from the other system, the form, every option button and both month fields
        ' share one help context instead of the defaults above.
        If SISTEMA_ENTRADA = "IAcetil" Then

            Me.HelpContextID = 4234
            optClassificacao(0).HelpContextID = 4234
            optClassificacao(1).HelpContextID = 4234
            optClassificacao(2).HelpContextID = 4234
            optClassificacao(3).HelpContextID = 4234
            optClassificacao(4).HelpContextID = 4234
            optClassificacao(5).HelpContextID = 4234
            optClassificacao(6).HelpContextID = 4234
            optOpcao(0).HelpContextID = 4234
            optOpcao(1).HelpContextID = 4234
            mskdtMesInicial.HelpContextID = 4234
            mskdtMesFinal.HelpContextID = 4234

        End If

        supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' The tag is reset before clearing, so later repaints skip this block and the clear runs
        ' only on the first paint.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""

            Call supLimpaForm(Me)
            Me.KeyPreview = True

        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' When the form was opened by the calling program, an Alt+F4 keystroke is sent on unload
        ' so that the focused window closes as well.
        If glbChamadoIGcetil Then
            Call SendKeys("%{F4}", False)
        End If

    End Sub

    ''' <summary>
    ''' Turns the chosen months into the first day of the start month and the last day of the end
    ''' month. It passes them with the exercise year and UG to fugPublicaTB and stores the resulting
    ''' string as the report's parameters.
    ''' </summary>
    Private Sub subPublicaTB(ByRef parRelatorio As clsRelatorioDesenvolvimento)

        Dim vtWhereRelatorioTxt As String
        Dim prmdtInicio As Date
        Dim prmdtFinal As Date

        prmdtInicio = fugRetornaPrimeiroDiadoMes(CInt(mskdtMesInicial.Text))
        prmdtFinal = fugRetornaUltimoDiadoMes(CInt(mskdtMesFinal.Text))

        vtWhereRelatorioTxt = fugPublicaTB(vtWhereRelatorioTxt, CShort(glbExercicio), 4, 2, 4, CStr(prmdtInicio), CStr(prmdtFinal), CShort(mskcdUG.Text))

        parRelatorio.Parametros = vtWhereRelatorioTxt
    End Sub

    ''' <summary>
    ''' The order matters: subConfigurarParametrosRelatorio replaces parRelatorio through ByRef, so
    ''' it must run before the parameter string and the data container are attached. Otherwise both
    ''' would go onto the discarded initial instance.
    ''' </summary>
    Private Sub subImprirRelatorioStimulSoft()
        Dim mybarraprogresso As New clsProgresso
        Dim parRelatorio As New clsRelatorioDesenvolvimento

        subInicializarBarraProgresso(mybarraprogresso)
        subConfigurarParametrosRelatorio(parRelatorio)
        subPublicaTB(parRelatorio)
        subAdicionarContainerStimusoft(parRelatorio)
        subFinalizarBarraProgresso(mybarraprogresso)

        parRelatorio.MostraRelatorio()

    End Sub

    Private Sub subAdicionarContainerStimusoft(ByRef parRelatorio As clsRelatorioDesenvolvimento)
        Dim obj As New SaldoDespesaServico()

        ' Both option arrays are passed whole, so the service reads the classification and
        ' liquidated-or-paid choice from the controls themselves.
        parRelatorio.AdicionaContainer("ExecucaoDespesaTCUIncisoXII", obj.obterContainerExecucaoDespesaTCU(CInt(mskcdUG.Text), CShort(mskdtMesInicial.Text), CShort(mskdtMesFinal.Text), glbPortaria42, optOpcao, optClassificacao))
    End Sub

    ''' <summary>
    ''' A Nothing argument is ignored. Otherwise the progress window is shown without a cancel
    ''' button until subFinalizarBarraProgresso hides it.
    ''' </summary>
    Private Sub subInicializarBarraProgresso(ByVal parBarraProgresso As clsProgresso)
        If parBarraProgresso IsNot Nothing Then
            parBarraProgresso.BotaoCancela = False
            parBarraProgresso.TipoImagem = enuImagemProgresso.suINSERCAO
            parBarraProgresso.Titulo = "Aguarde"
            parBarraProgresso.Mensagem(1) = "Carregando Dados..."
            parBarraProgresso.MostraJanela()
        End If
    End Sub

    Private Sub subFinalizarBarraProgresso(ByVal parBarraProgresso As clsProgresso)
        If parBarraProgresso IsNot Nothing Then
            parBarraProgresso.EscondeJanela()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the caller's report object with one made from the template for the current report
    ''' code. The period runs from the first of the start month to the last day of the end month.
    ''' For example, start month 3 becomes the text "01/3/&lt;exercise&gt;" before CDate parses it.
    ''' </summary>
    Private Sub subConfigurarParametrosRelatorio(ByRef parRelatorio As clsRelatorioDesenvolvimento)
        parRelatorio = fugCreateDevReport(funObterCodigoRelatorio(), "Execucao_Despesa_TCU_Inciso_XII.mrt", CShort(mskcdUG.Text), CDate("01/" & mskdtMesInicial.Text & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & mskdtMesFinal.Text & "/" & glbExercicio)), "", enuOrientacao.suRetrato, False, 0, 0, #12/30/1899#)

        ' Title, year, UG, period, page and footer variables are set only when the signers were
        ' published; if not, the report goes on without them.
        If FugPublicarAssinantesRelatorio(parRelatorio, funObterCodigoRelatorio(), CShort(mskcdUG.Text), "") Then

            Dim dsTitulo As String
            Dim Titulo As String = funObterDescricaoRelatorio()

            ' Monta o titulo do relatorio
            dsTitulo = fugRelatorioTitulo(funObterCodigoRelatorio(), Titulo)

            parRelatorio.ConfiguraVariavel("dlTitulo", dsTitulo)
            parRelatorio.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
            parRelatorio.ConfiguraVariavel("dsUnidadeGestora", funBuscaUG(CInt(mskcdUG.Text), False, ""))
            parRelatorio.ConfiguraVariavel("dsPeriodo", funObterPeriodoPorExtenso(CShort(mskdtMesInicial.Text), CShort(mskdtMesFinal.Text)))
            parRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")
            ' Option 0 labels the amounts "Liquidado"; any other choice labels them "Pago".
            parRelatorio.ConfiguraVariavel("dsLiquidadoPago", IIf(optOpcao(0).Value, "Liquidado", "Pago"))

            parRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

        End If
    End Sub

    ''' <summary>
    ''' Checks equal months first, so 1 to 1 gives a month name rather than a bimester. Pairs such
    ''' as 3 and 4 give "2º Bimestre de &lt;exercise&gt;" and 1 to 12 gives "Exercício de
    ''' &lt;exercise&gt;". Any other range, such as 2 to 5, gives "&lt;Feb&gt; a &lt;May&gt; de
    ''' &lt;exercise&gt;".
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

    ''' <summary>
    ''' Maps the classification index to its report code; if no option is selected it returns 0,
    ''' which then reaches the report globals and template lookup.
    ''' </summary>
    Private Function funObterCodigoRelatorio() As Short

        If optClassificacao(0).Value Then 'Órgão
            funObterCodigoRelatorio = 242

        ElseIf optClassificacao(1).Value Then 'Unidade Orçamentária
            funObterCodigoRelatorio = 243

        ElseIf optClassificacao(2).Value Then 'Função de Governo
            funObterCodigoRelatorio = 239

        ElseIf optClassificacao(3).Value Then 'Subfunção de Governo
            funObterCodigoRelatorio = 240

        ElseIf optClassificacao(4).Value Then 'Programa de Governo
            funObterCodigoRelatorio = 241

        ElseIf optClassificacao(5).Value Then 'Fonte/Destinação de Recursos
            funObterCodigoRelatorio = 247

        ElseIf optClassificacao(6).Value Then 'Grupo Natureza da Despesa
            funObterCodigoRelatorio = 248
        Else
            funObterCodigoRelatorio = 0

        End If

    End Function

    ''' <summary>
    ''' Supplies the title text that fugRelatorioTitulo combines with the report code. It returns
    ''' "INDEFINIDO" when no option is selected.
    ''' </summary>
    Private Function funObterDescricaoRelatorio() As String

        If optClassificacao(0).Value Then
            funObterDescricaoRelatorio = "ÓRGÂO"
        ElseIf optClassificacao(1).Value Then
            funObterDescricaoRelatorio = "UNIDADE ORÇAMENTÁRIA"
        ElseIf optClassificacao(2).Value Then
            funObterDescricaoRelatorio = "FUNÇÃO"
        ElseIf optClassificacao(3).Value Then
            funObterDescricaoRelatorio = "SUBFUNÇÃO"
        ElseIf optClassificacao(4).Value Then
            funObterDescricaoRelatorio = "PROGRAMA"
        ElseIf optClassificacao(5).Value Then
            funObterDescricaoRelatorio = "FONTE DE RECURSOS"
        ElseIf optClassificacao(6).Value Then
            funObterDescricaoRelatorio = "GRUPO DE DESPESA"
        Else
            funObterDescricaoRelatorio = "INDEFINIDO"
        End If
    End Function

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Dim vTitulo As String

        ' A permission of 9999 means no UG restriction; any other value limits the lookup to that
        ' single UG.
        If glbPermissaoUG <> 9999 Then
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If

        vTitulo = "UnidadeGestora"

        Call funConsultaTabela(vTitulo, True)

        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Left-pads the selection to four digits, so "12" becomes "0012".
            mskcdUG.Text = VBLibrary.VB6Methods.String6(4 - VBLibrary.VB6Methods.Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            ' Clearing the shared selection keeps a later lookup from reusing this value. The TAB
            ' keystroke then moves focus out, so mskcdUG_Leave validates the new code.
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdUG_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdUG.KeyDown

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If supValidaCampo(mskcdUG) Then
            ' An empty field falls back to the UG that created the record before being formatted,
            ' so "7" becomes "0007".
            If (Trim(mskcdUG.Text) = "") Then
                mskcdUG.Text = glbCdUgCriacao
            End If
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)

            lbldsUnidadeGestora.Caption = funBuscaUG(CInt(mskcdUG.Text), True, "")

            ' An empty description means funBuscaUG found no such UG, so focus is returned to the
            ' field.
            If lbldsUnidadeGestora.Caption = "" Then
                Call supVoltaCampo(mskcdUG)
            Else
                If glbPermissaoUG <> 9999 Then
                    If Val(mskcdUG.Text) <> glbPermissaoUG Then
                        Call supSMsgBox("Unidade Gestora não autorizada para este Usuário.", vbInformation)
                        Call supVoltaCampo(mskcdUG)

                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave

        If (supValidaCampo(mskdtMesFinal)) Then
            If (supCampoPreenchido(mskdtMesFinal)) Then
                ' Rejects an end month after 12 or before the start month; for example, start 5
                ' and end 3 is refused.
                If ((Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text)) Or (Val(mskdtMesFinal.Text) > 12)) Then
                    Call supSMsgBox("Mês inválido.", vbExclamation)
                    Call supVoltaCampo(mskdtMesFinal)
                Else
                    lblDsMesFinalExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & "/" & Year(glbDtMovimento)

                End If
            End If
        End If
    End Sub

    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave

        If (supValidaCampo(mskdtMesInicial)) Then
            If (supCampoPreenchido(mskdtMesInicial)) Then
                ' Accepts only months 1 to 12. A valid start later than the end pulls the end up
                ' to match, so start 8 with end 3 sets the end to 8.
                If ((Val(mskdtMesInicial.Text) < 1) Or (Val(mskdtMesInicial.Text) > 12)) Then
                    Call supSMsgBox("Mês inválido.", vbExclamation)
                    Call supVoltaCampo(mskdtMesInicial)
                Else
                    ' Labels use the year of glbDtMovimento, while the report dates use
                    ' glbExercicio.
                    lblDsMesInicialExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & "/" & Year(glbDtMovimento)

                    If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                        mskdtMesFinal.Text = mskdtMesInicial.Text
                        lblDsMesFinalExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & "/" & Year(glbDtMovimento)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub optClassificacao_Click(ByRef index As Short)

        If optClassificacao(index).Value Then
            locLista = index + 1
        End If
    End Sub

    ''' <summary>
    ''' Bimester values are set only for the exact pairs 1–2, 3–4, … 11–12; any other range gives
    ''' bimester 0.
    ''' </summary>
    Private Sub ProcuraBimestre()

        If Val(mskdtMesInicial.Text) = 1 And Val(mskdtMesFinal.Text) = 2 Then
            locdsMesExtenso = "1º Bimestre de " & Year(glbDtMovimento)
            locBimestre = 1
        ElseIf Val(mskdtMesInicial.Text) = 3 And Val(mskdtMesFinal.Text) = 4 Then
            locdsMesExtenso = "2º Bimestre de " & Year(glbDtMovimento)
            locBimestre = 2
        ElseIf Val(mskdtMesInicial.Text) = 5 And Val(mskdtMesFinal.Text) = 6 Then
            locdsMesExtenso = "3º Bimestre de " & Year(glbDtMovimento)
            locBimestre = 3
        ElseIf Val(mskdtMesInicial.Text) = 7 And Val(mskdtMesFinal.Text) = 8 Then
            locdsMesExtenso = "4º Bimestre de " & Year(glbDtMovimento)
            locBimestre = 4
        ElseIf Val(mskdtMesInicial.Text) = 9 And Val(mskdtMesFinal.Text) = 10 Then
            locdsMesExtenso = "5º Bimestre de " & Year(glbDtMovimento)
            locBimestre = 5
        ElseIf Val(mskdtMesInicial.Text) = 11 And Val(mskdtMesFinal.Text) = 12 Then
            locdsMesExtenso = "6º Bimestre de " & Year(glbDtMovimento)
            locBimestre = 6
        Else
            locdsMesExtenso = " "
            locBimestre = 0
        End If

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Printing disables the button until sbbButtonBar_Limpa enables it again.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        If Val(mskdtMesInicial.Text) = Val(mskdtMesFinal.Text) Then
            locExercicio.Value = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)
        Else
            locExercicio.Value = Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & " a " & Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)
        End If

        Call ProcuraBimestre()

        ' An empty UG at print time falls back to the creating UG and its description.
        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        End If

        ' When entered from the other system, the database globals point to the CP database during
        ' the report and are switched back after printing.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If
        glbFuncao = Caption

        If (Val(mskdtMesInicial.Text) = Val(mskdtMesFinal.Text)) Then
            ' Log description for the query, for example months 3 and 5 give "Relatório: <March> a
            ' <May>".
            glbServico = "Relatório: " & Trim(funMesExtenso(Val(mskdtMesFinal.Text)))
        Else
            glbServico = "Relatório: " & Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & " a " & Trim(funMesExtenso(Val(mskdtMesFinal.Text)))
        End If

        ' The report is produced only when the query log entry is written successfully.
        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
            subImprirRelatorioStimulSoft()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Call supLimpaForm(Me)

            ' Passo 4 - Voltar programa para o sistema original
            If SISTEMA_ENTRADA = "IAcetil" Then
                glbDatabase = glbDataBaseIA
                glbNomeDatabase = glbNomeDataBaseIA
                glbDataBaseODBC = glbDataBaseIAODBC
            End If

        End If

    End Sub

    ''' <summary>
    ''' Restores defaults: first classification, the liquidated option, and the movement month as
    ''' both start and end.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        sbbButtonBar.ButtonEnabled("Imprime") = True

        optClassificacao(0).Value = True
        optOpcao(0).Value = True
        mskdtMesInicial.Text = Month(glbDtMovimento)
        mskdtMesFinal.Text = Month(glbDtMovimento)
        lblDsMesInicialExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & "/" & Year(glbDtMovimento)
        lblDsMesFinalExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & "/" & Year(glbDtMovimento)

        ' Institution type 1 starts with UG "9999"; any other type uses the creating UG. A
        ' restricted user then always gets their own UG, for example permission 12 gives "0012".
        If glbTipoInstituicao = 1 Then
            mskcdUG.Text = "9999"
        Else
            mskcdUG.Text = glbCdUgCriacao
        End If
        lbldsUnidadeGestora.Caption = funBuscaUG(CInt(mskcdUG.Text), True, "")

        If glbPermissaoUG <> 9999 Then
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If

        Call supVoltaCampo(optClassificacao(0))

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            ' Only the "Configura" event is handled; any exception it raises is shown to the user
            ' as a translated error message.
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()

            End Select

        Catch exExcecao As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick

        ' Values above 12 clamp to 12 and values above 1 step down, so month 1 stays put. The
        ' result is then raised back to the start month, so start 4 with end 4 stays at 4.
        If Val(mskdtMesFinal.Text) > 12 Then
            mskdtMesFinal.Text = "12"
        ElseIf Val(mskdtMesFinal.Text) > 1 Then
            mskdtMesFinal.Text = Val(mskdtMesFinal.Text) - 1
        End If
        If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
            mskdtMesFinal.Text = mskdtMesInicial.Text
        End If

        lblDsMesFinalExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & "/" & Year(glbDtMovimento)

    End Sub

    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick

        ' Stops at 12; stepping up never needs the start-month check, since the end month only
        ' grows.
        If Val(mskdtMesFinal.Text) < 12 Then
            mskdtMesFinal.Text = Val(mskdtMesFinal.Text) + 1
        End If

        lblDsMesFinalExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & "/" & Year(glbDtMovimento)

    End Sub

    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick

        ' Clamps and steps down the same way as the end-month spinner, but the end month is
        ' checked afterwards only to keep it from falling behind.
        If Val(mskdtMesInicial.Text) > 12 Then
            mskdtMesInicial.Text = "12"
        ElseIf Val(mskdtMesInicial.Text) > 1 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) - 1
        End If

        lblDsMesInicialExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & "/" & Year(glbDtMovimento)

        If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
            mskdtMesFinal.Text = mskdtMesInicial.Text
            lblDsMesFinalExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & "/" & Year(glbDtMovimento)
        End If

    End Sub

    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

        ' Stops at 12. Moving the start past the end drags the end along, so start 6 and end 6
        ' stepped up become 7 and 7.
        If Val(mskdtMesInicial.Text) < 12 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) + 1
        End If
        lblDsMesInicialExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & "/" & Year(glbDtMovimento)

        If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
            mskdtMesFinal.Text = mskdtMesInicial.Text
            lblDsMesFinalExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & "/" & Year(glbDtMovimento)
        End If

    End Sub

End Class
