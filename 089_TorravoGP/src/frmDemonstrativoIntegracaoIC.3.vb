' Drives the accounting integration statement screen: it loads the latest open or closed
' integration period, lets the user pick employees and a period, and on print checks the
' employer-obligation account levels before running clsMovimentoContabil. That class computes the
' values and writes a synthetic movement into a work table named from the timer, from which the
' report is printed. Shared form state ties the steps together: dadosSelecaoFuncionario carries
' the period and organogram choices from CarregarSelecao and the selection dialog into the
' generation calls. LocNomeTabela names the work table that every exit path of the print handler
' drops. Form_Load must find integration parameters and a configured period, otherwise the window
' closes itself. Small helpers look up field values through metadata, fetch supplier names and
' strip mask separators.
#Region "Imports"

Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary

#End Region

Partial Public Class frmDemonstrativoIntegracaoIC
    Inherits frmBase

#Region "Definições das Variáveis"

    '--------------------------------------------------------------
    '--------------------------------------------------------------
    '--------------------------------------------------------------

#End Region

#Region "Routines"

    ''' <summary>
    ''' Print handler. Every validation failure leaves before any work table is named. The
    ''' generation inside the Do loop runs again only when the user confirms an empty result.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        On Error GoTo TrataErro

        If Not supCampoPreenchido(cboTipoCalculo) Then Exit Sub

        If Not VB6Methods.IsDate6(mskdtDe.Text) Then
            Call supSMsgBox("Mês e Ano do Exercício não informado.", 48)
            Exit Sub
        End If

        ' An unset organogram level defaults to 7, and glbPreencheNrNivel records that the default
        ' was applied; Form_Unload clears that flag again.
        If dadosSelecaoFuncionario.nrNivelOrganograma = 0 Then
            dadosSelecaoFuncionario.nrNivelOrganograma = 7
            glbPreencheNrNivel = True
        End If

        ' The period must pass VerificaMesExercicio before any database work starts.
        If Not VerificaMesExercicio() Then Exit Sub

        'validar se tem a obrigação patronal

        'Validação para verificar se os niveis de obrigacao patronais foram preechidos
        'Ex registro 027
        'PIS OBRIGACAO PATRONAL INSS DL                            |         00012|S
        'PISINSS       CONTRIBUICAO SINDICAL                       |         00022|S
        'PISINSSA      Parte ass./dep. acima limite (s/ base salar |         00013|S
        'PISRAT        Risco de Acidente de Trabalho (RAT)         |         00022|S
        'PISTERC         Terceiros (At. Social,Incra,Sat e Sal.Educ|         00023|S
        'PISSIND         Contribuição Sindical                     |         00011|S
        'PISINSSE        Parte empresa acima limite (s/ base salari|         00013S
        'PISINST          Contribuição sindical Empregados        |          00021|S
        'SERIEGPS OBRIG. PATRONAL DO INSS S/ SAL. BASE            |         00013|S
        'SERIERAT Risco de Acidente de Trabalho (RAT)            |         00022|S
        'SERIETERC Terceiros                                       |         00023|S
        'SERIESIND OBRIG. SINDICAL E VALORES DESCONTADOS          |         00011|S

        glbSQL = "Select * from ICTipo,ICESTRUTURALANCAMENTOCODIGO"
        ' Joins each integration type row for the chosen month and year to the lancamento code
        ' structure where the structure level equals the type's expense level and the code equals
        ' its employer obligation code; blank obligation codes are excluded, so only configured
        ' obligation levels are counted.
        glbSQL = glbSQL & " where ICTipo.cdTipoIntegracao = 1"
        glbSQL = glbSQL & " and ICTipo.nrAnoExercicio = " & Year(mskdtDe.FormattedText)
        glbSQL = glbSQL & " and ICTipo.nrMesExercicio = " & Month(mskdtDe.FormattedText)
        glbSQL = glbSQL & " and ICESTRUTURALANCAMENTOCODIGO.nrAnoExercicio = " & Year(mskdtDe.FormattedText)
        glbSQL = glbSQL & " and ICESTRUTURALANCAMENTOCODIGO.nrMesExercicio = " & Month(mskdtDe.FormattedText)
        glbSQL = glbSQL & " and ICESTRUTURALANCAMENTOCODIGO.cdTipoIntegracao = 1"
        glbSQL = glbSQL & " and ICESTRUTURALANCAMENTOCODIGO.cdNivelEstruturaLancamento = cdNivelEstruturaTipoDespesa"
        glbSQL = glbSQL & " and ICESTRUTURALANCAMENTOCODIGO.cdCodigoNivel = cdCodigoNivelObrPatronal"
        glbSQL = glbSQL & " and cdCodigoNivelObrPatronal <> ' '"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShotEnum, glbPlataforma, snpWork) Then GoTo TrataErro
        ' Index 0 of the second dimension stays empty: the array starts with upper bound 0 and is
        ' grown before the first row is stored, so data rows occupy indexes 1 to n, and only slots
        ' 1 to 3 of the first dimension are written here.
        ReDim LocTipoObrigacao(7, 0)
        Do Until snpWork.EOF
            ReDim Preserve LocTipoObrigacao(7, VB6ArrayMethods.UBound6(LocTipoObrigacao, 2) + 1)
            LocTipoObrigacao(1, VB6ArrayMethods.UBound6(LocTipoObrigacao, 2)) = snpWork("cdCodigoNivel").Value
            LocTipoObrigacao(2, VB6ArrayMethods.UBound6(LocTipoObrigacao, 2)) = snpWork("dsCodigoNivel").Value
            ' Slot 3 holds twice the row index, so the first row gets 2, the second 4 and the
            ' ninth 18.
            LocTipoObrigacao(3, VB6ArrayMethods.UBound6(LocTipoObrigacao, 2)) = VB6ArrayMethods.UBound6(LocTipoObrigacao, 2) * 2
            '
            If VB6ArrayMethods.UBound6(LocTipoObrigacao, 2) > 9 Then
                ' A tenth row would get 20, beyond the 18 that the message names as the maximum,
                ' so the handler leaves without printing.
                Call supSMsgBox("Máximo de Sequência de Contas para Obrigações Patronais é 18!", vbExclamation)
                snpWork.Close()
                Exit Sub
            End If
            '
            snpWork.MoveNext()
        Loop
        snpWork.Close()
        'FIM Validação para verificar se os NIVEIS de obrigacao patronais foram preechidos

        glbSQL = "Select * from ICTipo"
        glbSQL = glbSQL & " where cdTipoIntegracao = 1"
        glbSQL = glbSQL & "   and nrMesExercicio =" & Month(mskdtDe.FormattedText)
        glbSQL = glbSQL & "   and nrAnoExercicio =" & Year(mskdtDe.FormattedText)
        ' The type rows for the period are cached in locContainerICTipo, which the FimLoop cleanup
        ' releases.
        Call CarregaSQL_GPEmpresa(glbSQL, locContainerICTipo)

        Do
            ' The visible progress panel also makes Form_Unload refuse to close the window while
            ' generation runs.
            pnlPercentual.Visible = True

            Call subDesabilitaObjetos(False)

            '----------------------------------------------------------------
            ' Processo de Apuração dos Valores por Compentência
            '----------------------------------------------------------------

            '  Instancia o Modulo de Geração do Movimento Contabil
            locGeracaoMovimentoContabil = New clsMovimentoContabil
            ' CancelaProcesso is reset before each pass; GeraMovimentoContabil computes the values
            ' for the competence and reports an interruption through locInterrompe.
            locGeracaoMovimentoContabil.CancelaProcesso = 0
            locGeracaoMovimentoContabil.GeraMovimentoContabil(mskdtDe, locTpCalculo, cboSqCalculo.Text, optDtCompetencia.Value, pnlPercentual, 0, optProvisao.Value, dadosSelecaoFuncionario)

            If locGeracaoMovimentoContabil.locInterrompe Then
                GoTo ProcessoInterrompido
            End If
            '----------------------------------------------------------------
            ' Processo de Escrituração do Movimento Contábil
            '----------------------------------------------------------------

            ' Cria Tabela temporária do Movimento Contábil
            LocNomeTabela = "workCont" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            ' Fills the work table named just above, "workCont" plus the timer value as six digits
            ' (3725 gives workCont003725). The checkbox value is multiplied by -1, so a checked
            ' box (1) is passed as -1, the Visual Basic True value, and an unchecked box as 0.
            Call locGeracaoMovimentoContabil.GeraICMovimentoSintetico(LocNomeTabela, 1, optDtCompetencia.Value, mskdtDe.Text, mskdtAte.Text, CShort(cboSqCalculo.Text), locTpCalculo, pnlPercentual, optProvisao.Value, chkEmitePeloLocalContabilOrigem.Value * -1, dadosSelecaoFuncionario)

            If locGeracaoMovimentoContabil.CancelaProcesso Then
                GoTo ProcessoInterrompido
            End If

            ' Verifica se a Tabela está Vazia.
            glbSQL = "Select top 1 * from " & LocNomeTabela
            ' Probes the work table for a single row with option 128; the returned code is kept in
            ' glbParametro rather than a recordset.
            glbParametro = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShotEnum, glbPlataforma)

            ' Code 3078 is handled as an empty movement: a Yes answer repeats the whole generation
            ' pass and any other answer skips the report. Any other code leaves the loop to print.
            If glbParametro = "3078" Then
                If supFMsgBox("Não existe Movimento de Integração Contábil." & vbCr & vbCr & "Confirma Geração?", vbYesNo + vbQuestion, 0) <> vbYes Then GoTo FimLoop
            Else
                Exit Do
            End If

        Loop

        ' Relatório
        Call ImprimeRelatorio1()

' Cleanup after printing or after declining an empty run: drops the work tables unless they are
' named Funcionario, closes the shared employee snapshot, clears the panels and re-enables the
' form.
FimLoop:
        ' Destroi a Tabela Work
        If LocNomeTabela <> "Funcionario" Then Call subTabWorkFuncionarioDelecao(LocNomeTabela)

        locContainerICTipo = Nothing

        pnlCriticas.Visible = False
        Enabled = True

        If Not GlbSnpFuncionario Is Nothing Then GlbSnpFuncionario.Close()

        Call InstanciaProgressoDestroi()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        '----------------------------------------------------------------
        pnlPercentual.Visible = False
        pnlCriticas.Caption = ""

        ' locTabelaWorkSele is a second work table, dropped under the same Funcionario guard.
        If locTabelaWorkSele <> "Funcionario" Then Call subTabWorkFuncionarioDelecao(locTabelaWorkSele)

        locGeracaoMovimentoContabil = Nothing

        Call subDesabilitaObjetos(True)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Reached when either generation step signals cancellation; it drops the movement table and
' restores the controls, but leaves the ICTipo container and the criticism panel as they are.
ProcessoInterrompido:
        If LocNomeTabela <> "Funcionario" Then Call subTabWorkFuncionarioDelecao(LocNomeTabela)

        pnlPercentual.Visible = False

        locGeracaoMovimentoContabil = Nothing

        Call subDesabilitaObjetos(True)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' The work table is dropped first. A supVerificaErro answer of 1 resumes at the failing statement,
' 2 clears the form through supLimpaForm, and anything else just leaves.
TrataErro:
        If LocNomeTabela <> "Funcionario" Then Call subTabWorkFuncionarioDelecao(LocNomeTabela)

        pnlPercentual.Visible = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call InstanciaProgressoDestroi()

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        Call supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' Resets the screen to the defaults Form_Load sets: calculation type 9 selected as Folha
    ''' Mensal, its sequences reloaded for the start date, and the competence and folha options
    ''' chosen.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            locTpCalculo = 9
            cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal")

            Call cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtDe.Text)

            optDtCompetencia.Value = True
            optFolha.Value = True

            Dim ParametroLiquidoLocalDespesaInformado As Boolean = funBuscaParametroLiquidoLocalDespesaInformada(mskdtDe.FormattedText)

            If Not ParametroLiquidoLocalDespesaInformado Then
                chkEmitePeloLocalContabilOrigem.Enabled = False
            Else
                ' In this branch the parameter is True, so the box is set unchecked; when the
                ' parameter is False the box is only disabled and keeps its value.
                chkEmitePeloLocalContabilOrigem.Value = If(ParametroLiquidoLocalDespesaInformado, VBRUN.CheckBoxConstants.vbUnchecked, VBRUN.CheckBoxConstants.vbChecked)
            End If

            Call supVoltaCampo(cboTipoCalculo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' CarregarSelecao(True) refreshes only the organogram code, so the dates already on screen
    ''' stay; the flags below configure what the selection dialog shows.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        On Error GoTo TrataErro

        Call CarregarSelecao(True)

        If dadosSelecaoFuncionario.nrNivelOrganograma = 0 Then
            dadosSelecaoFuncionario.nrNivelOrganograma = 7
            glbPreencheNrNivel = True
        End If

        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True

        ' frmSeleciona edits dadosSelecaoFuncionario, and its dates are copied back each round.
        ' The dialog repeats only while VerificaMesExercicio rejects the period and the user asks
        ' to choose another; AndAlso means the question is asked only after a rejection.
        Do
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtDe.Text = dadosSelecaoFuncionario.dtDe
            mskdtAte.Text = dadosSelecaoFuncionario.dtAte

            If Month(mskdtDe.FormattedText) <> Month(mskdtAte.FormattedText) Or Year(mskdtDe.FormattedText) <> Year(mskdtAte.FormattedText) Then
                ' Forces both dates into one month by keeping the first three characters of the
                ' end date and appending the last seven of the start date, so the end date takes
                ' the start date's month and year.
                mskdtAte.Text = Microsoft.VisualBasic.Left(mskdtAte.Text, 3) & Microsoft.VisualBasic.Right(mskdtDe.Text, 7)
            End If

        Loop While Not VerificaMesExercicio() AndAlso supFMsgBox("Deseja informar outro Mês e Ano do exercício?", vbYesNo + vbQuestion, 0) = vbYes

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Drops the table named in locTabelaWork, calling supCreateRecordset in execution mode since
    ''' no rows come back.
    ''' </summary>
    Private Sub DestroiTabelaTemp()
        glbSQL = "Drop Table " & locTabelaWork
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoExecucaoEnum, glbPlataforma)
    End Sub

    Private Sub Form_Load()

        On Error GoTo TrataErro

        'Chamada da Routine que ajusta As propriedades default
        Call ajustaPropriedadesPadrao(Me)

        glbTipoFormatacao = 1
        locPrimeiraVez = True

        ' Fills both dates and the totalization level from the latest period before the
        ' calculation sequences are loaded for that start date.
        CarregarSelecao(False)

        glbSQL = "Select * from ParametrosIntegracaoGPCP"
        ' A failed query or an empty ParametrosIntegracaoGPCP table both show the message and send
        ' Ctrl+F4, which closes the active child window.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShotEnum, glbPlataforma, snpParametrosIntegracao) Then
            Call supSMsgBox("Parâmetros de Integração não informados.", vbExclamation)
            modRotinas.SendKeys("^{F4}", False)
        End If

        If snpParametrosIntegracao.EOF Then
            Call supSMsgBox("Parâmetros de Integração não informados.", vbExclamation)
            modRotinas.SendKeys("^{F4}", False)
            Exit Sub
        End If

        Call carregaTpCalculo()

        locTpCalculo = 9
        cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal")

        Call cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtDe.Text)

        Dim ParametroLiquidoLocalDespesaInformado As Boolean = funBuscaParametroLiquidoLocalDespesaInformada(mskdtDe.FormattedText)

        If Not ParametroLiquidoLocalDespesaInformado Then
            chkEmitePeloLocalContabilOrigem.Enabled = False
        Else
            chkEmitePeloLocalContabilOrigem.Value = If(ParametroLiquidoLocalDespesaInformado, VBRUN.CheckBoxConstants.vbUnchecked, VBRUN.CheckBoxConstants.vbChecked)
        End If

        dadosSelecaoFuncionario.inMostraOrganogramaContabil = True
        dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True

        pnlCriticas.BackColor = VB6Support.FromOleColor6(&H80FFFF)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Reads integration type 1 periods with situation A or F in descending order of
    ''' nrAnoExercicio+nrMesExercicio and takes the first row from glbSnapShot.
    ''' </summary>
    Private Sub CarregarSelecao(somenteOrganograma As Boolean)
        glbSQL = "Select * from ICTipo"
        glbSQL = glbSQL & " where cdTipoIntegracao = 1"
        glbSQL = glbSQL & "   and inSituacao in('A','F')"
        glbSQL = glbSQL & " order by nrAnoExercicio+nrMesExercicio desc"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShotEnum, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            If Not somenteOrganograma Then
                mskdtDe.Text = VB6Methods.Format6(glbSnapShot("nrMesExercicio").Value, "00", 0, 0) & "/" & glbSnapShot("nrAnoExercicio").Value
                ' The end date is the last day of that month: one month is added to the start and
                ' one day is taken off, so month 02 ends on its 28th or 29th day.
                mskdtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, mskdtDe.Text))

                dadosSelecaoFuncionario.dtDe = mskdtDe.Text
                dadosSelecaoFuncionario.dtAte = mskdtAte.Text

                dadosSelecaoFuncionario.nrNivelTotalizacao = glbSnapShot("nrNivelIntegracao").Value
            End If
            ' The organogram code is refreshed even when somenteOrganograma is True.
            dadosSelecaoFuncionario.cdOrganograma = glbSnapShot("cdOrganogramaContabil").Value
        Else
            ' With no configured period the form is shrunk to zero size and closed with Ctrl+F4.
            Call supSMsgBox("Não foram encontradas configurações para Integração Contábil.", vbExclamation)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            MyBase.Width = 0
            MyBase.Height = 0
            modRotinas.SendKeys("^{F4}", False)
            Exit Sub
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Cancel becomes nonzero while the progress panel is visible, which keeps the form open during
    ''' generation; otherwise the form's snapshots are closed and the selection flags set by this
    ''' screen are reset.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        If pnlPercentual.Visible Then
            Cancel = True
            Exit Sub
        End If

        'fecha o snapshot que tem a Jurídica e também o da empresa
        If Not snpOrganograma Is Nothing Then snpOrganograma.Close()

        If Not snpTipoIntegracao Is Nothing Then snpTipoIntegracao.Close()

        If Not snpParametrosIntegracao Is Nothing Then snpParametrosIntegracao.Close()

        dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False

        Call InstanciaProgressoDestroi()

        glbPreencheNrNivel = False
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' CampoBaseDados gives the column, table and database for field PCampo, and the value is then
    ''' read from that table with pChave appended as is, so pChave must begin with a space and its
    ''' own WHERE clause. The result is the first column of the first row, or "" when the field or
    ''' key is missing.
    ''' </summary>
    Private Function funBuscaCampo(PCampo As Short, pChave As String) As String
        Dim snpBuscaCampo As DAORecordset

        glbSQL = "SELECT * FROM CampoBaseDados WHERE cdCampo = " & PCampo
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoSnapShotEnum, glbPlataforma, snpBuscaCampo) Then Exit Function

        If snpBuscaCampo.EOF Then
            Call supSMsgBox("Campo " & PCampo & " não encontrado na Tabela CampoBaseDados.", vbExclamation)
            funBuscaCampo = ""

            snpBuscaCampo.Close()
            Exit Function
        End If

        glbSQL = "SELECT " & snpBuscaCampo("nmCampo").Value & " FROM " & snpBuscaCampo("nmTabela").Value & pChave

        ' "GP" reads from the company database, "GPG" from the general one.
        Select Case snpBuscaCampo("NmBanco").Value
            Case "GP"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShotEnum, glbPlataforma, snpCampo) Then Exit Function
            Case "GPG"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoSnapShotEnum, glbPlataforma, snpCampo) Then Exit Function
        End Select

        If snpCampo.EOF Then
            Call supSMsgBox("Chave " & pChave & " não encontrada! O Processo será abortado.", vbExclamation)
            funBuscaCampo = ""
        Else
            funBuscaCampo = snpCampo(0).Value
        End If

        snpCampo.Close()
        snpBuscaCampo.Close()
    End Function

    ''' <summary>
    ''' Returns at most the first 40 characters of the supplier's name; a failed query or a missing
    ''' supplier yields "Não Cadastrado".
    ''' </summary>
    Private Function funBuscaNomeFornecedor(PCodigo As Short) As String
        Dim snpLocFornecedor As DAORecordset

        glbSQL = "SELECT nmFornecedor FROM Fornecedor WHERE cdFornecedor = " & PCodigo
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShotEnum, glbPlataforma, snpLocFornecedor) Then
            funBuscaNomeFornecedor = "Não Cadastrado"
            Exit Function
        End If

        If snpLocFornecedor.EOF Then
            Call supSMsgBox("Fornecedor não cadastrado.", vbExclamation)
            funBuscaNomeFornecedor = "Não Cadastrado"

            snpLocFornecedor.Close()
            Exit Function
        End If

        funBuscaNomeFornecedor = Mid(snpLocFornecedor("nmFornecedor").Value, 1, 40)

        snpLocFornecedor.Close()
    End Function

    ''' <summary>
    ''' Turns a date mask into a format string: a trailing "/" is cut, all other "/" are dropped and
    ''' each "A" becomes "Y", so "DD/MM/AAAA/" gives "DDMMYYYY". The result has no declared type, so
    ''' it is an Object that starts as Nothing.
    ''' </summary>
    Private Function funTiraMascaraData(PMascara As String)
        Dim PIndice As Object

        funTiraMascaraData = Nothing

        If Mid(PMascara, VB6Methods.Len6(PMascara), 1) = "/" Then
            PMascara = Mid(PMascara, 1, VB6Methods.Len6(PMascara) - 1)
        End If

        For PIndice = 1 To VB6Methods.Len6(PMascara)
            If Mid(PMascara, PIndice, 1) = "A" Then
                funTiraMascaraData = funTiraMascaraData + "Y"
            ElseIf Mid(PMascara, PIndice, 1) <> "/" Then
                funTiraMascaraData = funTiraMascaraData + Mid(PMascara, PIndice, 1)
            End If
        Next PIndice
    End Function

    ''' <summary>
    ''' Removes every ":" from a time mask, a trailing one included, so "HH:MM:" gives "HHMM".
    ''' </summary>
    Private Function funTiraMascaraHora(PMascara As String)

        Dim PIndice As Object

        funTiraMascaraHora = Nothing

        If Mid(PMascara, VB6Methods.Len6(PMascara), 1) = ":" Then
            PMascara = Mid(PMascara, 1, VB6Methods.Len6(PMascara) - 1)
        End If

        For PIndice = 1 To VB6Methods.Len6(PMascara)
            If Mid(PMascara, PIndice, 1) <> ":" Then
                funTiraMascaraHora = funTiraMascaraHora + Mid(PMascara, PIndice, 1)
            End If
        Next PIndice
    End Function

    ''' <summary>
    ''' Drops every "." and "," and keeps all other characters, so "1.234,56" gives "123456" with no
    ''' decimal separator left.
    ''' </summary>
    Private Function funTiraMascaraValor(PValor As String)

        Dim ValorIndice As Object

        funTiraMascaraValor = Nothing

        For ValorIndice = 1 To VB6Methods.Len6(PValor)
            If (Mid(PValor, ValorIndice, 1) <> ".") And (Mid(PValor, ValorIndice, 1) <> ",") Then
                funTiraMascaraValor = funTiraMascaraValor + Mid(PValor, ValorIndice, 1)
            End If
        Next

    End Function
#End Region

End Class
