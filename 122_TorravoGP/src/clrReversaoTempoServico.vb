' Drives a form where a selected employee's service-time movements are listed and edited in a
' grid: reductions, additions, license-premium reversals and benefit extensions under the
' complementary law named in the messages. Choosing an employee, by name search or by the
' specific-query button, raises AposSelecaoCompleta. That handler calls CarregaDados, which fills
' glfGrid.Dados through clsHistoricoTSReversao and locks the grid when the contract has a
' termination date. Cell edits pass through the validation handlers, which look codes up in the
' database, check date ranges and mark rows as changed. Grava and Exclui send the whole grid to
' clsHistoricoTSReversao inside a transaction and then clear the form. Form_Load must run first,
' because it builds the glfGrid that every other handler uses.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports GP.Dominio
Imports GP.DAO


''' <summary>
''' Controller for the form handed to SUControlador in New. Every handler here reads or changes the
''' public WithEvents controls declared below.
''' </summary>
Public Class clrReversaoTempoServico
    Inherits SUControlador

    'Atributos Privados
    Private glfCdPessoa As Double
    ''' <summary>
    ''' Read by trgTempoServico_FetchAttributes, which appends a blank row only while this is False.
    ''' Form_Load and sbbButtonBar_Limpa reset it to False.
    ''' </summary>
    Private ordenandoLinha As Boolean
    ''' <summary>
    ''' True when the contract's Funcionario row has a dtRescisao, as computed by
    ''' funIdFuncionarioDemitido. CarregaDados uses it to lock the grid, Grava recomputes it just
    ''' before saving, and ClickOnPoint passes it to frmCodigosFaixaTempo.
    ''' </summary>
    Private glfidfuncionarioDemitido As Boolean
    ''' <summary>
    ''' Copy of glbCdMatricula taken in CarregaDados. The termination check, the admission check on
    ''' DT_DE and the key stamping in Exclui use it.
    ''' </summary>
    Private glfCdMatricula As Integer
    ''' <summary>
    ''' Copy of glbSqContrato taken together with the registration. Exclui and Grava read the
    ''' contract number from mskSqContrato.Text instead.
    ''' </summary>
    Private glfsqContrato As Short


    ''' <summary>
    ''' Holds the column layout and row data behind trgTempoServico and is created once in
    ''' subInicializaGrid. Its Dados cursor is shared by all handlers: each one sets Dados.Index or
    ''' moves the cursor before reading fields, so a field read depends on the last positioning.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Created in Form_Load over the name, registration and contract fields. Its
    ''' AposSelecaoCompleta event starts the data load, and CmdBotaoConsultaEspecifica_Click calls
    ''' CarregarFuncionario on it directly.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    ''' <summary>
    ''' Cache filled by ParametrizarLei17320Validos and not fetched again once it holds entries. The
    ''' DT_DE and DT_ATE checks for movement type 4 read element 0 from it.
    ''' </summary>
    Private parametrizacoes As List(Of ParametrizaoSuspensaoAts) = New List(Of ParametrizaoSuspensaoAts)

    'Controles
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgTempoServico As SUControls.ISUGrid
    ''' <summary>
    ''' In this class it serves as a formatting helper for funFormataCPFCNPJCEI: its mask is
    ''' switched by inscription type and its FormattedText is read back.
    ''' </summary>
    Public WithEvents msknrInscricao As SUControls.ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    ''' <summary>
    ''' Contract number as selected. Grava, Exclui and the absence check in
    ''' trgTempoServico_CellValidate read its Text directly.
    ''' </summary>
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents imlIcons As SUControls.SUImageList
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents lbldtAdmissao As SUControls.ISULabel

    ''' <summary>
    ''' Reloads the grid for the employee currently held in glbCdMatricula and glbSqContrato, so
    ''' those globals must be set before it is called. Rows come from
    ''' clsHistoricoTSReversao.Consulta and each is enriched with derived display and sort values.
    ''' The editability switches are then applied and the grid is rebuilt.
    ''' </summary>
    Public Sub CarregaDados()

        Dim objHistoricoTSReversao As New clsHistoricoTSReversao
        ' The globals are copied first because the termination check below and the later
        ' validations use these field copies.
        glfCdMatricula = glbCdMatricula
        glfsqContrato = glbSqContrato
        glfidfuncionarioDemitido = funIdFuncionarioDemitido(glfCdMatricula, glfsqContrato)
        ' Clears the rows of any previous employee before Consulta writes into the same Dados.
        glfGrid.Dados.DeleteAll()

        ' When Consulta returns False, no row is post-processed, but the editability switches and
        ' the rebuild below still run.
        If objHistoricoTSReversao.Consulta(glfCdMatricula, glfsqContrato, glfGrid.Dados) Then

            While Not glfGrid.Dados.EOF
                ' The stored number is replaced by its masked display form. For example, type 2
                ' lays eleven digits out as 000.000.000-00.
                glfGrid.Dados.Fields("NR_INSCRICAO").AsString = funFormataCPFCNPJCEI(glfGrid.Dados.Fields("TP_INSCRICAO").AsInteger _
                                                                                            , glfGrid.Dados.Fields("NR_INSCRICAO").AsString)
                ' Day count is inclusive. A range that starts and ends on the same day gives
                ' DateDiff 0, plus 1, so 1 day; an end three days after the start gives 4.
                glfGrid.Dados.Fields("NR_DIAS").AsInteger = DateDiff6("d", glfGrid.Dados.Fields("DT_DE").AsString _
                                                                        , glfGrid.Dados.Fields("DT_ATE").AsString, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                ' SALVO marks rows that came from the database. FetchAttributes and RowChange lock
                ' saved rows of type smTSAlteradoPelaEmpresa.
                glfGrid.Dados.Fields("SALVO").Value = True
                ' DT_EXTENSO holds DT_DE as an integer in YYYYMMDD form. Integer order then
                ' matches date order, which the header sort by start date relies on.
                glfGrid.Dados.Fields("DT_EXTENSO").AsInteger = Format6(glfGrid.Dados.Fields("DT_DE").AsString, "YYYYMMDD", 0, 0)
                glfGrid.Dados.MoveNext()
            End While
        End If
        ' FetchAttributes later compares Row with this Count when it decides whether to append a
        ' blank row.
        glfGrid.Dados.Index = glfGrid.Dados.Count

        ' A contract with a termination date opens read-only, with no edits, inserts or deletes.
        ' Grava and Exclui are enabled only on the editable path; the read-only path leaves the
        ' buttons as they were.
        If Not glfidfuncionarioDemitido Then
            glfGrid.Editavel = True
            glfGrid.PermiteExcluirRegistros = True
            glfGrid.PermiteInserirRegistros = True
            Me.sbbButtonBar.Buttons("Grava").Enabled = True
            Me.sbbButtonBar.Buttons("Exclui").Enabled = True
            Me.trgTempoServico.Editable = True
        Else
            glfGrid.Editavel = False
            glfGrid.PermiteExcluirRegistros = False
            glfGrid.PermiteInserirRegistros = False
            Me.trgTempoServico.Editable = False
        End If
        ' MontaGrid and then Atualiza redraw the grid with the new rows and permissions, the same
        ' order used in subInicializaGrid.
        glfGrid.MontaGrid()
        glfGrid.Atualiza()

    End Sub

    ''' <summary>
    ''' Returns True when the Funcionario row for this registration and contract has a non-null
    ''' dtRescisao. The recordset is read only when supCreateRecordset returns False; a True return
    ''' leaves the result False.
    ''' </summary>
    Private Function funIdFuncionarioDemitido(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short) As Boolean

        Dim wIdFuncionarioDemitido As Boolean = False
        Dim objsnpTemp As DAORecordset
        Dim wsql As String

        ' Both keys are numeric and concatenated into the SQL text. TOP 1 keeps a single row even
        ' if several match.
        wsql = "SELECT TOP 1 dtRescisao FROM Funcionario " _
            & "WHERE cdMatricula=" & CStr(parcdMatricula) _
            & " AND sqContrato = " & CStr(parsqContrato)

        If Not supCreateRecordset(wsql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, objsnpTemp) Then
            wIdFuncionarioDemitido = Not IsNull(objsnpTemp("dtRescisao").Value)
            objsnpTemp.Close()
        End If

        Return wIdFuncionarioDemitido

    End Function
    ''' <summary>
    ''' Formats an inscription number through the msknrInscricao mask control. Type 1 uses the CNPJ
    ''' mask, 2 the CPF mask and 3 fourteen plain digits, matching the TP_INSCRICAO combo items; any
    ''' other type keeps whichever mask was set last. The value goes through LimpaDados with mode 2
    ''' and then Val, so a number, not the raw text, is assigned to the control.
    ''' </summary>
    Private Function funFormataCPFCNPJCEI(parTipo As String, parValor As String) As String

        Select Case parTipo
            Case 1
                Me.msknrInscricao.Mask = "00.000.000/0000-00"
            Case 2
                Me.msknrInscricao.Mask = "000.000.000-00"
            Case 3
                Me.msknrInscricao.Mask = "00000000000000"
        End Select
        Me.msknrInscricao.Text = Val(LimpaDados(parValor, 2))

        Return Me.msknrInscricao.FormattedText

    End Function

    ''' <summary>
    ''' Handles the lookup button of the code columns with ExibirBotaoConsulta. Each case opens a
    ''' lookup list. A non-empty glbItemSelect is then written into the active row as an integer,
    ''' the cell is filled and TAB is sent. glbItemSelect is reset to Null6 so that the next lookup
    ''' does not see an old choice.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton

        Try

            Select Case ColumnName

                Case "CD_VINCULO_EMPREGATICIO"
                    ' The employment-bond lookup goes through ConsultaTabela. The other two
                    ' columns configure the generic supConsultaTabela through globals.
                    ConsultaTabela("Vinculo Empregaticio", "")
                    If glbItemSelect <> "" Then
                        glfGrid.Dados.Fields(ColumnName).AsInteger = glbItemSelect
                        glfGrid.Atualiza()
                        glfGrid.PreencheCelulaAtiva(glbItemSelect)
                        SendKeys("{TAB}", False)
                        glbItemSelect = Null6
                    End If
                    ' Ends the handler once a column has matched. Columns without a case fall
                    ' through and do nothing.
                    Exit Sub

                Case "CD_AGENTE_NOCIVO"

                    ' supConsultaTabela takes all its settings from these globals, so each must be
                    ' set before the call. glbCampo and glbNomeColunas list one entry per column,
                    ' separated by spaces, and glbTamanhoColunas gives the matching widths.
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Agente Nocivo"
                    glbNomeTabela = "AgenteNocivo"
                    glbCampo = "cdAgenteNocivo @dsAgenteNocivo"
                    glbNomeColunas = "[Código] [Descrição]"      'para cada coluna [nome para o cabecalho]
                    glbTamanhoColunas = "10 50"                 'tamanhos  de cada coluna
                    glbRetorno = "cdAgenteNocivo"
                    glbSQL = "SELECT * from AgenteNocivo ORDER BY dsAgenteNocivo" 'declaracao SQL
                    supConsultaTabela("", Nothing)

                    If glbItemSelect <> "" Then
                        glfGrid.Dados.Fields(ColumnName).AsInteger = glbItemSelect
                        glfGrid.Atualiza()
                        glfGrid.PreencheCelulaAtiva(glbItemSelect)
                        SendKeys("{TAB}", False)
                        glbItemSelect = Null6
                    End If
                    Exit Sub

                Case "CD_TIPO_EMPRESA"

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Tipo de Empresa"
                    glbNomeTabela = "TipoEmpresa"
                    glbCampo = "cdTipoEmpresa @dsTipoEmpresa"
                    glbNomeColunas = "[Código] [Descrição]"      'para cada coluna [nome para o cabecalho]
                    glbTamanhoColunas = "10 50"                 'tamanhos  de cada coluna
                    glbRetorno = "cdTipoEmpresa"
                    glbSQL = "SELECT * from TipoEmpresa ORDER BY dsTipoEmpresa" 'declaracao SQL
                    supConsultaTabela("", Nothing)
                    If glbItemSelect <> "" Then
                        glfGrid.Dados.Fields(ColumnName).AsInteger = glbItemSelect
                        glfGrid.Atualiza()
                        glfGrid.PreencheCelulaAtiva(glbItemSelect)
                        SendKeys("{TAB}", False)
                        glbItemSelect = Null6
                    End If
                    Exit Sub
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' After a cell is accepted, an NR_INSCRICAO edit is passed through the mask again from the
    ''' stored field, so the row shows the formatted number. Only that row is redrawn.
    ''' </summary>
    Public Sub glfGrid_DepoisValidateCell(Row As Integer, col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.DepoisValidateCell
        Try
            Select Case ColumnName

                Case "NR_INSCRICAO"
                    glfGrid.Dados.Fields(ColumnName).AsString = funFormataCPFCNPJCEI(glfGrid.Dados.Fields("TP_INSCRICAO").AsInteger _
                                                                                            , glfGrid.Dados.Fields(ColumnName).AsString)
                    glfGrid.AtualizaLinha(Row)

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Main per-cell validation. It first moves Dados to Row, so every field read or written
    ''' belongs to the edited row. Setting Cancel = True rejects the value, and each rejecting
    ''' branch shows a message first. Paths that reach the end of the Select mark the row as changed
    ''' and refresh the grid.
    ''' </summary>
    Public Sub glfGrid_CellValidate(Row As Integer, col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Dim strMsg As String = ""
        Try
            glfGrid.Dados.Index = Row

            Select Case ColumnName

                Case "CD_TIPO_MOVIMENTO"

                    ' A blank choice (code 0) is refused, except while focus is on the button bar.
                    ' Code 1 cannot be chosen by hand. Code 4 needs the law parameters loaded and
                    ' complete.
                    If Value = "0" And Form.ActiveControl6 IsNot sbbButtonBar Then
                        ' deu erro puro
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    ElseIf Value = "1" Then
                        supSMsgBox("Este tipo de movimento não pode ser informado pelo usuário.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    ElseIf Value = 4 Then
                        ' A failed parameter load cancels the edit. A successful one fills
                        ' parametrizacoes, which the DT_DE and DT_ATE checks for type 4 then read.
                        Cancel = Not ParametrizarLei17320Validos()
                        Exit Sub
                    End If

                Case "DT_DE"
                    ' An empty date skips every check but still reaches the DS_SITUACAO update
                    ' after the Select.
                    If Value = "" Then
                        Exit Select
                    End If

                    ' If the new start is later than the current end, the end is cleared instead
                    ' of the start being refused, and it has to be entered again.
                    If glfGrid.Dados.Fields("DT_ATE").AsString <> "" Then
                        If Format6(Value, "YYYYMMDD", 0, 0) > Format6(glfGrid.Dados.Fields("DT_ATE").AsString, "YYYYMMDD", 0, 0) Then
                            glfGrid.Dados.Fields("DT_ATE").AsString = ""
                        End If
                    End If

                    ' The comparison uses yyyymm integers. A date in January 1753 gives 175301,
                    ' which is below 175302 and refused; any date from February 1753 on passes.
                    If Format6(Value, "yyyymm", 0, 0) < 175302 Then
                        supSMsgBox("Data De não pode ser menor que 01/02/1753 (" & Format6(Value, "DD/MM/YYYY", 0, 0) & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Movement types 1 and 4 skip the admission check. For other types,
                    ' ValidaMovtoComAdmissao runs, and on failure the text it leaves in strMsg is
                    ' shown.
                    If (glfGrid.Dados.Fields("CD_TIPO_MOVIMENTO").AsInteger <> 1 And glfGrid.Dados.Fields("CD_TIPO_MOVIMENTO").AsInteger <> 4) AndAlso Not New clsHistoricoTSReversao().ValidaMovtoComAdmissao(glfCdMatricula, glfsqContrato, Value, strMsg) Then
                        supSMsgBox(strMsg, vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfGrid.Dados.Fields("DT_DE").AsString = Value
                    ' DT_EXTENSO is recomputed along with DT_DE, so sorting by start date follows
                    ' the edit.
                    glfGrid.Dados.Fields("DT_EXTENSO").AsInteger = Format6(glfGrid.Dados.Fields("DT_DE").AsString, "YYYYMMDD", 0, 0)

                    If glfGrid.Dados.Fields("CD_TIPO_MOVIMENTO").AsInteger = 4 Then
                        ' DateDiff from DT_DE to DataInicio is positive when DT_DE is earlier. A
                        ' start one day before DataInicio gives 1 and is refused; a start on
                        ' DataInicio gives 0 and passes.
                        If DateDiff6("d", glfGrid.Dados.Fields("DT_DE").AsString, parametrizacoes(0).DataInicio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            supSMsgBox($"A data DE informada não pode ser menor que a data da parametrização da lei complementar 173/20 ({parametrizacoes(0).DataInicio}) ", vbExclamation)
                            Cancel = True
                        End If

                    End If

                Case "DT_ATE"

                    If Value = "" Then
                        Exit Select
                    End If

                    ' The dates are compared as YYYYMMDD integers, so an end before the start is
                    ' refused and an end equal to the start is accepted.
                    If Format6(Value, "YYYYMMDD", 0, 0) < Format6(glfGrid.Dados.Fields("DT_DE").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data Até não pode ser menor que a Data De.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If Format6(Value, "yyyymm", 0, 0) < 175302 Then
                        supSMsgBox("Data Até não pode ser menor que 01/02/1753 (" & Format6(Value, "DD/MM/YYYY", 0, 0) & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfGrid.Dados.Fields("DT_ATE").AsString = Value
                    ' The count is inclusive, as in CarregaDados: an end two days after DT_DE
                    ' gives 2 + 1 = 3 days.
                    glfGrid.Dados.Fields("NR_DIAS").AsInteger = DateDiff6("d", glfGrid.Dados.Fields("DT_DE").AsString, Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1


                    If glfGrid.Dados.Fields("CD_TIPO_MOVIMENTO").AsInteger = 4 Then
                        ' The result is negative when DT_ATE is after DataFim. One day later gives
                        ' -1 and is refused; ending on DataFim gives 0 and passes.
                        If DateDiff6("d", glfGrid.Dados.Fields("DT_ATE").AsString, parametrizacoes(0).DataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                            supSMsgBox($"A data ATE informada não pode ser maior que a data da parametrização da lei complementar 173/20 ({parametrizacoes(0).DataFim}) ", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                Case "CD_VINCULO_EMPREGATICIO"

                    ' An empty code is refused here even though the column is not marked
                    ' Obrigatorio.
                    If Value = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' When supCreateRecordset returns True, the handler exits without setting
                    ' Cancel. Otherwise the lookup row is read from the global glbSnapShot, which
                    ' is closed after use.
                    If supCreateRecordset("Select cdVinculoEmpregaticio,dsVinculoEmpregaticio from VinculoEmpregaticio" _
                                    & " where cdVinculoEmpregaticio =" & CStr(Val(Value)) _
                                    , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        Exit Sub
                    End If

                    If glbSnapShot.EOF Then
                        supSMsgBox("Vínculo Empregatício não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The description column is filled from the lookup row; this is how the DS_
                    ' text beside each code is kept in step.
                    glfGrid.Dados.Fields("CD_VINCULO_EMPREGATICIO").AsInteger = Value
                    glfGrid.Dados.Fields("DS_VINCULO_EMPREGATICIO").AsString = glbSnapShot("DsVinculoEmpregaticio").Value
                    glbSnapShot.Close()

                Case "CD_AGENTE_NOCIVO"

                    If Value = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Same lookup pattern as the employment bond: Val turns the typed text into a
                    ' number before it goes into the SQL.
                    If supCreateRecordset("Select cdAgenteNocivo,dsAgenteNocivo from AgenteNocivo " _
                                & " where cdAgenteNocivo =" & CStr(Val(Value)) _
                                , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        Exit Sub
                    End If

                    If glbSnapShot.EOF Then
                        supSMsgBox("Agente Novivo não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfGrid.Dados.Fields("CD_AGENTE_NOCIVO").AsInteger = Value
                    glfGrid.Dados.Fields("DS_AGENTE_NOCIVO").AsString = glbSnapShot("dsAgenteNocivo").Value
                    glbSnapShot.Close()


                Case "CD_TIPO_EMPRESA"

                    ' This column has no empty-value check before the lookup, unlike the two
                    ' above.
                    If supCreateRecordset("Select cdTipoEmpresa,dsTipoEmpresa from TipoEmpresa" _
                                     & " where cdTipoEmpresa =" & If(Value = "", "", CStr(Val(Value))) _
                                     , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF Then
                        supSMsgBox("Tipo de Empresa não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGrid.Dados.Fields("CD_TIPO_EMPRESA").AsInteger = Value
                    glfGrid.Dados.Fields("DS_TIPO_EMPRESA").AsString = glbSnapShot("DsTipoEmpresa").Value
                    glbSnapShot.Close()

                Case "NR_INSCRICAO"
                    ' Formats from Value, the text just typed. DepoisValidateCell formats again
                    ' from the stored field once the cell is accepted.
                    glfGrid.Dados.Fields(ColumnName).AsString = funFormataCPFCNPJCEI(glfGrid.Dados.Fields("TP_INSCRICAO").AsInteger _
                                                                                               , Value)

            End Select

            ' DS_SITUACAO marks the row as changed: blank or 'S' becomes 'U', and other values are
            ' kept. funValidaExclusao blocks deletion on 'S', so an edited row stops blocking it.
            If glfGrid.Dados.Fields("DS_SITUACAO").AsString = "" Or glfGrid.Dados.Fields("DS_SITUACAO").AsString = "S" Then
                glfGrid.Dados.Fields("DS_SITUACAO").AsString = "U"
            End If

            glfGrid.Atualiza()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lists only people who already have rows in HISTORICO_TEMPO_SERVICO_REVERSAO and passes the
    ''' chosen person, registration and contract to SelecaoFuncionario.CarregarFuncionario.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Pessoas com Tempo Serviço Adicional ou Reversão"
            glbNomeTabela = "HISTORICO_TEMPO_SERVICO_REVERSAO"
            glbCampo = "nmFuncionario DtNascimento NrIdentidade NrCpf"
            glbNomeColunas = "[Nome] [Dt Nascimento] [Identidade] [CPF]"
            glbTamanhoColunas = "30 13 15 15"
            glbRetorno = "nmPessoa cdpessoa cd_Matricula sq_Contrato"
            glbSQL = "Select Distinct Pessoa.CdPessoa, nmPessoa, nmFuncionario, DtNascimento, NrIdentidade, NrCpf, cd_Matricula, sq_Contrato "
            glbSQL = glbSQL & "from Pessoa,  HISTORICO_TEMPO_SERVICO_REVERSAO "
            glbSQL = glbSQL & " where Pessoa.cdPessoa = HISTORICO_TEMPO_SERVICO_REVERSAO.cd_Pessoa"
            glbSQL = glbSQL & "   order by nmFuncionario"
            supConsultaTabela("", Nothing)

            ' The three supRetiraRetorno calls follow the order of the first three names in
            ' glbRetorno, and the contract number is read from glbItemSelect last. The two lists
            ' must keep the same order, or values land in the wrong globals.
            If glbItemSelect <> "" Then
                glbnmFuncionario = supRetiraRetorno()
                glbCdPessoa = supRetiraRetorno()
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = glbItemSelect
                SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the rows from the first one and returns False as soon as a row has IN_SITUACAO -1 or
    ''' DS_SITUACAO 'S'. According to the Exclui message, such a row means the period was used in a
    ''' service-time count. An empty grid returns True. The cursor is left on the blocking row or at
    ''' EOF.
    ''' </summary>
    Private Function funValidaExclusao() As Boolean
        Dim wRetorno As Boolean = True

        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF
            If glfGrid.Dados.Fields("IN_SITUACAO").AsInteger = -1 Or glfGrid.Dados.Fields("DS_SITUACAO").AsString = "S" Then
                wRetorno = False
                Exit While
            End If
            glfGrid.Dados.MoveNext()
        End While

        Return wRetorno

    End Function

    ''' <summary>
    ''' Deletes the loaded contract's records through clsHistoricoTSReversao.Exclui. It checks
    ''' permission, refuses when any row is in use, then works between supBeginTrans and
    ''' supCommitTrans and clears the form. Errors jump to trata_erro, where supVerificaErro
    ''' decides: 1 retries the failing statement with Resume, 2 clears the form, and any other value
    ''' only restores the pointer.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim objHistoricoTSReversao As New clsHistoricoTSReversao

        On Error GoTo trata_erro

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not funValidaExclusao() Then
            supSMsgBox("O período de Tempo foi Utilizado para a contagem de Tempo de Serviço", vbExclamation)
            Exit Sub
        End If

        supBeginTrans()
        glfGrid.Dados.MoveFirst()
        ' Only the first row receives the person, registration and contract values before the
        ' whole Dados is handed to Exclui.
        glfGrid.Dados.Fields("CD_PESSOA").AsInteger = glfCdPessoa
        glfGrid.Dados.Fields("CD_MATRICULA").AsInteger = glfCdMatricula
        glfGrid.Dados.Fields("SQ_CONTRATO").AsInteger = Me.mskSqContrato.Text
        If Not objHistoricoTSReversao.Exclui(glfGrid.Dados) Then
            supRollback()
        End If
        supCommitTrans()
        supLimpaForm(Me.Form)
        Exit Sub
trata_erro:

        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2

                supLimpaForm(Me.Form)

            Case Else

                Screen6.MousePointer = MousePointerConstants.vbDefault

        End Select

    End Sub
    ''' <summary>
    ''' Saves all grid rows. The termination check is repeated against the database right before
    ''' saving, so a contract that ended after loading is refused and the form is cleared. The key
    ''' comes from glbCdPessoa, glbCdMatricula and the contract field. The same transaction and
    ''' trata_erro handling as in Exclui apply.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim objHistoricoTSReversao As New clsHistoricoTSReversao

        On Error GoTo trata_erro
        'RB 34303 - desconsiderar data do funcionário na grid

        glfidfuncionarioDemitido = funIdFuncionarioDemitido(glfCdMatricula, glfsqContrato)

        If glfidfuncionarioDemitido Then
            supSMsgBox("Funcionário demitido.", vbExclamation)
            supLimpaForm(Me.Form)
            Exit Sub
        End If


        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()
        ' The cursor is placed on the first row before Grava receives Dados.
        glfGrid.Dados.MoveFirst()
        If Not objHistoricoTSReversao.Grava(glbCdPessoa, glbCdMatricula, Me.mskSqContrato.Text, glfGrid.Dados) Then
            supRollback()
        End If
        supCommitTrans()
        supLimpaForm(Me.Form)
        Exit Sub
trata_erro:

        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2

                supLimpaForm(Me.Form)

            Case Else

                Screen6.MousePointer = MousePointerConstants.vbDefault

        End Select

    End Sub

    ''' <summary>
    ''' Loads the law parameters through TempoServicoDAO. It returns True at once when
    ''' parametrizacoes already has entries. Otherwise it fetches them and returns False, with a
    ''' message, when there are none or when the first has an unset DataInicio or DataFim. Only
    ''' element 0 is checked or read anywhere in this class.
    ''' </summary>
    Private Function ParametrizarLei17320Validos() As Boolean

        ' Se já buscou, não precisa mais fazer a busca
        If (parametrizacoes.Count > 0) Then Return True

        Dim tempoServicoDAO As New TempoServicoDAO(glbDatabaseEmpresaODBC)

        parametrizacoes = tempoServicoDAO.ObterParametrizacoes()

        ' OrElse stops at Count = 0, so element 0 is read only when it exists.
        If parametrizacoes.Count = 0 OrElse parametrizacoes(0).DataInicio = Nothing OrElse parametrizacoes(0).DataFim = Nothing Then
            supSMsgBox("Não existem parametrizações cadastradas para e lei complementar 173/20. ", vbExclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Defines every column of glfGrid in display order and binds the grid to trgTempoServico.
    ''' ClickOnPoint, FetchPicture and trgTempoServico_CellValidate refer to columns by number (6,
    ''' 7, 8, 20), so adding or removing columns can change which column those numbers reach. The
    ''' hidden columns carry keys and row state (IN_SITUACAO, SALVO, PKID, DT_EXTENSO) that the
    ''' handlers read.
    ''' </summary>
    Private Sub subInicializaGrid()

        Dim objgridcolCDTIPOMOVIMENTO As clsGridColumn
        Dim objgridcoldtDE As clsGridColumn
        Dim objgridcoldtATE As clsGridColumn
        Dim objgridcolNRDIAS As clsGridColumn
        Dim objgridcolCDVINCULOEMPREGATICIO As clsGridColumn
        Dim objgridcolDSVINCULOEMPREGATICIO As clsGridColumn
        Dim objgridcolCDAGENTENOCIVO As clsGridColumn
        Dim objgridcolDSAGENTENOCIVO As clsGridColumn
        Dim objgridcolNMEMPRESA As clsGridColumn
        Dim objgridcolNMCARGO As clsGridColumn
        Dim objgridcolCDTIPOEMPRESA As clsGridColumn
        Dim objgridcolDSTIPOEMPRESA As clsGridColumn
        Dim objgridcolTPINSCRICAO As clsGridColumn
        Dim objgridcolNRINSCRICAO As clsGridColumn
        Dim objgridcolBTFAIXATEMPO As clsGridColumn
        Dim objgridcolDSSITUACAO As clsGridColumn
        Dim objgridcolPKID As clsGridColumn
        Dim objgridcolDTEXTENSO As clsGridColumn

        trgTempoServico.Clear()

        glfGrid = New clsGridData
        glfGrid.Grid = Me.trgTempoServico
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        ' Empty rows are kept when the grid is left; subRemovelinhasVazias deletes them before a
        ' sort.
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        ' CObj makes this a late-bound call, so ExitMode is resolved at run time on the actual
        ' grid object. It is set only in the desktop environment.
        If supAmbienteDesktop() Then
            CObj(Me.trgTempoServico).ExitMode = SUGridSelectionExitMode.sugridExitCell
        End If

        'PK - Sem alteração
        glfGrid.AdicionaColuna("CD_PESSOA", enuGridColumnType.NumericColumn, "")
        With glfGrid.ColunaPorNome("CD_PESSOA")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
            .Largura = 7
        End With

        'PK - Sem alteração
        glfGrid.AdicionaColuna("CD_MATRICULA", enuGridColumnType.NumericColumn, "")
        With glfGrid.ColunaPorNome("CD_MATRICULA")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
            .Largura = 7
        End With

        'PK - Sem alteração
        glfGrid.AdicionaColuna("SQ_CONTRATO", enuGridColumnType.NumericColumn, "")
        With glfGrid.ColunaPorNome("SQ_CONTRATO")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
            .Largura = 2
        End With

        'PK - Salva
        glfGrid.AdicionaColuna("IN_SITUACAO", enuGridColumnType.NumericColumn, "")
        With glfGrid.ColunaPorNome("IN_SITUACAO")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With

        glfGrid.AdicionaColuna("SALVO", enuGridColumnType.LogicalColumn, "")
        ' The variable named for the movement column is reused for SALVO and reassigned right
        ' after.
        objgridcolCDTIPOMOVIMENTO = glfGrid.ColunaPorNome("SALVO")
        With objgridcolCDTIPOMOVIMENTO
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With

        'PK - Sem alteração
        glfGrid.AdicionaColuna("CD_TIPO_MOVIMENTO", enuGridColumnType.ComboColumn, "Tipo de Movimento")
        objgridcolCDTIPOMOVIMENTO = glfGrid.ColunaPorNome("CD_TIPO_MOVIMENTO")
        With objgridcolCDTIPOMOVIMENTO
            .Editavel = True
            .Obrigatorio = True
            .Largura = 35
            .Tamanho = 35
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentLeft
            ' Item "0" with empty text is the blank choice that glfGrid_CellValidate refuses when
            ' focus is off the button bar.
            .AdicionaItemCombo("0", "")
            .AdicionaItemCombo(enuTempoServicoTipoMovimento.smTSReducaoTransfEmpOrgao.ToString, "Redução por transf. para Empresa/Órgão")
            .AdicionaItemCombo(enuTempoServicoTipoMovimento.smTSAdicionalTransfEmpOrgao.ToString, "Adicional de transf. de Empresa/Órgão")
            .AdicionaItemCombo(enuTempoServicoTipoMovimento.smLicencaPremioDescontada.ToString, "Reversão de Licença Prêmio")
            .AdicionaItemCombo(enuTempoServicoTipoMovimento.smProrrogacaoLei17320.ToString, "Prorrogação de Benefício (Lei 173/20)")

        End With

        'PK - Sem alteração
        glfGrid.AdicionaColuna("DT_DE", enuGridColumnType.DateColumn, "De")
        objgridcoldtDE = glfGrid.ColunaPorNome("DT_DE")
        With objgridcoldtDE
            .Editavel = True
            .Obrigatorio = True
            .Tamanho = 10
            .Largura = 10
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentCenter
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentCenter
        End With

        'PK - Sem alteração
        glfGrid.AdicionaColuna("DT_ATE", enuGridColumnType.DateColumn, "Até")
        objgridcoldtATE = glfGrid.ColunaPorNome("DT_ATE")
        With objgridcoldtATE
            .Editavel = True
            .Obrigatorio = True
            .Tamanho = 10
            .Largura = 10
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentCenter
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentCenter
        End With

        'PK - Sem alteração
        glfGrid.AdicionaColuna("NR_DIAS", enuGridColumnType.NumericColumn, "Núm. de Dias")
        objgridcolNRDIAS = glfGrid.ColunaPorNome("NR_DIAS")
        With objgridcolNRDIAS
            .Editavel = False
            .Obrigatorio = False
            .Largura = 6
            .Tamanho = 11
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentRight
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentRight
        End With

        'PK - Sem alteração
        glfGrid.AdicionaColuna("CD_VINCULO_EMPREGATICIO", enuGridColumnType.NumericColumn, "Vínculo")
        objgridcolCDVINCULOEMPREGATICIO = glfGrid.ColunaPorNome("CD_VINCULO_EMPREGATICIO")
        With objgridcolCDVINCULOEMPREGATICIO
            .Editavel = True
            .Obrigatorio = False
            .Largura = 2
            .Tamanho = 10
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentRight
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentRight
            .SaiZerado = False
            .ExibirBotaoConsulta = True
        End With

        'VT - outra tabela e bd diferente(Banco de Dados de Codigos)
        glfGrid.AdicionaColuna("DS_VINCULO_EMPREGATICIO", enuGridColumnType.TextColumn, "Descrição")
        objgridcolDSVINCULOEMPREGATICIO = glfGrid.ColunaPorNome("DS_VINCULO_EMPREGATICIO")
        With objgridcolDSVINCULOEMPREGATICIO
            .Editavel = False
            .Obrigatorio = False
            .Largura = 50
            .Tamanho = 50
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentLeft
        End With

        'PK - Sem alteração
        glfGrid.AdicionaColuna("CD_AGENTE_NOCIVO", enuGridColumnType.NumericColumn, "Agente Nocivo")
        objgridcolCDAGENTENOCIVO = glfGrid.ColunaPorNome("CD_AGENTE_NOCIVO")
        With objgridcolCDAGENTENOCIVO
            .Editavel = True
            .Obrigatorio = False
            .Largura = 3
            .Tamanho = 13
            .SaiZerado = False
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentRight
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentRight
            .ExibirBotaoConsulta = True
        End With

        'VT - outra tabela e bd diferente(Banco de Dados de Codigos)
        glfGrid.AdicionaColuna("DS_AGENTE_NOCIVO", enuGridColumnType.TextColumn, "Descrição")
        objgridcolDSAGENTENOCIVO = glfGrid.ColunaPorNome("DS_AGENTE_NOCIVO")
        With objgridcolDSAGENTENOCIVO
            .Editavel = False
            .Obrigatorio = False
            .Largura = 50
            .Tamanho = 50
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentLeft
        End With

        'VT - Campo Virtual
        glfGrid.AdicionaColuna("NM_EMPRESA", enuGridColumnType.TextColumn, "Empresa")
        objgridcolNMEMPRESA = glfGrid.ColunaPorNome("NM_EMPRESA")
        With objgridcolNMEMPRESA
            .Editavel = True
            .Obrigatorio = False
            .Largura = 30
            .Tamanho = 30
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentLeft

        End With

        'VT - Campo Virtual
        glfGrid.AdicionaColuna("NM_CARGO", enuGridColumnType.TextColumn, "Cargo")
        objgridcolNMCARGO = glfGrid.ColunaPorNome("NM_CARGO")
        With objgridcolNMCARGO
            .Editavel = True
            .Obrigatorio = False
            .Largura = 30
            .Tamanho = 30
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentLeft

        End With

        'PK - Sem alteração
        glfGrid.AdicionaColuna("CD_TIPO_EMPRESA", enuGridColumnType.NumericColumn, "Tipo de Empresa")
        objgridcolCDTIPOEMPRESA = glfGrid.ColunaPorNome("CD_TIPO_EMPRESA")
        With objgridcolCDTIPOEMPRESA
            .Editavel = True
            .Obrigatorio = False
            .Largura = 3
            .Tamanho = 14
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentRight
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentRight
            .ExibirBotaoConsulta = True
        End With

        'VT - Campo Virtual
        glfGrid.AdicionaColuna("DS_TIPO_EMPRESA", enuGridColumnType.TextColumn, "Descrição")
        objgridcolDSTIPOEMPRESA = glfGrid.ColunaPorNome("DS_TIPO_EMPRESA")
        With objgridcolDSTIPOEMPRESA
            .Editavel = False
            .Obrigatorio = False
            .Largura = 50
            .Tamanho = 50
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentLeft
        End With

        'PK - Sem alteração
        glfGrid.AdicionaColuna("TP_INSCRICAO", enuGridColumnType.ComboColumn, "Tipo de Inscrição")
        objgridcolTPINSCRICAO = glfGrid.ColunaPorNome("TP_INSCRICAO")
        With objgridcolTPINSCRICAO
            .Editavel = True
            .Obrigatorio = True
            .Largura = 5
            .Tamanho = 15
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentLeft
            ' Codes 1 to 3 are the same types for which funFormataCPFCNPJCEI picks masks.
            .AdicionaItemCombo("", "")
            .AdicionaItemCombo("1", "CNPJ")
            .AdicionaItemCombo("2", "CPF")
            .AdicionaItemCombo("3", "CEI")
        End With

        'PK - Sem alteração
        glfGrid.AdicionaColuna("NR_INSCRICAO", enuGridColumnType.TextColumn, "Inscrição")
        objgridcolNRINSCRICAO = glfGrid.ColunaPorNome("NR_INSCRICAO")
        With objgridcolNRINSCRICAO
            .Editavel = True
            .Obrigatorio = False
            .Largura = 18
            .Tamanho = 25
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentRight
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentRight
            .ExibirBotaoConsulta = False
        End With

        'VT - Campo Virtual
        glfGrid.AdicionaColuna("BT_FAIXATEMPO", enuGridColumnType.ButtonColumn, "Faixas de Tempo")
        objgridcolBTFAIXATEMPO = glfGrid.ColunaPorNome("BT_FAIXATEMPO")
        With objgridcolBTFAIXATEMPO
            .Editavel = False
            .Obrigatorio = False
            .Largura = 15
            .Tamanho = 15
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentCenter
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentCenter
            .ExibirBotaoConsulta = False
        End With

        'PK - Salva
        glfGrid.AdicionaColuna("DS_SITUACAO", enuGridColumnType.TextColumn, "Situação")
        objgridcolDSSITUACAO = glfGrid.ColunaPorNome("DS_SITUACAO")
        With objgridcolDSSITUACAO
            .Editavel = False
            .Obrigatorio = False
            .Largura = 1
            .Tamanho = 8
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignmentLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignmentLeft
        End With

        ' A PKID of 0 marks a row with no saved key. ClickOnPoint refuses to open the time bands
        ' for such rows.
        glfGrid.AdicionaColuna("PKID", enuGridColumnType.NumericColumn, "Situação")
        objgridcolPKID = glfGrid.ColunaPorNome("PKID")
        With objgridcolPKID
            .Editavel = False
            .Obrigatorio = False
            .Largura = 1
            .Tamanho = 8
            .Visivel = False
        End With

        ' Hidden sort key, filled from DT_DE in CarregaDados and glfGrid_CellValidate.
        glfGrid.AdicionaColuna("DT_EXTENSO", enuGridColumnType.NumericColumn, "")
        objgridcolDTEXTENSO = glfGrid.ColunaPorNome("DT_EXTENSO")
        With objgridcolDTEXTENSO
            .Editavel = False
            .Obrigatorio = False
            .Visivel = False
        End With

        glfGrid.MontaGrid()
        glfGrid.Atualiza()

    End Sub

    ''' <summary>
    ''' Deletes rows that lack a movement type or a start date, so a sort does not carry blank rows.
    ''' ClickOnPoint calls it before ordering.
    ''' </summary>
    Private Sub subRemovelinhasVazias()

        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF
            If glfGrid.Dados.Fields("CD_TIPO_MOVIMENTO").AsString = "" Or glfGrid.Dados.Fields("DT_DE").AsString = "" Then
                glfGrid.Dados.Delete()
            End If
            glfGrid.Dados.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Row 0 is the header: clicking column 6 sorts by movement type and column 7 by DT_EXTENSO.
    ''' Before sorting, the row under edit is dropped if its NR_INSCRICAO is empty and the user
    ''' confirms, and empty rows are removed. On a data row, column 20 opens frmCodigosFaixaTempo
    ''' for saved rows.
    ''' </summary>
    Public Sub trgTempoServico_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean)

        Try

            If Row = 0 Then

                If col = 6 Or col = 7 Then

                    glfGrid.Dados.Index = trgTempoServico.RowIndex

                    If glfGrid.Dados.Fields("NR_INSCRICAO").AsString = "" Then
                        ' Answering No calls supRollback and abandons the sort, leaving the rows
                        ' as they were.
                        If supFMsgBox("As informações não validadas da linha em edição serão descartadas. Confirma ordenação?", vbYesNo + vbQuestion, 0) <> vbYes Then
                            supRollback()
                            Exit Sub
                        End If
                        glfGrid.Dados.Delete()
                    End If
                    subRemovelinhasVazias()

                    If col = 6 Then
                        glfGrid.Dados.OrderBy("CD_TIPO_MOVIMENTO")
                    Else
                        glfGrid.Dados.OrderBy("DT_EXTENSO")
                    End If

                    ' The grid is cleared and rebuilt from the reordered Dados.
                    Me.trgTempoServico.Clear()
                    glfGrid.MontaGrid()
                    Exit Sub

                End If

            Else
                If col = 20 Then
                    Me.trgTempoServico.ReferenceRow = Row
                    glfGrid.Dados.Index = Row
                    ' Rows without a saved key (PKID 0) are refused with a message.
                    If (glfGrid.Dados.Fields("PKID").Value = 0) Then
                        supSMsgBox("Esta opção só está disponível para registros salvos.", vbExclamation)
                        Exit Sub
                    End If

                    Select Case col
                        Case 20
                            ' The form receives the row key, the movement type and the termination
                            ' flag of the loaded contract.
                            Dim envios As New frmCodigosFaixaTempo With {
                                .setPKID = glfGrid.Dados.Fields("PKID").Value,
                                .setCDTIPOMOVIMENTO = glfGrid.Dados.Fields("CD_TIPO_MOVIMENTO").Value,
                                .FuncionarioDemitido = glfidfuncionarioDemitido
                            }
                            ' A style argument of 1 opens the form modally, so this handler
                            ' resumes only after it closes.
                            envios.Show(1, Nothing)
                    End Select

                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' Called for each cell while the grid is drawn. Rows in use (IN_SITUACAO -1), and saved rows
    ''' of type smTSAlteradoPelaEmpresa, get fixed colours, and the grid turns read-only while the
    ''' current row is one of them. Because it sets Dados.Index to Row, drawing also moves the
    ''' shared cursor.
    ''' </summary>
    Public Sub trgTempoServico_FetchAttributes(Status As SUGridCellStatusFlags, Split As Short, Row As Integer, col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle)

        Try

            glfGrid.Dados.Index = Row


            If glfGrid.Dados.Fields("IN_SITUACAO").Value = -1 Or
                (glfGrid.Dados.Fields("CD_TIPO_MOVIMENTO").Value = enuTempoServicoTipoMovimento.smTSAlteradoPelaEmpresa _
                    And
                 glfGrid.Dados.Fields("SALVO").Value = True) Then
                FgColor = 0
                BgColor = 8454143

                If Me.trgTempoServico.RowIndex = Row Then
                    Me.trgTempoServico.Editable = False
                End If

                ' When such a locked row is the last one (Row equals Count) and ordenandoLinha is
                ' False, a blank row is appended after it and the grid is refreshed.
                If glfGrid.Dados.Count = Row And ordenandoLinha = False Then

                    glfGrid.Dados.Insert()
                    glfGrid.Atualiza()

                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Cells in column 20 show the first image of imlIcons; other columns get no picture.
    ''' </summary>
    Public Sub trgTempoServico_FetchPicture(Row As Integer, col As Short, ByRef wPicture As System.Drawing.Image)
        Try
            Select Case col
                Case 20
                    wPicture = Me.imlIcons.ListImages(1).Picture
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Entering the grid while the registration field is disabled also disables the specific-query
    ''' button.
    ''' </summary>
    Public Sub trgTempoServico_Enter()
        Try

            If Not Me.txtCdMatricula.Enabled Then
                Me.CmdBotaoConsultaEspecifica.Enabled = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same lock rule as FetchAttributes to the row just entered: a locked row cannot
    ''' be edited or deleted, and every other row can. Only that row is redrawn.
    ''' </summary>
    Public Sub trgTempoServico_RowChange() Handles trgTempoServico.RowChange

        Try

            glfGrid.Dados.Index = Me.trgTempoServico.RowIndex


            If glfGrid.Dados.Fields("IN_SITUACAO").AsInteger = -1 Or
                (glfGrid.Dados.Fields("CD_TIPO_MOVIMENTO").Value = enuTempoServicoTipoMovimento.smTSAlteradoPelaEmpresa _
                    And
                 glfGrid.Dados.Fields("SALVO").Value = True) Then
                Me.trgTempoServico.Editable = False
                glfGrid.PermiteExcluirRegistros = False
            Else
                Me.trgTempoServico.Editable = True
                glfGrid.PermiteExcluirRegistros = True
            End If

            glfGrid.AtualizaLinha(Me.trgTempoServico.RowIndex)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Resets the form for a new selection. It empties the grid data, re-enables the selection
    ''' controls, disables Grava and Exclui, and clears the selection globals and the cached
    ''' employee fields. parametrizacoes is not cleared, so loaded law parameters remain for the
    ''' next employee.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            glbCdAtivo = 0
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glfGrid.Dados.DeleteAll()

            Me.trgTempoServico.Clear()
            Me.trgTempoServico.Editable = False
            Me.trgTempoServico.Rows = 0
            Me.txtNmFuncionario.Clear()
            Me.txtCdMatricula.Clear()
            Me.mskSqContrato.Clear()
            Me.mskSqContrato.Visible = True
            Me.txtNmFuncionario.Enabled = True
            Me.txtCdMatricula.Enabled = True
            Me.CmdBotaoConsultaEspecifica.Enabled = True


            ordenandoLinha = False
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            Me.trgTempoServico.Rows = 0

            glbCdMatricula = ""
            glfCdMatricula = 0
            glbSqContrato = 0
            glbCdPessoa = 0
            lbldtAdmissao.Caption = ""
            glfidfuncionarioDemitido = False

            glfGrid.Atualiza()

            supVoltaCampo(Me.txtNmFuncionario)

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' Builds the employee selector over the name, registration and contract fields, applies the
    ''' default layout, and creates glfGrid through subInicializaGrid. The grid is then left
    ''' read-only and Grava disabled until a selection loads data.
    ''' </summary>
    Public Sub Form_Load()

        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario _
                                                                                , txtCdMatricula _
                                                                                , mskSqContrato _
                                                                                , "Tempo Anterior", False)
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            'Carrega os formatos da tela
            ajustaPropriedadesPadrao(Me.Form)

            subInicializaGrid()
            ordenandoLinha = False


            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.trgTempoServico.Clear()
            Me.trgTempoServico.Editable = False

            Screen6.MousePointer = MousePointerConstants.vbDefault

            glbCdAtivo = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Returns True when pData falls inside an absence interval of the contract whose group has
    ''' inSuspendePeriodo = -1 for item type 2. Dates go into the SQL as #mm/dd/yyyy# literals. Only
    ''' the first returned row is checked. The result stays False when no row matches or when
    ''' supCreateRecordset does not return 0.
    ''' </summary>
    Private Function Afastamento(pMat, pseq, pData)
        Dim objsnpAfastamento As DAORecordset

        Afastamento = False

        ' By SQL precedence, the parenthesised condition reads (start <= pData and end >= pData)
        ' or end is null. Open intervals therefore come back whatever their start, and the date
        ' test below then applies the start.
        If supCreateRecordset("Select DtInicioIntervalo,DtFimIntervalo from HistoricoAfastamentoIntervalo" _
                                & ", FAIXATEMPOGRUPOFXA,GrupoFaltaAfastItem" _
                                & " where cdMatricula = " & pMat _
                                & " and sqContrato = " & Val(pseq) _
                                & " and FAIXATEMPOGRUPOFXA.inSuspendePeriodo = -1" _
                                & " and GrupoFaltaAfastItem.cdGrupo = FAIXATEMPOGRUPOFXA.cdGrupo" _
                                & " and GrupoFaltaAfastItem.tpItem = 2 " _
                               & " and HistoricoAfastamentoIntervalo.cdAfastamento = GrupoFaltaAfastItem.cdItem" _
                               & " and HistoricoAfastamentoIntervalo.sqIntervalo = GrupoFaltaAfastItem.sqIntervalo" _
                                       & " And (DtInicioIntervalo <= #" & Format6(pData, "mm/dd/yyyy", 0, 0) & "#" _
                                        & " and (not DtInicioIntervalo is null" _
                                        & " and DtFimIntervalo >= #" & Format6(pData, "mm/dd/yyyy", 0, 0) & "#)" _
                                        & " or DtFimIntervalo is null)" _
                                        , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, objsnpAfastamento) = 0 Then

            If Not objsnpAfastamento.EOF Then
                Dim dtInicioIntervalo As String

                If IsNull(objsnpAfastamento("DtFimIntervalo").Value) Then 'afastamento em aberto
                    ' An open interval is treated as ending one day before the same day of the
                    ' month after glbDtRef. For example, glbDtRef on the 10th gives the 9th of the
                    ' following month.
                    dtInicioIntervalo = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                    'Testa se a Data do próximo Mês é valida
                    If Not VerificarDataValida(dtInicioIntervalo, False) Then
                        dtInicioIntervalo = objsnpAfastamento("DtFimIntervalo").Value
                    End If
                Else
                    dtInicioIntervalo = objsnpAfastamento("DtFimIntervalo").Value
                End If


                ' Both bounds are inclusive and compared as dates.
                If CDate6(pData) >= CDate6(objsnpAfastamento("DtInicioIntervalo").Value) _
                And CDate6(pData) <= CDate6(dtInicioIntervalo) Then

                    Afastamento = True
                End If
            End If

            objsnpAfastamento.Close()


        End If
    End Function


    ''' <summary>
    ''' Runs after the selector finishes. It stores the person code, loads the grid, then sets the
    ''' buttons. For a terminated contract only a notice is shown. Otherwise Exclui is enabled, and
    ''' Grava is enabled only when the grid has rows. The specific-query button stays disabled until
    ''' Limpa re-enables it.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try

            glfCdPessoa = SelecaoFuncionario.Codigo
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            CarregaDados()

            If glfidfuncionarioDemitido Then
                supSMsgBox("Funcionário demitido.", vbInformation)
            Else
                If Me.trgTempoServico.Rows <> 0 Then
                    Me.sbbButtonBar.Buttons("Grava").Enabled = True
                End If
                Me.sbbButtonBar.Buttons("Exclui").Enabled = True
            End If

            Me.CmdBotaoConsultaEspecifica.Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Separate grid-level check for columns 7 and 8: a date inside a suspending absence of the
    ''' contract, as found by Afastamento, is refused. It uses the global registration and the
    ''' contract field's text.
    ''' </summary>
    Public Sub trgTempoServico_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTempoServico.CellValidate


        Select Case Col
            Case 7, 8
                If Afastamento(glbCdMatricula, Me.mskSqContrato.Text, Value) Then
                    supSMsgBox("Funcionário Afastado com suspensão para ATS neste período.", vbExclamation)
                    Cancel = True
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Hands the form to SUControlador. The selector and the grid are created later, in Form_Load.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
