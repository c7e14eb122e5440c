' Drives a screen that prints a service-time certificate for one employee, one row for each closed
' period of a chosen time band. The user first sets a reference date, then picks an employee
' through the selection helper or the lookup button, then picks a time band. Leaving the band
' field validates everything entered so far, loads the matching history rows into the grid and
' locks the header fields. Rows are ticked in a hidden CHECKED column, which also turns the print
' button on or off. Printing builds one formatted document for each ticked row, and the clear
' button steps back through these stages one at a time.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GPForms
Imports SUForms
Imports GP.ClassesBase

Public Class clrRelCertidaoTSPeriodo
    Inherits SUControlador

#Region " Variáveis de Trabalho "

    ''' <summary>
    ''' Selection settings passed to QueryHabilita for every printed row; its dtDe becomes the
    ''' calculation date of each certificate.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Employee and person record opened by sbbButtonBar_Imprime, read for each printed row by
    ''' subImprimeFormatador and closed there after the loop.
    ''' </summary>
    Private snpPessoa As DAORecordset
    ''' <summary>
    ''' Copies of the employee keys taken when the selection helper completes, so printing can
    ''' restore the globals even if another handler has overwritten them.
    ''' </summary>
    Private cdMatricula As String = ""
    Private sqContrato As Short

#End Region

#Region "Propriedades do Usuário"

    ''' <summary>
    ''' Wraps the grid, and its Dados container is the row cursor shared by the click, picture, scan
    ''' and print code, so moving Index in one handler moves it for the others.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' Helper bound to the name, matricula and contract fields, which raises AposSelecaoCompleta
    ''' once an employee has been fully chosen.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
#End Region


#Region "Funções"

    ''' <summary>
    ''' Loads the history rows for the global employee and contract, the band typed in the band
    ''' field and periods closed on or before the reference date. It returns True only when at least
    ''' one row came back, and leaves the grid untouched when the query fails or finds nothing.
    ''' </summary>
    Private Function funCarregaDados() As Boolean
        Dim sdbDados As New clsContainer
        funCarregaDados = False

        Dim glcSql As String
        ' The constant 0 AS CHECKED column makes every loaded row start unticked, which
        ' subAtivaBtImprime and the print loop rely on.
        glcSql = "SELECT HISTORICOFAIXATEMPO.*, 0 AS CHECKED FROM HISTORICOFAIXATEMPO WHERE "
        glcSql = glcSql & " cdMatricula = " & Val(glbCdMatricula)
        glcSql = glcSql & " AND sqContrato = " & Val(glbSqContrato)
        glcSql = glcSql & " AND cdFaixa = " & Val(mskFaixaTempo.Text)
        glcSql = glcSql & " AND dtFechamento <= " & funSQLAjustaData(mskDtReferencia.FormattedText)

        If sdbDados.LoadFromSQL(glcSql, glbDatabaseEmpresaODBC, 0, False) Then
            If Not sdbDados.EOF Then
                glfGrid.Dados.LoadFromContainer(sdbDados, "", False)
                glfGrid.Atualiza()
                funCarregaDados = True
            End If
        End If

    End Function
#End Region

#Region "Função de Validação"

    ''' <summary>
    ''' Checks whether the employee typed in the text boxes has any band history. It shows a warning
    ''' when the result is empty and returns silently when the recordset cannot be created.
    ''' </summary>
    Private Sub validaExistenciaDados()
        Dim rs As DAORecordset
        Dim glcSql As String

        ' The matricula text has its dash removed before Val, so an entry such as 1234-5 is
        ' searched as 12345.
        glcSql = "SELECT FT.CDFAIXA, FT.DSFAIXA from FaixaTempo FT, HISTORICOFAIXATEMPO HFT " &
        " WHERE HFT.cdMatricula = " & Val(Replace(txtCdMatricula.Text, "-", "")) &
        " AND HFT.sqContrato = " & Val(mskSqContrato.Text) &
        " ORDER BY dsFaixa"

        If Not (supCreateRecordset(glcSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynaset, glbPlataforma, rs)) Then
            Exit Sub
        End If

        If rs.EOF Then
            supSMsgBox("Funcionário não possui períodos disponíveis para emissão de Certidão de Tempo de Serviço.", 48)
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when a funcionario row matches both the global matricula and the global
    ''' contract, and False when the query fails.
    ''' </summary>
    Private Function funValidacdMatricula() As Boolean

        Dim sdbDados As New clsContainer
        funValidacdMatricula = False

        If sdbDados.LoadFromSQL("select top 1 cdmatricula from funcionario where cdmatricula=" & Val(glbCdMatricula) & " and sqcontrato=" & Val(glbSqContrato), glbDatabaseEmpresaODBC, 0, False) Then
            If sdbDados.Count > 0 Then
                funValidacdMatricula = True
            End If
        End If

    End Function
    ''' <summary>
    ''' Runs the same existence query as funValidacdMatricula, so it also needs both keys to match,
    ''' not only the contract.
    ''' </summary>
    Private Function funValidasqContrato() As Boolean

        Dim sdbDados As New clsContainer
        funValidasqContrato = False

        If sdbDados.LoadFromSQL("select top 1 sqcontrato from funcionario where cdmatricula=" & Val(glbCdMatricula) & " and sqcontrato=" & Val(glbSqContrato), glbDatabaseEmpresaODBC, 0, False) Then
            If sdbDados.Count > 0 Then
                funValidasqContrato = True
            End If
        End If

    End Function

#End Region

#Region " Controladores de Eventos dos Campos "

    ''' <summary>
    ''' Seeds the shared calendar date with the current text and, on desktop, shows the calendar
    ''' modally beside the field. Afterwards the field is rewritten only when the shared value holds
    ''' a valid date. Outside the desktop no calendar opens, so an already valid entry is only
    ''' reformatted.
    ''' </summary>
    Public Sub mskDtReferencia_ButtonClick()
        Try

            glbdtCalendario = mskDtReferencia.Text
            If supAmbienteDesktop() Then
                glbTopCalendario = Form.Top + mskDtReferencia.Top + 1610
                glbLeftCalendario = Form.Left + mskDtReferencia.Left + 10
                CType(frmCalendario, frmBase).Show(1, Nothing)
            End If

            If IsDate6(glbdtCalendario) Then

                mskDtReferencia.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

            End If
        Catch exc As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the reference date when focus leaves it. A valid date is locked by disabling the
    ''' field, which later tells sbbButtonBar_Limpa which stage to undo.
    ''' </summary>
    Public Sub mskDtReferencia_Leave()
        Try
            Dim glcData As String

            If Not supValidaCampo(mskDtReferencia) Then
                Exit Sub
            End If
            ' The current competence date is used as the comparison value for supValidaData.
            glcData = glbDtRef

            If supCampoPreenchido(mskDtReferencia) Then
                If Not supValidaData(mskDtReferencia, glcData) Then
                    Exit Sub
                End If

                ' The comparison is on YYYYMM strings, so days are ignored: any day in the current
                ' month passes, while a date in the next month gives a larger string and is
                ' rejected.
                If Format6(mskDtReferencia.Text, "YYYYMM", 0, 0) > Format6(glbDtRef, "YYYYMM", 0, 0) Then
                    supSMsgBox("Data de Referência não pode ser maior que a competência atual.", 48)
                    supVoltaCampo(mskDtReferencia)
                    Exit Sub
                End If

                mskDtReferencia.Enabled = False
            End If

        Catch exc As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic table lookup for time bands, but only once each prerequisite field that is
    ''' still editable has been filled.
    ''' </summary>
    Public Sub mskFaixaTempo_ButtonClick()
        Try

            If mskDtReferencia.Enabled Then
                If Not supCampoPreenchido(mskDtReferencia) Then
                    Exit Sub
                End If
            End If

            If mskSqContrato.Enabled Then
                If Not supCampoPreenchido(mskSqContrato) Then
                    Exit Sub
                End If
            End If

            If txtCdMatricula.Enabled Then
                If Not supCampoPreenchido(txtCdMatricula) Then
                    Exit Sub
                End If
            End If

            ' The lookup reads all of its settings from these globals, so each one has to be set
            ' before supConsultaTabela runs.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Faixa de Tempo"
            glbNomeTabela = "FaixaTempo"
            glbCampo = "cdFaixa dsFaixa"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "10 45"
            glbRetorno = "cdFaixa"
            ' Lists only bands for which this employee has history closed by the reference date,
            ' with DISTINCT collapsing repeated periods into one entry per band.
            glbSQL = "SELECT Distinct FT.CDFAIXA, FT.DSFAIXA from FaixaTempo FT, HISTORICOFAIXATEMPO HFT "
            glbSQL = glbSQL & " WHERE HFT.cdMatricula = " & Val(glbCdMatricula)
            glbSQL = glbSQL & " AND HFT.sqContrato = " & Val(glbSqContrato)
            glbSQL = glbSQL & " AND HFT.dtFechamento <= " & funSQLAjustaData(mskDtReferencia.FormattedText)

            glbSQL = glbSQL + " AND FT.cdFaixa = HFT.cdFaixa"

            glbSQL = glbSQL + " ORDER BY dsFaixa"

            supConsultaTabela("", Nothing)

            supVoltaCampo(mskFaixaTempo)

            ' When an item is chosen, the returned code fills the field and a TAB is sent so that
            ' mskFaixaTempo_Leave validates it. The selection global is then reset so a later
            ' lookup does not reuse it.
            If glbItemSelect <> "" Then
                mskFaixaTempo.Text = supRetiraRetorno()
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch exc As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the band on exit and, if every check passes, loads the grid and locks the header
    ''' fields. Each failure shows a message, returns focus to the field at fault and leaves every
    ''' field editable.
    ''' </summary>
    Public Sub mskFaixaTempo_Leave()
        Try
            Dim rs As DAORecordset

            Dim glcSql As String

            If Not supValidaCampo(mskFaixaTempo) Then
                Return
            End If

            ' Moving focus back to the date, matricula or contract field skips all validation, so
            ' the user can correct those fields without being blocked by an incomplete band.
            If Form.ActiveControl6 Is mskDtReferencia Then
                Return
            End If

            If Form.ActiveControl6 Is txtCdMatricula Then
                Return
            End If
            If Form.ActiveControl6 Is mskSqContrato Then
                Return
            End If

            If Not supCampoPreenchido(mskFaixaTempo) Then
                Return
            End If

            If Not supValidaCampo(mskFaixaTempo) Then
                Return
            End If

            If mskDtReferencia.Enabled Then
                If Not supCampoPreenchido(mskDtReferencia) Then
                    Return
                End If
            End If

            If mskSqContrato.Enabled Then
                If Not supCampoPreenchido(mskSqContrato) Then
                    Exit Sub
                Else
                    ' The contract and matricula checks run only while their fields are still
                    ' editable, so a locked employee is not queried again.
                    If funValidasqContrato() = False Then
                        supSMsgBox("Matrícula/Contrato não cadastrado.", 48)
                        supVoltaCampo(mskSqContrato)
                        Exit Sub
                    End If
                End If
            End If


            If txtCdMatricula.Enabled Then
                If Not supCampoPreenchido(txtCdMatricula) Then
                    Exit Sub
                Else
                    If funValidacdMatricula() = False Then
                        supSMsgBox("Matrícula/Contrato não cadastrado.", 48)
                        supVoltaCampo(mskSqContrato)
                        Exit Sub
                    End If
                End If
            End If

            glcSql = "SELECT * FROM FaixaTempo WHERE cdFaixa = " &
                     Val(mskFaixaTempo.Text)

            If Not supCreateRecordset(
                        glcSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.dynaset, glbPlataforma, rs) Then
                Exit Sub
            End If

            If rs.EOF Then
                supSMsgBox("Faixa de Tempo não cadastrada.", 48)
                supVoltaCampo(mskFaixaTempo)
                Exit Sub
            End If
            ' The band description is taken from the lookup record before the history is loaded,
            ' so it shows even when no periods exist.
            mskFaixaTempo.Description = rs("dsFaixa").Value

            If Not funCarregaDados() Then
                supSMsgBox("Funcionário não possui períodos disponíveis para emissão de Certidão de Tempo de Serviço.", 48)
                supVoltaCampo(mskFaixaTempo)
                Exit Sub
            End If

            ' Disabling the band field marks the grid-loaded stage, and sbbButtonBar_Limpa tests
            ' this first when clearing.
            mskFaixaTempo.Enabled = False
            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False
            CmdBotaoConsultaEspecifica.Enabled = False

            supVoltaCampo(trgHistFaixaTempo)

            Screen6.MousePointer = 0

        Catch exc As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Requires a reference date and then lists employees who have band history closed by that
    ''' date. A chosen entry is passed to the selection helper, and with no choice focus goes back
    ''' to the matricula field if it is editable.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            If Not supCampoPreenchido(mskDtReferencia) Then
                Exit Sub
            End If

            Screen6.MousePointer = 11

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Movimento de Tempo de Serviço"
            glbNomeTabela = "Historicofaixatempo"
            glbCampo = "cdMatricula sqContrato @nmFuncionario"
            glbNomeColunas = "[Matrícula] [Contrato] [Nome]"
            glbTamanhoColunas = "10 8 30"
            ' The returned fields come back in this order, so the two supRetiraRetorno calls below
            ' read the matricula first and the contract second.
            glbRetorno = "cdMatricula sqContrato nmPessoa"
            glbSQL = "SELECT Distinct hft.cdMatricula, hft.sqContrato, p.nmFuncionario, p.nmPessoa "
            glbSQL = glbSQL & " FROM Historicofaixatempo hft "
            glbSQL = glbSQL & " JOIN FUNCIONARIO f on (f.cdMatricula=hft.cdMatricula and f.sqContrato=hft.sqContrato) "
            glbSQL = glbSQL & " JOIN PESSOA p on (p.cdPessoa=f.cdPessoa) "
            glbSQL = glbSQL & " WHERE dtFechamento <= " & funSQLAjustaData(mskDtReferencia.FormattedText)
            glbSQL = glbSQL & " ORDER BY p.nmFuncionario"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)

                glbItemSelect = VB6VariantMethods.Null6
            Else
                If txtCdMatricula.Enabled Then
                    supVoltaCampo(txtCdMatricula)
                End If
            End If

        Catch exc As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the read-only grid from scratch. A hidden CHECKED column stores each row's tick and
    ''' a visible CHECK_BOX column shows it through the FetchPicture handler; rows cannot be
    ''' inserted, deleted or edited.
    ''' </summary>
    Private Sub subInicializaGrid()
        trgHistFaixaTempo.Clear()
        glfGrid = New clsGridData
        glfGrid.Grid = trgHistFaixaTempo

        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = False

        If supAmbienteDesktop() Then
            trgHistFaixaTempo.ExitMode = SUGridSelectionExitMode.None

        End If


        'Coluna de verificacao (Coluna invisivel)
        glfGrid.AdicionaColuna("CHECKED", enuGridColumnType.gcCheck, "")
        ' The hidden column carries the state that the print loop and subAtivaBtImprime read, so
        ' its name has to match the CHECKED alias in funCarregaDados.
        With glfGrid.ColunaPorNome("CHECKED")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With

        glfGrid.AdicionaColuna("CHECK_BOX", enuGridColumnType.gcCheckBox, "Seleciona")
        With glfGrid.ColunaPorNome("CHECK_BOX")
            .Editavel = False
            .Obrigatorio = False
            .Visivel = True
            .Largura = 30
            .Tamanho = 15
        End With


        glfGrid.AdicionaColuna("DtInicioPeriodo", enuGridColumnType.gcData, "Data Inicial")
        With glfGrid.ColunaPorNome("DtInicioPeriodo")
            .Editavel = False
            .Obrigatorio = False
            .Tamanho = 25
            .Largura = 25

            .Mascara = "dd/mm/yyyy"
            .AlinhamentoTitulo = SUGridAlignment.LeftAlignment
            .AlinhamentoConteudo = SUGridAlignment.LeftAlignment
        End With


        glfGrid.AdicionaColuna("DtFimPeriodo", enuGridColumnType.gcData, "Data Final")
        With glfGrid.ColunaPorNome("dtFimPeriodo")
            .Editavel = False
            .Obrigatorio = False
            .Tamanho = 25
            .Largura = 25

            .Mascara = "dd/mm/yyyy"
            .AlinhamentoTitulo = SUGridAlignment.LeftAlignment
            .AlinhamentoConteudo = SUGridAlignment.LeftAlignment
        End With

        glfGrid.AdicionaColuna("NrDiasTrab", enuGridColumnType.gcCaracter, "Dias Trabalhados")
        With glfGrid.ColunaPorNome("NrDiasTrab")
            .Editavel = False
            .Obrigatorio = False
            .Largura = 20
            .Tamanho = 20
            .AlinhamentoTitulo = SUGridAlignment.CenterAlignment
            .AlinhamentoConteudo = SUGridAlignment.CenterAlignment
        End With

        ' The columns take effect only when MontaGrid runs, so every AdicionaColuna call has to
        ' come before it.
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Turns the print button on as soon as one ticked row is found and off when none is. It leaves
    ''' the Dados cursor on that row or at EOF, so callers must reposition it before reading a row.
    ''' </summary>
    Private Sub subAtivaBtImprime()

        glfGrid.Dados.MoveFirst()
        Do While Not glfGrid.Dados.EOF
            If glfGrid.Dados.Fields("CHECKED").Value Then
                sbbButtonBar.Buttons("Imprime").Enabled = True
                Exit Sub
            End If
            glfGrid.Dados.MoveNext()
        Loop
        sbbButtonBar.Buttons("Imprime").Enabled = False

    End Sub

    ''' <summary>
    ''' Produces one formatted document for each ticked grid row. For each row it drops the user's
    ''' work tables, prepares the query for the row's period and shows the formatting form modally.
    ''' The run stops early if the report is cancelled or the informative fields fail to load.
    ''' </summary>
    Private Sub subImprimeFormatador()
        Try
            ' This local flag lets the informative-fields step run at most once per print run, on
            ' the first ticked row for which supUtilizaQuery(9999) is true.
            Dim glbExecutaProcessaFormatacao As Boolean = True

            Dim cdAplicacao As Short
            Dim cdFonteImportacaoAPI As Short

            cdAplicacao = 7
            cdFonteImportacaoAPI = 9
            fd_cdIndicadorFuncional = zzzConsultaIndicadorFuncional(cdAplicacao, cdFonteImportacaoAPI,
                                                                    TipoDocumento.tcCertidaoTempoServico)

            If supInicializaImpressaoFormatacao(cdAplicacao, cdFonteImportacaoAPI, 0, "", 0, True) Then

                ' The repetition count is taken from the total number of grid rows, whether ticked
                ' or not.
                glbFormataDocumento.nrRepeticoes = glfGrid.Dados.Count

                glfGrid.Dados.MoveFirst()
                Do While Not glfGrid.Dados.EOF
                    If glfGrid.Dados.Fields("CHECKED").Value Then
                        If glbRelatorioCancelado Then
                            Exit Do
                        End If
                        fd_cdMatricula = Val(glbCdMatricula)
                        fd_sqContrato = Val(glbSqContrato)
                        fd_cdEscalaTrabalho = snpPessoa("cdEscalaTrabalho").Value
                        fd_DataCalculo = dadosSelecaoFuncionario.dtDe

                        'Apaga tabelas de trabalho
                        glbSQL = "Drop Table FDWORK35_" & glbCdUsuario
                        If Not supCreateRecordset(
                                    glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot,
                                    glbPlataforma) Then
                        End If

                        glbSQL = "Drop Table FDWORK36_" & glbCdUsuario
                        If Not supCreateRecordset(
                                    glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot,
                                    glbPlataforma) Then
                        End If

                        glbSQL = "Drop Table FDWORK37_" & glbCdUsuario
                        If Not supCreateRecordset(
                                    glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot,
                                    glbPlataforma) Then
                        End If

                        locSQL = "Drop Table FDWORK50_" & glbCdUsuario
                        If Not supCreateRecordset(
                                    locSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot,
                                    glbPlataforma) Then
                        End If

                        locSQL = "Drop Table FDWORK51_" & glbCdUsuario
                        If Not supCreateRecordset(
                                    locSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot,
                                    glbPlataforma) Then
                        End If

                        ' Each document is limited to the start and end dates of the current grid
                        ' row and to the band in the band field.
                        QueryHabilita(cdAplicacao, cdFonteImportacaoAPI, snpPessoa("cdMatricula").Value,
                                      snpPessoa("sqContrato").Value,
                                      glfGrid.Dados.Fields("DtInicioPeriodo").AsString,
                                      glfGrid.Dados.Fields("DtFimPeriodo").AsString, "",
                                      True,
                                      dadosSelecaoFuncionario, True, Val(mskFaixaTempo.Text))

                        If supUtilizaQuery(9999) And glbExecutaProcessaFormatacao Then
                            If Not supCarregaCamposInformativos() Then
                                Exit Do
                            End If

                            CType(frmImpressaoFormatacaoDocumento.txtServico, VB6TextBox).Text = "INFORMADOS"
                            CType(frmImpressaoFormatacaoDocumento, VB6Form).Show(1, Nothing)
                            glbExecutaProcessaFormatacao = False
                        End If

                        CType(frmImpressaoFormatacaoDocumento.txtServico, VB6TextBox).Text = "FORMATAÇÃO"
                        CType(frmImpressaoFormatacaoDocumento, VB6Form).Show(1, Nothing)

                        ' The snapshots opened while formatting are closed and the array is shrunk
                        ' after every row, so the next row starts with none open.
                        For glbErro = 1 To UBoundGlbMatrizSnapShot
                            glbMatrizSnapShot(glbErro).Close()
                        Next
                        ReDimGlbMatrizSnapShot(0)
                    End If
                    glfGrid.Dados.MoveNext()
                Loop
                snpPessoa.Close()
                supFinalizaImpressaoFormatacao(True)
            End If

            Screen6.MousePointer = 0
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the employee and person record from the fields on screen, restores the global keys
    ''' from the copies saved at selection and prints only when that record exists.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            If Not supCreateRecordset("SELECT f.*, p.* FROM FUNCIONARIO f, PESSOA p " &
                                  " WHERE f.cdMatricula = " & Val(Replace(txtCdMatricula.Text, "-", "")) &
                                  " AND f.sqContrato = " & Val(mskSqContrato.Text) &
                                  " AND f.cdPessoa = p.cdPessoa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.dynaset, glbPlataforma,
                                  snpPessoa) Then
                Exit Sub
            End If

            glbCdMatricula = cdMatricula
            glbSqContrato = sqContrato

            If snpPessoa.EOF = False Then
                subImprimeFormatador()
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A click on column 2, the selection column, toggles CHECKED for that row, repaints the grid
    ''' and re-evaluates the print button. Clicks on other columns do nothing.
    ''' </summary>
    Public Sub trgHistFaixaTempo_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean)
        Try

            If col = 2 Then
                glfGrid.Dados.Index = Row

                glfGrid.Dados.Fields("CHECKED").Value = Not glfGrid.Dados.Fields("CHECKED").Value
                glfGrid.Atualiza()
                subAtivaBtImprime()
            End If

        Catch exc As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Supplies the ticked or unticked image for column 2 from the row's CHECKED value. It moves
    ''' the shared cursor to Row for every column it is called for, not only column 2.
    ''' </summary>
    Public Sub trgHistFaixaTempo_FetchPicture(Row As Integer, col As Short, ByRef wPicture As Image)
        Try

            glfGrid.Dados.Index = Row
            If col = 2 Then

                If glfGrid.Dados.Fields("CHECKED").Value = True Then
                    wPicture = picChecked.Picture
                Else
                    wPicture = picUnChecked.Picture
                End If
            End If
        Catch exc As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Re-checks the print button state after any key pressed in the grid.
    ''' </summary>
    Public Sub trgHistFaixaTempo_keyPress(ByRef KeyAscii As Short)
        Try
            subAtivaBtImprime()

        Catch exc As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears one stage per call, undoing the most recent lock first: grid and band, then employee,
    ''' then everything including the date, and finally only the date text.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Screen6.MousePointer = 11

            If mskFaixaTempo.Enabled = False Then

                ' Emptying the data container, the row count and the display together keeps the
                ' grid and glfGrid.Dados from drifting apart before the next band is loaded.
                glfGrid.Dados.DeleteAll()
                trgHistFaixaTempo.Rows = 0
                trgHistFaixaTempo.Clear()
                glfGrid.Atualiza()

                mskFaixaTempo.Clear()
                mskFaixaTempo.Enabled = True
                sbbButtonBar.Buttons("Imprime").Enabled = False

                supVoltaCampo(mskFaixaTempo)

            Else
                ' Reached only when the band is still editable. If the employee is locked, the
                ' employee fields and global keys are reset, but the date stays locked so the next
                ' call reaches the branch below.
                If txtNmFuncionario.Enabled = False Then

                    glbCdAtivo = 0
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    mskFaixaTempo.Clear()

                    mskSqContrato.Visible = True
                    txtNmFuncionario.Enabled = True
                    txtCdMatricula.Enabled = True
                    CmdBotaoConsultaEspecifica.Enabled = True
                    glbCdMatricula = ""
                    glbSqContrato = 0

                    supVoltaCampo(txtNmFuncionario)

                ElseIf mskDtReferencia.Enabled = False Then
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    mskFaixaTempo.Clear()
                    mskDtReferencia.Clear()
                    mskDtReferencia.Enabled = True
                    CmdBotaoConsultaEspecifica.Enabled = True

                    supVoltaCampo(mskDtReferencia)
                Else
                    mskDtReferencia.Clear()
                    supVoltaCampo(mskDtReferencia)
                End If
            End If
            Screen6.MousePointer = 0
        Catch exc As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the employee selection helper on the form's name, matricula and contract fields,
    ''' then applies the default form properties and builds an empty, read-only grid.
    ''' </summary>
    Public Sub Form_Load()
        'Inicialização do formulário
        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Form,
                                                              txtNmFuncionario,
                                                              txtCdMatricula,
                                                              mskSqContrato,
                                                              "Tempo Anterior",
                                                              False)
            Screen6.MousePointer = 11

            ajustaPropriedadesPadrao(Form)
            subInicializaGrid()
            trgHistFaixaTempo.Clear()
            trgHistFaixaTempo.Editable = False
            Screen6.MousePointer = 0

            glbCdAtivo = 0

        Catch exc As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region


#Region " Controladores de Eventos dos Objetos de Seleção "

    ''' <summary>
    ''' Stores the chosen employee in the globals and in the field copies that printing restores,
    ''' disables the lookup button and moves focus to the band field.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) _
      Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            glbCdMatricula = Val(SelecaoFuncionario.Matricula)
            glbSqContrato = Val(SelecaoFuncionario.Contrato)

            Screen6.MousePointer = 11

            CmdBotaoConsultaEspecifica.Enabled = False

            cdMatricula = glbCdMatricula
            sqContrato = glbSqContrato
            supVoltaCampo(mskFaixaTempo)

            Screen6.MousePointer = 0
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The form interface is handed to the base controller, and the public control fields below are
    ''' expected to be bound before Form_Load runs.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' These are the form controls this controller reads and drives, and the WithEvents fields let
    ''' their events reach the handlers above.
    ''' </summary>
    Public WithEvents mskFaixaTempo As SUControls.ISUMask
    Public WithEvents mskDtReferencia As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents trgHistFaixaTempo As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents picChecked As SUControls.ISUPictureBox
    Public WithEvents picUnChecked As SUControls.ISUPictureBox
End Class
