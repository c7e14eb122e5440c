' Prints the local revenue summary report for one management unit and one month of the fiscal
' year. The user picks the unit and month, and the clear action fills in defaults and report
' settings. Printing logs the query, builds the report from a .mrt template with header variables,
' and builds a container of revenue per nature, with amounts for the month and up to the month and
' their shares of the unit's total revenue. A class-level flag records whether that container has
' rows, and the report is shown only when it does. Otherwise a message is shown.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class frmQuadroRendaLocal
    '+---+----+----+----+----+----+----+----+----+----+----+----+----+-----+
    '|   Q U A D R O   D E   R E N D A S   L O C A I S                     |
    '+---------------------------------------------------------------------+

    Dim loccdRelatorio As Short                                         'ID do relatório
    ''' <summary>
    ''' Report settings filled by sbbButtonBar_Limpa and copied into the shared globals by
    ''' cmdConfigura_Click; loccdRelatorio is also used to publish the report's signatories.
    ''' </summary>
    Dim locdsTitulo1 As String = ""                                         'Titulo do Relatório
    Dim locdsTitulo2 As String = ""                                         'SubTitulo
    Dim locnrSaltoLinhas As Short                                       'Salto de Linhas
    Dim locdsComentario1 As String = ""                                     'Comentário
    Dim locdsComentario2 As String = ""                                     'Comentário
    Dim locidImprimeRodape As String = ""                                                   'Indica se imprime rodapė
    Dim locnrMargemSuperior As Short                                    'Margem Superior
    Dim locnrMargemEsquerda As Short                                    'Margem Esquerda

    Dim locTamanhoDescricao As Integer

    Dim locTamMascara As Integer

    ''' <summary>
    ''' Set by subAdicionarContainerStimusoft and read right after by subImprirRelatorioStimulSoft,
    ''' so the data must be built before this flag is tested.
    ''' </summary>
    Dim locBoolGeraRelatorio As Boolean = False

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_001, optOpcao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Configura Relatório"

    ''' <summary>
    ''' Clears the shared report variables, then pushes this form's report id and titles into the
    ''' globals before the configuration form is opened as a modal with single-month period
    ''' selection. Focus goes back to the month field afterwards.
    ''' </summary>
    Private Sub cmdConfigura_Click()


        Call supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio

        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        Dim objConfiguracao As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        objConfiguracao.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
        supAbreFormModal(objConfiguracao, "", True)

        Call supVoltaCampo(Me.mskMes)
    End Sub

#End Region

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' Builds the filter that funConsultaTabela reads from glbWhere. For institution type 1,
        ' units of type 1 or units using accounting form 1 are listed, and codes from 9990 up are
        ' always left out.
        If glbTipoInstituicao = 1 Then
            glbWhere = " (idTipoInstituicao = 1 "
            glbWhere = glbWhere & "OR (idTipoInstituicao <> 1 AND idFormaContabilizacao = 1)) "
            glbWhere = glbWhere & "AND cdUnidadeGestora < 9990 "
        Else
            glbWhere = " cdUnidadeGestora < 9990 "
        End If

        ' A user tied to one unit (anything other than 9999) sees only that unit in the lookup.
        If glbPermissaoUG <> 9999 Then
            glbWhere = glbWhere & " AND cdUnidadeGestora = " & glbPermissaoUG
        End If

        Call funConsultaTabela("UnidadeGestora", True)

        Me.mskcdUG.Enabled = True
        Me.mskcdUG.Text = ""

        ' The chosen code is left-padded with zeros to four digits, so "12" becomes "0012". The
        ' shared selection is then cleared, and Tab moves focus off the field so its Leave handler
        ' validates the code.
        If glbItemSelect <> "" Then
            Me.mskcdUG.Text = glbItemSelect
            Me.mskcdUG.Text = String6(4 - Len6(Trim(Me.mskcdUG.Text)), "0") & Trim(Me.mskcdUG.Text)
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            ' Routes the button bar's named events to the local handlers, and any exception is
            ' shown as a translated error message.
            Select Case parEvento

                Case "Configura"

                    Call cmdConfigura_Click()

                Case "Tabela"

                    Call cmdTabela_Click()

            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Call DoEvents6()

        If Not supCampoPreenchido(Me.mskMes) Then Exit Sub


        ' The print button is disabled first, so a second print can't start while this one runs.
        ' If logging fails, the routine exits here.
        Call Me.sbbButtonBar.set_ButtonEnabled("Imprime", False)

        ' Registra Log
        glbFuncao = Me.Caption
        glbServico = "Relatório: mês " & Me.mskMes.Text

        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico) = False Then Exit Sub

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Call subImprirRelatorioStimulSoft()

        VisualBasic6_Support.Screen6.MousePointer = 0

        Call supLimpaForm(Me)

    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Defaults the month to the movement date's month and shows it as "month name/year" in the
        ' label.
        Me.mskMes.Text = Month(glbDtMovimento)

        ' ===============================================================
        ' Mostra descrição do mês anterior ao mês atual para início
        Me.lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(Me.mskMes.Text)))) & "/" & Year(glbDtMovimento)
        ' ===============================================================

        Me.optOpcao.Item(0).Value = True

        ' A user with access to every unit (9999) starts with the unit that created the record.
        ' Otherwise the user starts with the only unit the user is allowed.
        If glbPermissaoUG = 9999 Then
            Me.mskcdUG.Text = Format6(glbCdUgCriacao, "0000")
            Me.lbldsUnidadeGestora.Caption = glbdsUGCriacao
        Else
            Me.mskcdUG.Text = Format6(glbPermissaoUG, "0000")
            Me.lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If

        ' Resets the report settings that cmdConfigura_Click later copies into the globals.
        loccdRelatorio = 146
        locdsTitulo1 = "Quadro de Rendas Locais"
        locdsTitulo2 = ""
        locnrSaltoLinhas = 0
        locdsComentario1 = ""
        locdsComentario2 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0

        Call Me.sbbButtonBar.set_ButtonEnabled("Imprime", True)
        Call supVoltaCampo(Me.mskcdUG)

    End Sub

    Private Sub cmdTabela_Click()

        Call Me.sbbButtonBar.set_ButtonEnabled("Imprime", True)

        ' Opens frmRendaLocal modally (style 1), then returns focus to the unit field.
        Call frmRendaLocal.Show(1)

        Call supVoltaCampo(Me.mskcdUG)

    End Sub

#Region "Tratamento para carregar a flag que controla se deve gerar o relatório"

    Private Sub subInicializarBarraProgresso(ByVal parBarraProgresso As clsProgresso)

        ' No-op when given Nothing. Otherwise shows a progress window with no cancel button while
        ' the data loads.
        If Not parBarraProgresso Is Nothing Then

            parBarraProgresso.BotaoCancela = False
            parBarraProgresso.TipoImagem = enuImagemProgresso.enuAMPD
            parBarraProgresso.Titulo = "Aguarde"
            parBarraProgresso.Mensagem(1) = "Carregando Dados..."

            parBarraProgresso.MostraJanela()

        End If

    End Sub

    Private Sub subFinalizarBarraProgresso(ByVal parBarraProgresso As clsProgresso)

        If Not parBarraProgresso Is Nothing Then

            parBarraProgresso.EscondeJanela()

        End If

    End Sub

    Private Sub subConfigurarParametrosRelatorio(ByRef parRelatorio As clsRelatorioDesenvolvimento)

        ' ByRef because the object passed in is replaced by the one fugCreateDevReport returns.
        ' The reference date is the first day of the chosen month in glbExercicio, so month 3
        ' gives the first day of March of that year.
        parRelatorio = fugCreateDevReport(146, "QuadroRendaLocal.mrt", CShort(mskcdUG.Text), New Date(glbExercicio, CInt(mskMes.Text), 1), #1/1/1900#, "", enuOrientacao.enuRetrato, False, 0, 0, #1/1/1900#)

        ' Header variables are set only when publishing the signatories succeeds. The period text
        ' reads "Janeiro até <month> de <year>", with the year taken from glbDtMovimento rather
        ' than glbExercicio.
        If FugPublicarAssinantesRelatorio(parRelatorio, loccdRelatorio, CShort(mskcdUG.Text), "") Then

            parRelatorio.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
            parRelatorio.ConfiguraVariavel("nmEstadoPrefeitura", glbnmEstado)
            parRelatorio.ConfiguraVariavel("dsUnidadeGestora", funBuscaUG(CInt(mskcdUG.Text), False, ""))
            parRelatorio.ConfiguraVariavel("dsPeriodo", "Janeiro até " & Trim(funMesExtenso(CShort(Val(mskMes.Text)))) & " de " & Year(glbDtMovimento))
            parRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")
            parRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

        End If

    End Sub

    Private Sub subAdicionarContainerStimusoft(ByRef parRelatorio As clsRelatorioDesenvolvimento)

        Dim objDadosExecucaoQuadroReceitasLocais As clsContainer

        ' The container is attached under the name the template expects, and its EOF state then
        ' decides whether the report is printed.
        objDadosExecucaoQuadroReceitasLocais = funGeraListaReceitaDespesas()

        ' Adiciona DadosExecucaoQuadroReceitasLocais que contém dados de receitas e despesas
        parRelatorio.AdicionaContainer("XML_ExecucaoQuadroReceitasLocais", objDadosExecucaoQuadroReceitasLocais)

        locBoolGeraRelatorio = True

        If objDadosExecucaoQuadroReceitasLocais.EOF Then

            locBoolGeraRelatorio = False

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Steps run in order: show progress, create and configure the report, build and attach the
    ''' data, hide progress, then either show the report or tell the user there is nothing to print.
    ''' </summary>
    Private Sub subImprirRelatorioStimulSoft()

        Dim objProgresso As New clsProgresso
        Dim objRelatorio As New clsRelatorioDesenvolvimento

        subInicializarBarraProgresso(objProgresso)

        subConfigurarParametrosRelatorio(objRelatorio)

        subAdicionarContainerStimusoft(objRelatorio)

        subFinalizarBarraProgresso(objProgresso)


        ' Se não possui dados para imprimir, exibe mensagem.
        If locBoolGeraRelatorio = False Then

            supSMsgBox("M1950 - Não possui registros a serem impressos.", vbInformation + vbOKOnly)

        Else

            objRelatorio.MostraRelatorio()

        End If

    End Sub

    '---------------------------------------------------------------------
    'Função Principal de Relatório
    '---------------------------------------------------------------------

    Private Function funGeraListaReceitaDespesas()

        Dim mRecordSet As New clsContainer
        Dim mDados As New clsContainer
        Dim mSQL As New AutoStringBuilder

        Dim mDoMes As Decimal
        Dim mAteMes As Decimal

        Dim mPercDoMes As Decimal
        Dim mPercAteMes As Decimal

        Dim mVlTotalDoMes As Decimal
        Dim mVlTotalAteMes As Decimal


        ' Totaliza as receitas para realizar as porcentagens
        mSQL = " SELECT " &
               " SUM(CASE   " &
               "       WHEN (SaldoReceita.dtMesMovimento = " & Val(mskMes.Text) & ")  " &
               "         THEN vlReceitaArrecadada  " &
               "       ELSE 0  " &
               "       END) AS TotalDoMEs  " &
               "   ,SUM(CASE   " &
               "       WHEN (SaldoReceita.dtMesMovimento <= " & Val(mskMes.Text) & ")  " &
               "         THEN vlReceitaArrecadada  " &
               "       ELSE 0  " &
               "       END) AS TotalAteMes  " &
               " FROM Receita  " &
               "     INNER JOIN DATAVIEW_NATUREZA_RECEITA NaturezaReceita ON (NaturezaReceita.idNaturezaReceita = Receita.idNaturezaReceita)  " &
               "     INNER JOIN SaldoReceita ON (SaldoReceita.cdReceita = Receita.cdReceita)  " &
               " WHERE " &
               "     Receita.cdUnidadeGestora = " & Val(Me.mskcdUG.Text)

        ' With the second option (optOpcao_000), the totals keep only natures whose
        ' funRetornaNivel at level 1 equals 1.
        If Me.optOpcao(1).Value = True Then

            mSQL = mSQL & " AND dbo.funRetornaNivel(NaturezaReceita.cdNaturezaReceita, 1) = 1  "
        End If

        mRecordSet.LoadFromSQL(CStr(mSQL), glbDatabaseMvtoODBC)

        ' Atribui dados
        Do While mRecordSet.EOF = False
            ' An aggregate query with no GROUP BY yields one row, so this loop runs once. A null
            ' sum, which comes back when no row matches, becomes 0.
            mVlTotalDoMes = CDec(If(IsNull(mRecordSet.Fields("TotalDoMes").Value), 0, mRecordSet.Fields("TotalDoMes").Value))
            mVlTotalAteMes = CDec(If(IsNull(mRecordSet.Fields("TotalAteMes").Value), 0, mRecordSet.Fields("TotalAteMes").Value))

            ' Formatting and converting back rounds each total to two decimal places before it is
            ' used as a divisor.
            mVlTotalDoMes = CDec(Format6(mVlTotalDoMes, "##,###,###,##0.00"))
            mVlTotalAteMes = CDec(Format6(mVlTotalAteMes, "##,###,###,##0.00"))

            mRecordSet.MoveNext()
        Loop


        ' Every output field is text, so amounts and percentages are stored already formatted for
        ' the report.
        mDados.AddField("cdNaturezaReceita", enuContainerDataType.enuConStringData)
        mDados.AddField("dsNaturezaReceita", enuContainerDataType.enuConStringData)
        mDados.AddField("DoMes", enuContainerDataType.enuConStringData)
        mDados.AddField("PercentualDoMes", enuContainerDataType.enuConStringData)
        mDados.AddField("AteMes", enuContainerDataType.enuConStringData)
        mDados.AddField("PercentualAteMes", enuContainerDataType.enuConStringData)
        mDados.AddField("TotalDoMes", enuContainerDataType.enuConStringData)
        mDados.AddField("TotalAteMes", enuContainerDataType.enuConStringData)
        mDados.AddField("SomaDoMes", enuContainerDataType.enuConStringData)
        mDados.AddField("SomaAteMes", enuContainerDataType.enuConStringData)
        mDados.AddField("SomaDoMesPercentual", enuContainerDataType.enuConStringData)
        mDados.AddField("SomaAteMesPercentual", enuContainerDataType.enuConStringData)

        ' Receitas por natureza
        mSQL = "SELECT  " &
               "    NaturezaReceita.cdNaturezaReceita" &
               "    ,NaturezaReceita.dsNaturezaReceita" &
               "    ,SUM(CASE" &
               "          WHEN (SaldoReceita.dtMesMovimento = " & Val(mskMes.Text) & ") " &
               "             THEN vlReceitaArrecadada" &
               "          ELSE 0" &
               "          END) AS DoMes" &
               "    ,SUM(CASE" &
               "          WHEN (SaldoReceita.dtMesMovimento <= " & Val(mskMes.Text) & ") " &
               "             THEN vlReceitaArrecadada" &
               "          ELSE 0" &
               "          END) AS AteMes" &
               " FROM Receita" &
               "    INNER JOIN DATAVIEW_NATUREZA_RECEITA NaturezaReceita ON (NaturezaReceita.idNaturezaReceita = Receita.idNaturezaReceita)" &
               "    INNER JOIN SaldoReceita ON (SaldoReceita.cdReceita = Receita.cdReceita)" &
               " WHERE" &
               "     Receita.cdUnidadeGestora = " & Val(Me.mskcdUG.Text) &
               "     AND Receita.idRendaLocal = 'S' "

        ' With the second option, natures must also have funRetornaNivel equal to 1 at level 2,
        ' which is stricter than the filter on the totals.
        If Me.optOpcao(1).Value = True Then
            mSQL = mSQL & "      AND dbo.funRetornaNivel(NaturezaReceita.cdNaturezaReceita, 1) = 1 " &
                           "      AND dbo.funRetornaNivel(NaturezaReceita.cdNaturezaReceita, 2) = 1"
        End If

        mSQL = mSQL & " GROUP BY" &
               "     NaturezaReceita.cdNaturezaReceita" &
               "    ,NaturezaReceita.dsNaturezaReceita" &
               " ORDER BY NaturezaReceita.cdNaturezaReceita"

        mRecordSet.LoadFromSQL(CStr(mSQL), glbDatabaseMvtoODBC)

        Dim mSomaDoMes As Decimal = 0
        Dim mSomaAteMes As Decimal = 0
        Dim mSomaPercDoMes As Decimal = 0
        Dim mSomaPercAteMes As Decimal = 0

        ' Gera XML de retorno
        Do While mRecordSet.EOF = False

            ' Adds one output row for each nature row returned by the query.
            mDados.Insert()

            ' The percentages are assigned only when the amount is nonzero, so they are reset here
            ' to keep a zero amount from carrying the previous row's percentage.
            mAteMes = 0
            mPercDoMes = 0
            mDoMes = 0
            mPercAteMes = 0

            mDados.FieldByName("cdNaturezaReceita").AsString = CStr(mRecordSet.Fields("cdNaturezaReceita").Value)
            mDados.FieldByName("dsNaturezaReceita").AsString = CStr(mRecordSet.Fields("dsNaturezaReceita").Value)

            '----------------------------
            ' Do Mês
            mDoMes = CDec(mRecordSet.Fields("DoMes").Value)
            mSomaDoMes += mDoMes

            mDados.FieldByName("DoMes").AsString = Format6(mDoMes, "##,###,###,##0.00")

            If mDoMes <> 0 Then
                ' Share of the unit's month total. For example, 250 out of a total of 1000 gives
                ' 25, written as "25.0000".
                mPercDoMes = (mDoMes * 100) / mVlTotalDoMes
            End If

            mDados.FieldByName("PercentualDoMes").AsString = Format6(mPercDoMes, "###,##0.0000")

            mSomaPercDoMes += mPercDoMes

            '----------------------------

            ' Até o mÊS
            mAteMes = CDec(mRecordSet.Fields("AteMes").Value)
            mDados.FieldByName("AteMes").AsString = Format6(mAteMes, "##,###,###,##0.00")

            mSomaAteMes += mAteMes

            If mAteMes <> 0 Then
                ' Same share calculation for the amount up to the month, divided by the total up
                ' to the month.
                mPercAteMes = (mAteMes * 100) / mVlTotalAteMes
            End If

            mSomaPercAteMes += mPercAteMes

            mDados.FieldByName("PercentualAteMes").AsString = Format6(mPercAteMes, "###,##0.0000")

            mRecordSet.MoveNext()

        Loop

        ' Sums and totals are written into whichever output row was inserted last, so the template
        ' reads them from that row.
        mDados.FieldByName("SomaDoMes").AsString = Format6(mSomaDoMes, "##,###,###,##0.00")
        mDados.FieldByName("SomaAteMes").AsString = Format6(mSomaAteMes, "##,###,###,##0.00")
        mDados.FieldByName("SomaDoMesPercentual").AsString = Format6(mSomaPercDoMes, "###,##0.0000")
        mDados.FieldByName("SomaAteMesPercentual").AsString = Format6(mSomaPercAteMes, "###,##0.0000")

        mDados.FieldByName("TotalDoMes").AsString = Format6(mVlTotalDoMes, "##,###,###,##0.00")
        mDados.FieldByName("TotalAteMes").AsString = Format6(mVlTotalAteMes, "##,###,###,##0.00")

        ' The container's own name, which is separate from the key it is attached under in
        ' subAdicionarContainerStimusoft.
        mDados.Name = "ExecucaoQuadroReceitasLocais"

        Return mDados

    End Function

    '---------------------------------------------------------------------
    '---------------------------------------------------------------------

    Private Sub mskcdUG_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdUG.KeyDown


    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' A blank code falls back to the creating unit, and the code is then padded to four
        ' digits. Codes above 9990 are rejected and focus returns to the field.
        If supValidaCampo(Me.mskcdUG) = True Then
            If Trim(Me.mskcdUG.Text) = "" Then Me.mskcdUG.Text = glbCdUgCriacao
            Me.mskcdUG.Text = Format6(Val(Me.mskcdUG.Text), "0000")
            If Val(Me.mskcdUG.Text) > 9990 Then
                '+++ Aviso 1200 +++
                '+1200 - Unidade gestora inválida!+
                '++++++++++++++++++++++++++++++++++
                supSMsgBox("M1200 - Unidade gestora inválida!", vbExclamation + vbOKOnly)
                supVoltaCampo(Me.mskcdUG)
            Else
                ' Confirms that the unit exists, applying the same institution-type rule as the
                ' lookup filter.
                glbSQL = "SELECT * FROM UnidadeGestora "
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(Me.mskcdUG.Text)

                If glbTipoInstituicao = 1 Then
                    glbSQL = glbSQL & " AND (idTipoInstituicao = 1 "
                    glbSQL = glbSQL & " OR  (idTipoInstituicao <> 1 AND idFormaContabilizacao = 1)) "
                End If

                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
                    If glbSnapShot.EOF Then
                        '+++ Aviso 1210 +++
                        '+1210 - Unidade Gestora năo cadastrada!+
                        '++++++++++++++++++++++++++++++++++++++++
                        supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation + vbOKOnly)
                        glbSnapShot.Close()
                        supVoltaCampo(Me.mskcdUG)
                        Exit Sub
                    Else
                        ' A found unit becomes the shared argument unit and fills in the
                        ' description. After that, a user limited to one unit is warned and sent
                        ' back to the field if the code typed is a different unit.
                        glbcdUGArgumento = Val(Me.mskcdUG.Text)
                        Me.lbldsUnidadeGestora.Caption = glbSnapShot("dsUnidadeGestora").Value
                        glbSnapShot.Close()
                        If glbPermissaoUG <> 9999 Then
                            If Val(Me.mskcdUG.Text) <> glbPermissaoUG Then
                                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                                supVoltaCampo(Me.mskcdUG)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub


    Private Sub mskMes_Leave() Handles mskMes.Leave

        ' Inserido para retirar espaços em branco
        Me.mskMes.Text = Me.mskMes.Text
        '--fim

        If Not supValidaCampo(Me.mskMes) Then Exit Sub
        If Not supCampoPreenchido(Me.mskMes) Then Exit Sub

        ' Months above 12 are warned about and refocused, but the label below is still refreshed
        ' from the typed value.
        If Val(Me.mskMes.Text) > 12 Then
            '+++ Aviso 1604 +++
            '+1604 - Mês Inválido!   +
            '++++++++++++++++++++++++
            supSMsgBox("M1604 - Mês Inválido!", vbExclamation + vbOKOnly)
            supVoltaCampo(Me.mskMes)
        End If

        Me.lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(Me.mskMes.Text)))) & "/" & Year(glbDtMovimento)

    End Sub

    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        ' Muda mês
        If Val(Me.mskMes.Text) > 12 Then
            Me.mskMes.Text = "12"
        ElseIf Val(Me.mskMes.Text) > 1 Then
            Me.mskMes.Text = Val(Me.mskMes.Text) - 1
        End If

        Me.lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(Me.mskMes.Text)))) & "/" & Year(glbDtMovimento)

    End Sub

    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        ' Goes up by one until 12, so 12 stays 12.
        If Val(Me.mskMes.Text) < 12 Then
            Me.mskMes.Text = Val(Me.mskMes.Text) + 1
        End If

        Me.lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(Me.mskMes.Text)))) & "/" & Year(glbDtMovimento)

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        ' Subrotina Modulo Global
        Call subPoeHelpContexIdObjetos(Me)

        ' Subrotina Modulo Global
        Call supAtribuiPermissaoBotoes(Me)

        ' Posicionamento do Formulario
        Call supCentralizaForm(Me)

        ' Label Transparente
        Call supTornaLabelTransparente(Me)

        'Limpa Formulário
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        If Me.Tag = "#LIMPAR#" Then

            ' The marker is cleared at once so later repaints don't clear the form again. Key
            ' preview is also turned on for the form.
            Me.Tag = ""

            Call supLimpaForm(Me)

            Me.KeyPreview = True

        End If

    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' When glbChamadoIGcetil is set, Alt+F4 is sent on unload, which closes the window that is
        ' active at that moment.
        If glbChamadoIGcetil Then
            SendKeys("%{F4}", False)
        End If

    End Sub

End Class
