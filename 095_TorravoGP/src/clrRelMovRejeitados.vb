' Produces a printed report of rejected payroll movements ("Margem Real" or "Saldo Negativo") for
' one competence month, limited to the verbas the user puts in a grid. The user sets the month in
' mskDtRef, the movement type in cboTipoMovimento and the verbas in trgVerbas, which glfGrid
' backs. glfGrid gets its rows from a lookup query, from cell validation or from the select-all
' load through clsHistoricoVerbaRejeitadaBLL. To print, sbbButtonBar_Imprime queries the matching
' employees and copies one row per employee and verba, with its lotação code, into a temporary
' work table through ProcessaFuncionarios. It then reads that table back in lotação order. While
' reading, it walks a second recordset of lotação records (snpControleQuebra) in step with the
' data, and keeps per-level counters in locTabNiveis to print level headers, level totals and page
' breaks. The run state lives in form-level fields, and the print routine resets most of them
' before each run.
Imports SULibrary
Imports System.Windows.Forms
Imports System.Drawing
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Form
Imports VBLibrary.HelpShowMode

Imports GP.Dominio.My.Resources

''' <summary>
''' Report controller bound to an SUControls form; the control fields below are the form's widgets,
''' and the loc* fields hold state for one print run.
''' </summary>
Public Class clrRelMovRejeitados
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria filled in by frmSeleciona in cmdSeleciona_Click; the print routine reads
    ''' the organogram, the break and totalization levels, the ordering and the analytic flag from
    ''' it.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Data wrapper around trgVerbas that holds the chosen verba rows; declared WithEvents so its
    ''' ClickButton and ValidateCell events reach the handlers below.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' VB6-style flag (-1 true, 0 false), set when a level break must start a new page; the report
    ''' loop consumes it by writing a form feed.
    ''' </summary>
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    Dim snpControleQuebra As DAORecordset
    Dim snpTipoCalculo As DAORecordset
    Dim snpFuncionario As DAORecordset
    Dim snpRelatorio As DAORecordset
    ''' <summary>
    ''' Per-level accumulators for lotação breaks, sized 0 to locNivelCabecalho at print time. Index
    ''' 0 is "Total Geral", index n holds the open lotação of level n, with its row count in
    ''' reglidos and record count in Valor(1).
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest level currently open in locTabNiveis; Analisar_Quebra_De_Nivel moves it
    ''' up and down as lotação levels change.
    ''' </summary>
    Dim locIndNivel As Short
    Dim LocMascara As String = ""
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Set after a level total is printed, so the lotação names are printed again before the next
    ''' data line.
    ''' </summary>
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Length of the lotação code prefix that identifies a group at the header level; rows and
    ''' control records are compared on this many leading characters.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    ''' <summary>
    ''' The larger of the totalization level and the page-break level; 0 means no lotação grouping.
    ''' </summary>
    Dim locNivelCabecalho As Short
    ''' <summary>
    ''' 132-column line buffer that supMontaLinha fills at fixed columns before supImprimeLinha
    ''' writes it.
    ''' </summary>
    Dim locLinha As String = ""
    Dim locSQL As String = ""
    ''' <summary>
    ''' Name of the work table created for one print run and dropped in DestroiTabelaTemp.
    ''' </summary>
    Dim locNomeTabela As String = ""
    Dim locCancela As Boolean
    Dim LocTotalFuncFolha As Short
    Dim LocTotalFuncgeral As Short
    ''' <summary>
    ''' Verba of the last header printed by ImprimeDadosVerba; kept apart from loccdVerbaAnt so the
    ''' header and the sequence/total break can be tracked independently.
    ''' </summary>
    Dim loccdVerba As Short
    ''' <summary>
    ''' Previous verba in Verba/Funcionários mode; a change restarts locSeq and, in the report loop,
    ''' triggers the verba total.
    ''' </summary>
    Dim loccdVerbaAnt As Short
    Dim locVerbas() As typQualquer
    Dim locObjHistVerbaRejeitada_lazy As clsHistoricoVerbaRejeitadaBLL
    ''' <summary>
    ''' Matrícula of the previous row (paired with locSeqAnt for the contract); the report loop
    ''' compares against it before ImprimeDados updates it, so the previous employee's total prints
    ''' before the new employee's lines.
    ''' </summary>
    Dim locMatriculaAnt As Double
    Dim locSeqAnt As Short
    ''' <summary>
    ''' Running value for the current employee or verba group; ImprimeTotalFuncionario prints it and
    ''' resets it.
    ''' </summary>
    Dim locTotalValor As Double
    ''' <summary>
    ''' Running value of every row read in the run; printed on each level total line.
    ''' </summary>
    Dim locTotalGeral As Double
    ''' <summary>
    ''' Line sequence within the current employee or verba, restarted at each break and printed as
    ''' five digits.
    ''' </summary>
    Dim locSeq As Integer
    ''' <summary>
    ''' Employee whose name line was last printed in analytic Funcionário/Verbas mode, so the name
    ''' appears once above its verbas.
    ''' </summary>
    Dim LoccdMatricula As Integer
    Dim locsqContrato As Short
    ''' <summary>
    ''' Movement type matching cboTipoMovimento: 1 for the first item ("Margem Real"), 2 otherwise;
    ''' used as INDICADOR_TIPO in the lookups.
    ''' </summary>
    Dim LocTipoMovimento As Short

#Region "Controles"

    Public WithEvents trgVerbas As SUControls.ISUGrid
    Public WithEvents cboClassificacao As SUControls.ISUComboBox
    Public WithEvents chkTotalizar As SUControls.ISUCheckBox
    Public WithEvents cboTipoMovimento As SUControls.ISUComboBox
    Public WithEvents chkSelecionaTodas As SUControls.ISUCheckBox
    Public WithEvents mskDtRef As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

#End Region

    ''' <summary>
    ''' Lazily creates the business object on first read; assigning Nothing (as Form_Terminate_VB6
    ''' does) makes the next read build a fresh instance.
    ''' </summary>
    Private Property locObjHistVerbaRejeitada As clsHistoricoVerbaRejeitadaBLL
        Get
            If locObjHistVerbaRejeitada_lazy Is Nothing Then
                locObjHistVerbaRejeitada_lazy = New clsHistoricoVerbaRejeitadaBLL
            End If
            Return locObjHistVerbaRejeitada_lazy
        End Get
        Set(value As clsHistoricoVerbaRejeitadaBLL)
            locObjHistVerbaRejeitada_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the two-column verba grid: the code column the user types or looks up, and a
    ''' read-only description column filled by the lookup and by cell validation.
    ''' </summary>
    Private Sub InicializaGrade()
        trgVerbas.Clear()

        glfGrid = New clsGridData
        glfGrid.Grid = trgVerbas
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True
        glfGrid.Grid = trgVerbas


        ' The code column is mandatory and shows a lookup button, which raises ClickButton and is
        ' handled by glfGrid_ButtonClick.
        Call glfGrid.AdicionaColuna("ID_VERBA", enuGridColumnType.vrgGrid_Numerico, "Verba")
        With glfGrid.ColunaPorNome("ID_VERBA")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 12
            .TipoColuna = enuGridColumnType.vrgGrid_Numerico
            .AlinhamentoTitulo = enuGridAlignment.vrgGrid_Center
            .AlinhamentoConteudo = enuGridAlignment.vrgGrid_Center
        End With

        ' The description is never typed; glfGrid_ButtonClick and glfGrid_CellValidate write it
        ' from the VERBA table.
        Call glfGrid.AdicionaColuna("DsVerba", enuGridColumnType.vrgGrid_Texto, "Descrição")
        With glfGrid.ColunaPorNome("DsVerba")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 50
            .TipoColuna = enuGridColumnType.vrgGrid_Texto
            .AlinhamentoTitulo = enuGridAlignment.vrgGrid_Left
            .AlinhamentoConteudo = enuGridAlignment.vrgGrid_Left
        End With
        glfGrid.MontaGrid()

        ' The grid starts with no rows; the combo Leave handler, the select-all checkbox and Limpa
        ' add rows.
        glfGrid.Dados.DeleteAll()

        trgVerbas.Enabled = True

    End Sub

    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        ' verificação de quebra de cargo
        If locCdCargoAnterior = CargoLido Then Exit Sub

        If locVlrTotalCargo > 0 Then
            locQuebrouCargo = -1
            supImprimeLinha("", "")

            locImprimeTotal = 0
            supImprimeLinha("                   Total do Cargo ", "<CR>")

            supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), "")

        End If
        ' verificação de quebra de por cargo / página
        If (snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
            locSaltarDePagina = -1
        End If
        ' acerta indicadores
        locCdCargoAnterior = CargoLido
        locVlrTotalCargo = 0

    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis in step with the level of the lotação record just read from
    ''' snpControleQuebra. A deeper level opens a new entry; the same level with a different code
    ''' rolls the old entry into its parent, prints it and reloads it; a shallower level closes
    ''' every deeper entry down to it. The counts roll upward so each parent ends up holding its
    ''' children's totals.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim lacoNiveis As Short
        Dim lacosComponentes As Short

        ' Deeper level: only one index is pushed, and Inicializar_Array_De_Niveis fills it from
        ' the current snpControleQuebra record.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Call Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub

        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then

            ' Same level, new lotação code: the finished sibling is added to its parent, printed
            ' and replaced by the new one. An identical code changes nothing.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra!cdLotacao.Value Then
                ' The component loop takes its bounds from the NivelLido entry and applies them to
                ' neighbouring entries, so it relies on every level's Valor array sharing the same
                ' bounds.
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                For lacosComponentes = VB6ArrayMethods.LBound6(locTabNiveis(NivelLido).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(NivelLido).Valor, 1)
                    locTabNiveis(locIndNivel - 1).Valor(lacosComponentes) = locTabNiveis(locIndNivel - 1).Valor(lacosComponentes) + locTabNiveis(locIndNivel).Valor(lacosComponentes)
                Next
                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                Call Inicializar_Array_De_Niveis(locIndNivel, 0)
            Else
                Exit Sub
            End If
        Else
            ' Shallower level: walks from the deepest open level down to NivelLido, rolling each
            ' into its parent and printing it. For example, with locIndNivel 3 and NivelLido 1,
            ' levels 3, 2 and 1 are printed, 3 and 2 are cleared, and 1 is reloaded with the new
            ' lotação.
            For lacoNiveis = locIndNivel To NivelLido Step -1
                If lacoNiveis > 0 Then
                    locTabNiveis(lacoNiveis - 1).reglidos = locTabNiveis(lacoNiveis - 1).reglidos + locTabNiveis(lacoNiveis).reglidos
                    For lacosComponentes = VB6ArrayMethods.LBound6(locTabNiveis(NivelLido).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(NivelLido).Valor, 1)
                        locTabNiveis(lacoNiveis - 1).Valor(lacosComponentes) = locTabNiveis(lacoNiveis - 1).Valor(lacosComponentes) + locTabNiveis(lacoNiveis).Valor(lacosComponentes)
                    Next
                End If
                Call Imprimir_Totais_Por_Nivel(lacoNiveis)
                ' Levels below the one just read are cleared, because no record opens them yet;
                ' the level read is loaded from the current control record.
                If lacoNiveis > NivelLido Then
                    Call Inicializar_Array_De_Niveis(lacoNiveis, -1)
                Else
                    Call Inicializar_Array_De_Niveis(lacoNiveis, 0)
                End If
            Next
            ' After the loop lacoNiveis is NivelLido - 1. For NivelLido 0 (the final call) that is
            ' -1, so the index returns to 0; otherwise it lands back on NivelLido.
            If lacoNiveis < 0 Then
                locIndNivel = 0
            Else
                locIndNivel = lacoNiveis + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the page column header between two 132-dash rules; the columns match where
    ''' ImprimeDados and ImprimeDadosVerba place their values.
    ''' </summary>
    Private Sub Cabecalho()
        supImprimeLinha(String6(132, "-"), "")

        supMontaLinha(locLinha, "Seq. ", 5, "D", 1)
        supMontaLinha(locLinha, "Matrícula/Contrato", 18, "D", 6)
        supMontaLinha(locLinha, "Nome", 25, "E", 25)
        supMontaLinha(locLinha, "Valor do Movimento", 18, "E", 114)

        supImprimeLinha(locLinha, "")

        supImprimeLinha(String6(132, "-"), "")

    End Sub

    ''' <summary>
    ''' Prints the verba heading "code-description", with the code zero-padded to four digits,
    ''' before that verba's employees in Verba/Funcionários mode.
    ''' </summary>
    Private Sub Cabecalho_Verba()
        Try

            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, Format6(snpRelatorio![cdVerba].Value, "0000", 0, 0) & "-" & snpRelatorio![DsVerba].Value, 50, "E", 1)

            supImprimeLinha(locLinha, "")

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub optSeleciona_Click()
        Try

            trgVerbas.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub optTodas_Click()
        Try

            ReDim locVerbas(0)
            trgVerbas.Rows = 0
            trgVerbas.Refresh(0)
            trgVerbas.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Verba/Funcionários ordering (index 1) unticks and locks the totalize option, because in that
    ''' mode the report loop prints a total at every verba change without looking at chkTotalizar.
    ''' </summary>
    Public Sub cboClassificacao_Leave()
        Try

            If Not supValidaCampo(cboClassificacao) Then
                Exit Sub
            End If

            If cboClassificacao.ListIndex = 1 Then
                chkTotalizar.Value = 0
                chkTotalizar.Enabled = False
            Else
                chkTotalizar.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps LocTipoMovimento in step with the combo while the user changes it, so lookups made
    ''' before leaving the combo use the right type.
    ''' </summary>
    Public Sub cboTipoMovimento_Change()
        Try

            If cboTipoMovimento.ListIndex = 0 Then
                LocTipoMovimento = 1
            Else
                LocTipoMovimento = 2
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' The chosen verbas are only valid for one movement type, so leaving the combo resets the grid
    ''' to a single blank row and unticks select-all.
    ''' </summary>
    Public Sub cboTipoMovimento_Leave()
        Try

            If cboTipoMovimento.ListIndex = 0 Then
                LocTipoMovimento = 1
            Else
                LocTipoMovimento = 2
            End If

            glfGrid.Dados.DeleteAll()

            trgVerbas.Enabled = True

            glfGrid.Dados.Insert()
            glfGrid.Atualiza()

            chkSelecionaTodas.Value = vbUnchecked

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' When ticked, fills the grid with every rejected verba of the competence and type; when
    ''' unticked, resets to one blank row. The competence must be a valid date, or CDate6 fails and
    ''' the error goes to supTrataErro.
    ''' </summary>
    Public Sub chkSelecionaTodas_Click()
        Try

            ReDim locVerbas(0)

            If chkSelecionaTodas.Value = vbChecked Then
                Screen6.MousePointer = vbHourglass

                ' mskDtRef holds month/year only, so "01/" is prefixed to form the first day of
                ' the competence month, which is how COMPETENCIA is matched elsewhere.
                locObjHistVerbaRejeitada.Competencia = CDate6("01/" & mskDtRef.FormattedText)
                locObjHistVerbaRejeitada.IndicadorTipo = LocTipoMovimento
                glfGrid.Dados.DeleteAll()

                ' The container returned by the business object is loaded into the grid's data as
                ' it stands, and Atualiza redraws trgVerbas from it.
                glfGrid.Dados.LoadFromContainer(locObjHistVerbaRejeitada.ObtemHistoricoVerbaRejeitadaPelaCompetencia(), "", False)
                glfGrid.Atualiza()

                Screen6.MousePointer = vbDefault

            Else

                glfGrid.Dados.DeleteAll()

                trgVerbas.Enabled = True

                glfGrid.Dados.Insert()
                glfGrid.Atualiza()

                Screen6.MousePointer = vbDefault

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the business object so the next access creates a new one; also called at load and from
    ''' ClearDisposableFields.
    ''' </summary>
    Protected Sub Form_Terminate_VB6()
        Try

            locObjHistVerbaRejeitada = Nothing

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the verba lookup for the code column. It fills the glb* search globals that
    ''' supConsultaTabela reads, and on a selection copies the code and description into the active
    ''' row.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        Try

            ' Points the data cursor at the row being edited so that the field writes after the
            ' lookup land on that row.
            glfGrid.Dados.Index = trgVerbas.RowIndex

            trgVerbas.Refresh(trgVerbas.RowIndex)

            If ColumnName = "ID_VERBA" Then
                Screen6.MousePointer = vbHourglass

                glbNomeDatabase = ""
                ' Definição dos parâmetros da pesquisa
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"

                glbNomeTabela = "Verba"
                glbCampo = "[CDVERBA][DSVERBA]"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "30 30"
                glbRetorno = "CDVERBA DSVERBA"
                glbSQL = "SELECT Distinct V.CDVERBA AS CDVERBA,"
                glbSQL = glbSQL & " V.dsVerba AS DSVERBA"
                glbSQL = glbSQL & " FROM MARGEM_REAL_VERBA_REJEIT VR"
                glbSQL = glbSQL & " INNER JOIN VERBA V ON V.cdVerba = VR.ID_VERBA"
                ' The competence is sent as a #MM/DD/YYYY# literal for the first of the month; for
                ' example, mask "03/2024" becomes #03/01/2024#.
                glbSQL = glbSQL & " WHERE VR.COMPETENCIA = #" & Format6(CDate6("01/" & mskDtRef.FormattedText), "MM/DD/YYYY", 0, 0) & "#"
                ' Only verbas with rejected records of the chosen movement type and month are
                ' offered.
                glbSQL = glbSQL & " AND VR.INDICADOR_TIPO = " & LocTipoMovimento

                Call supConsultaTabela("", Nothing)

                'Trata o retorno da consulta.
                If glbItemSelect <> vbNullString Then
                    ' Successive supRetiraRetorno calls take the returned fields in glbRetorno
                    ' order, so the first fills the code cell and the second the description.
                    glfGrid.PreencheCelulaAtiva(supRetiraRetorno())
                    trgVerbas.Refresh(trgVerbas.RowIndex)

                    glfGrid.Dados.Fields("DsVerba").AsString = supRetiraRetorno()

                    Call glfGrid.AtualizaLinha(trgVerbas.RowIndex)
                    ' Sends Tab so focus leaves the filled cell, as if the user had typed the
                    ' code.
                    SendKeys("{TAB}", True)
                End If

                Screen6.MousePointer = vbDefault

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Validates a typed verba code. It rejects codes already present in another row, then checks
    ''' that the code has rejected records for the competence and fills in its description.
    ''' </summary>
    Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Try

            Dim lacoTabela As Boolean
            Dim verbaRepetida As Boolean

            glfGrid.Dados.Index = Row

            Select Case ColumnName
                Case "ID_VERBA"
                    verbaRepetida = False
                    ' Full scan of the grid data; the current row is skipped by comparing the
                    ' cursor index with Row, so re-entering the same code on the same row is
                    ' allowed.
                    glfGrid.Dados.MoveFirst()
                    Do While Not glfGrid.Dados.EOF And Not verbaRepetida
                        verbaRepetida = (glfGrid.Dados.Fields("id_verba").AsString = Value) And Not (glfGrid.Dados.Index = Row)
                        glfGrid.Dados.MoveNext()
                    Loop

                    If verbaRepetida Then
                        supSMsgBox("Código verba já informado!", vbInformation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' "0" skips the database check and is accepted; the print routine ignores rows
                    ' whose code is not above zero.
                    If Value <> "0" Then

                        ' This check filters on competence and verba code only; the button lookup
                        ' also filters on LocTipoMovimento.
                        lacoTabela = Not supCreateRecordset("SELECT Distinct V.CDVERBA AS CDVERBA," &
                                                        "  V.dsVerba AS DSVERBA" &
                                                        " FROM MARGEM_REAL_VERBA_REJEIT VR" &
                                                        " INNER JOIN VERBA V ON V.cdVerba = VR.ID_VERBA" &
                                                        " WHERE VR.COMPETENCIA = #" & Format6(CDate6("01/" & mskDtRef.FormattedText), "MM/DD/YYYY", 0, 0) & "#" &
                                                        " AND VR.ID_VERBA = " & Val(Value),
                                                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                        TipoRecordset.eSnapShot, glbPlataforma, snpWork)

                        If lacoTabela Then Exit Sub
                        ' The duplicate scan left the cursor at EOF, so it is moved back to the
                        ' edited row before the description is written.
                        glfGrid.Dados.Index = Row
                        If Not snpWork.EOF Then
                            glfGrid.Dados.Fields("dsverba").AsString = snpWork![DsVerba].Value
                        Else
                            supSMsgBox("Verba não cadastrada para Data de Referência!", vbInformation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
            End Select

            ' Redraws the row so the description written to the data appears in the grid.
            glfGrid.AtualizaLinha(Row)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Routes button-bar actions other than the standard ones; "Seleciona" opens the employee
    ''' selection screen.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the report. It validates the inputs, builds the employee query, copies matching rows
    ''' into a work table, then reads the table back and prints lines with lotação, employee or
    ''' verba breaks. It cleans up under Trata_Fim and uses the VB6 On Error style, so any runtime
    ''' error jumps to Trata_Erro.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        On Error GoTo Trata_Erro

        ' Validações
        If Not IsDate6(1 & "/" & mskDtRef.FormattedText) Then
            supSMsgBox("Data inválida.", vbExclamation)
            supVoltaCampo(mskDtRef)
            Exit Sub
        End If

        ' With at most two grid rows, the first row must hold a verba code above zero; larger
        ' grids skip this check.
        If glfGrid.Dados.Count <= 2 Then
            glfGrid.Dados.MoveFirst()

            If glfGrid.Dados.EOF And glfGrid.Dados.Count = 0 Then

                supSMsgBox("Informe Verbas.", vbExclamation)
                supVoltaCampo(trgVerbas)
                Exit Sub
            End If
            Do While Not glfGrid.Dados.EOF
                If glfGrid.Dados.Fields("ID_VERBA").AsInteger > 0 Then
                    Exit Do
                End If
                supSMsgBox("Informe Verbas.", vbExclamation)
                supVoltaCampo(trgVerbas)
                Exit Sub
            Loop
        End If
        ' Cria a tabela temporaria para o relatório e imprime.
        locNomeTabela = "TMP" + Format6(Timer6(), "000000", 0, 0)
        If Not CriaTabelaTemp() Then Exit Sub

        glbSQL = "Select * from InstalacaoGeral"
        ' Opens snpInstalacaoGeral before printing; it is closed again under Trata_Fim.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma, snpInstalacaoGeral) Then Exit Sub


        ' Disables the form during the run; the matching toggle under Trata_Fim or Trata_Erro
        ' re-enables it.
        MyBase.Form.Enabled = Not (MyBase.Form.Enabled)

        InstanciaProgressoCria("Aguarde...", (0), (0), "Selecionando Funcionários.", "", "", "", False)


        DoEvents6()
        ' Inicialização de Variaveis
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' With no organogram chosen on the selection screen, the main one is used.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        ' The lotação mask is used by Inicializar_Array_De_Niveis to format the codes printed in
        ' level headers.
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' se niveis de totalizacao e cabecalho forem diferentes , deve-se
        ' obter o maior nivel dentre eles.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0

        If locNivelCabecalho > 0 Then
            ' LocTamanhoMascara is the length of the formatted lotação code at the header level;
            ' only this many leading characters are compared to detect a group change.
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        Screen6.MousePointer = vbHourglass

        If locNivelCabecalho > 0 Then
            ' One slot per level from 0 to the header level; with no grouping, slots 0 and 1 still
            ' exist for the grand total.
            VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
        End If

        Dim lacoLeituraFuncionarios As Object

        lacoLeituraFuncionarios = "Funcionario"
        ' When the selection's end month differs from the system reference month, or cedência or
        ' função filters are on, a work copy of the employee data is built. Its name later
        ' replaces "Funcionario" in the query through subTabWorkFuncionarioSubstituicao.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            lacoLeituraFuncionarios = "Work" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(lacoLeituraFuncionarios, dadosSelecaoFuncionario, (0), (0), (0))
        End If
        ' Selecão de Funcionários

        locSQL = "SELECT Distinct Funcionario.cdMatricula, Funcionario.sqContrato,"
        locSQL = locSQL & " Pessoa.cdPessoa, Pessoa.nmFuncionario, Lotacao.cdLotacao, V.CDVERBA"
        locSQL = locSQL & " , V.DsVerba, VRF.VALOR,  "
        locSQL = locSQL & " Funcionario.CdCargo, Funcionario.CdLocal, Funcionario.CdVinculoEmpregaticio"
        ' Organogram codes above 100 take the lotação from the TMPSELECAOMATRICULAQUEBRA table
        ' (column cdLotacaoQuebra), filtered by the current user; smaller codes link the lotação
        ' through the employee's cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSQL = locSQL & ", cdLotacaoQuebra "
        End If
        locSQL = locSQL & " FROM Funcionario, Pessoa, Lotacao"
        locSQL = locSQL & " ,MARGEM_REAL_VERBA_REJEIT VR"
        locSQL = locSQL & " ,MARGEM_REAL_VERBA_REJEIT_FUNC VRF"
        locSQL = locSQL & " ,VERBA V"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSQL = locSQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If
        locSQL = locSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
        locSQL = locSQL & " AND   Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma
        locSQL = locSQL & " AND V.cdVerba = VR.ID_VERBA"
        locSQL = locSQL & " AND VRF.ID_MARGEM_REAL_VERBA_REJEIT = VR.ID"
        locSQL = locSQL & " AND VRF.CD_MATRICULA = Funcionario.CDMATRICULA"
        locSQL = locSQL & " AND VRF.SQ_CONTRATO  = Funcionario.SQCONTRATO"
        ' The competence filter uses the same first-of-month #MM/DD/YYYY# literal as the grid
        ' lookups.
        locSQL = locSQL & " AND VR.COMPETENCIA = #" & Format6(CDate6("01/" & mskDtRef.FormattedText), "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " AND ("

        ' Adds one "VR.ID_VERBA = n OR " term for each grid row with a code above zero.
        glfGrid.Dados.MoveFirst()
        Do While Not glfGrid.Dados.EOF
            If glfGrid.Dados.Fields("ID_VERBA").AsInteger > 0 Then
                locSQL = locSQL & " VR.ID_VERBA = " & glfGrid.Dados.Fields("ID_VERBA").AsInteger & " OR "
            End If
            glfGrid.Dados.MoveNext()
        Loop
        ' Removes the last three characters ("OR ") and closes the parenthesis; for verbas 10 and
        ' 20 the clause ends "VR.ID_VERBA = 10 OR  VR.ID_VERBA = 20 )".
        locSQL = Mid(locSQL, 1, Len6(locSQL) - 3) & ")"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Builds the per-user matrícula/lotação table before the query that joins it is run.
            Call GERATMPSELECAOMATRICULAQUEBRA(lacoLeituraFuncionarios, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If


        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSQL = locSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            locSQL = locSQL & " AND sqContratoTMP = Funcionario.sqContrato"
            locSQL = locSQL & " AND cdUsuario =" & glbCdUsuario
            locSQL = locSQL & " AND nrUsuario =" & glbNrUsuario
        End If


        ' Verifica se o ínico foi por lotação , se foi , acerta o locSQl
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSQL = locSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            locSQL = locSQL & " AND   Lotacao.CdLocal = Funcionario.cdLocal "
        End If

        ' Seleção de Funcionários
        locSQL = locSQL & funSQLSelecao(lacoLeituraFuncionarios, dadosSelecaoFuncionario)

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            locSQL = locSQL & "Funcionario.CdCargo,"
        End If
        locSQL = locSQL & " order by "
        ' "A" orders the employees by name; any other value orders them by matrícula and contract.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            locSQL = locSQL & "Pessoa.nmFuncionario, Funcionario.cdMatricula,Funcionario.sqContrato "
        Else
            locSQL = locSQL & "Funcionario.cdMatricula,Funcionario.sqContrato "
        End If

        If lacoLeituraFuncionarios <> "Funcionario" Then
            locSQL = subTabWorkFuncionarioSubstituicao(CStr(lacoLeituraFuncionarios), locSQL)
        End If

        ' Snapshot of every employee/verba/value row matching the selection; ProcessaFuncionarios
        ' walks it to fill the work table.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma, snpFuncionario) Then

            Exit Sub

        End If

        ' No matching rows: a message is shown and nothing is printed, but the cleanup under
        ' Trata_Fim still runs.
        If snpFuncionario.EOF Then

            supSMsgBox("Não existem dados para impressão.", vbOKOnly + vbExclamation)

        Else
            ' Preparação do Relatório
            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
            ' The lotação control recordset is limited to the levels that are printed and ordered
            ' by code, so it can be advanced in step with the work table, which is ordered by the
            ' same code prefix.
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
            End If
            glbSQL = glbSQL & " order by Lotacao.CdLotacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma, snpControleQuebra) Then

                Exit Sub

            End If

            ' Without any lotação record the level logic has nothing to work from, so the report
            ' is abandoned.
            If snpControleQuebra.EOF Then

                snpControleQuebra.Close()
                supSMsgBox("Não existe lotação para classificação.", vbOKOnly + vbExclamation)

            Else

                ' Copies the employee rows into the work table, each with the lotação code found
                ' for it.
                ProcessaFuncionarios(True)
                ' Impressão do relatório
                If locCancela Then

                    supSMsgBox("Impressão cancelada pelo usuário.", vbOKOnly + vbInformation)

                Else

                    ' The title changes with the movement type; the period shown is the system
                    ' reference month, not the mask.
                    If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & If(cboTipoMovimento.ListIndex = 0, "Demonstrativo de Movimento Rejeitado - Margem Real", "Demonstrativo de Movimento Rejeitado - Saldo Negativo") & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@@>", Nothing) Then
                        GoTo Trata_Fim
                    End If
                    ' The work table is read back sorted first by the lotação prefix when grouping
                    ' is active, then by verba description in Verba/Funcionários mode, then by
                    ' name or matrícula/contract. The report loop relies on this order for its
                    ' breaks.
                    glbSQL = "SELECT * FROM " & (locNomeTabela) & " ORDER BY "
                    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                        If locNivelCabecalho > 0 Then
                            glbSQL = glbSQL & " left(cdLotacao, " & LocTamanhoMascara & "), "
                            If cboClassificacao.ListIndex = 1 Then
                                glbSQL = glbSQL & " dsVerba, "
                            End If
                            glbSQL = glbSQL & " nmFuncionario"
                        Else
                            If cboClassificacao.ListIndex = 1 Then
                                glbSQL = glbSQL & " dsVerba, "
                            End If
                            glbSQL = glbSQL & " nmFuncionario "
                        End If
                    Else
                        If locNivelCabecalho > 0 Then
                            glbSQL = glbSQL & " left(cdLotacao, " & LocTamanhoMascara & "), "
                            If cboClassificacao.ListIndex = 1 Then
                                glbSQL = glbSQL & " dsVerba, "
                            End If
                            glbSQL = glbSQL & " cdMatricula, sqContrato "
                        Else
                            If cboClassificacao.ListIndex = 1 Then
                                glbSQL = glbSQL & " dsVerba, "
                            End If
                            glbSQL = glbSQL & " cdMatricula, sqContrato "
                        End If

                    End If

                    ' The sort uses left(cdLotacao, n), which the work database must support.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.eSnapShot, glbPlataforma, snpRelatorio) Then
                        Exit Sub
                    End If

                    ' Resets the running state, because these fields keep their values from any
                    ' earlier run on the same form.
                    locLinha = Space(132)
                    LocTotalFuncFolha = 0
                    LocTotalFuncgeral = 0
                    ' Acerta indivadores de quebra
                    locTabNiveis(0).Nivel = 0
                    locTabNiveis(0).cdLotacao = ""
                    locTabNiveis(0).nome = "Total Geral"
                    locTabNiveis(0).ValAtu = 0
                    locTabNiveis(0).reglidos = 0

                    locMatriculaAnt = 0
                    locSeqAnt = 0
                    LoccdMatricula = 0
                    locsqContrato = 0

                    loccdVerbaAnt = 0
                    loccdVerba = 0
                    locTotalValor = 0
                    locTotalGeral = 0


                    ' Verifica quebras de niveis ( págine Fisica)
                    Call Analisar_Quebra_De_Nivel(CShort(snpControleQuebra!nrNivel.Value))
                    ' obtem dados
                    Do While Not snpRelatorio.EOF


                        ' Before this loop, the first control record has already opened its level
                        ' through Analisar_Quebra_De_Nivel. The cancellation flag is checked at
                        ' several points so the loop can stop between lines.
                        If glbRelatorioCancelado Then Exit Do

                        ' Funcionário/Verbas mode: when the employee or contract changes, the
                        ' previous employee's total is printed if totalizing is ticked, otherwise
                        ' only a blank line.
                        If cboClassificacao.ListIndex = 0 Then
                            If snpRelatorio![cdMatricula].Value <> locMatriculaAnt Or snpRelatorio![Sqcontrato].Value <> locSeqAnt Then
                                If locMatriculaAnt <> 0 Then
                                    If chkTotalizar.Value = vbChecked Then
                                        ImprimeTotalFuncionario()
                                    Else
                                        supImprimeLinha("", "")
                                    End If
                                End If
                            End If
                        Else
                            ' Verba/Funcionários mode: when the verba changes, the previous
                            ' verba's total is printed. The zero check skips the first row,
                            ' because loccdVerbaAnt starts at 0.
                            If snpRelatorio!cdVerba.Value <> loccdVerbaAnt Then
                                If loccdVerbaAnt Then
                                    ImprimeTotalFuncionario()
                                End If
                            End If
                        End If

                        ' Moves the control recordset forward until its lotação prefix matches the
                        ' current row, letting Analisar_Quebra_De_Nivel close and open levels for
                        ' each record passed. With no grouping (level 0) it never moves.
                        Do While Not (Strings.Left(snpControleQuebra![cdLotacao].Value, LocTamanhoMascara) = Strings.Left(snpRelatorio![cdLotacao].Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
                            snpControleQuebra.MoveNext()
                            Call Analisar_Quebra_De_Nivel(CShort(snpControleQuebra![nrNivel].Value))
                        Loop

                        If locNivelCabecalho > 0 Then
                            ' A pending page break is written as a form feed (character 12), and
                            ' the header is flagged to be printed again.
                            If locSaltarDePagina Then
                                supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                                glbSaltouPagina = True
                                locSaltarDePagina = 0
                                locImprimeCabecalho = True
                            End If
                        End If

                        If glbRelatorioCancelado Then Exit Do

                        If glbSaltouPagina Or locImprimeCabecalho Then
                            locImprimeCabecalho = 0
                            If glbSaltouPagina = 0 Then
                                supImprimeLinha("", "")
                                supImprimeLinha("", "")
                            End If
                        End If
                        If glbRelatorioCancelado Then Exit Do
                        If glbSaltouPagina Or locImprimeCabecalho Then

                            ' Keeps a header together: with a header level of 2, at least 5 lines
                            ' must remain on the page, or a form feed is written first.
                            If locImprimeCabecalho And (glbLinhasRestantes < locNivelCabecalho + 3) Then
                                supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                            End If
                            locImprimeCabecalho = 0
                            If glbSaltouPagina Then
                                Call Cabecalho()
                            Else
                                supImprimeLinha("", "")
                            End If
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                        ' Verba/Funcionários prints through ImprimeDadosVerba; the default mode
                        ' prints through ImprimeDados.
                        If cboClassificacao.ListIndex = 1 Then
                            Call ImprimeDadosVerba()
                        Else
                            Call ImprimeDados()
                        End If

                        ' Each printed row adds one to the count of the control record's level;
                        ' Analisar_Quebra_De_Nivel rolls these counts up into the parent levels.
                        locVlrTotalCargo = locVlrTotalCargo + 1
                        locImprimeTotal = -1
                        locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(1) = locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(1) + 1
                        locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos = locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos + 1

                        LocTotalFuncFolha += 1
                        LocTotalFuncgeral += 1
                        snpRelatorio.MoveNext()

                    Loop
                    ' Se quebrou por verba e não por funcionário
                    If glbRelatorioCancelado = False Then
                        ' After the last row, the final group total is printed (for employees only
                        ' when totalizing is ticked). The following Analisar_Quebra_De_Nivel(0)
                        ' then closes every open level down to the grand total.
                        If cboClassificacao.ListIndex = 0 Then
                            If chkTotalizar.Value = vbChecked And locMatriculaAnt <> 0 Then
                                Call ImprimeTotalFuncionario()
                            End If
                        Else
                            Call ImprimeTotalFuncionario()
                        End If
                    End If
                    ' Imprime quebra de total geral
                    Call Analisar_Quebra_De_Nivel(0)

                    supFinalizaRelatorio(Nothing)
                End If
            End If
        End If

' Common exit. Errors are ignored here because some recordsets or the work table may never have
' been opened on early paths.
Trata_Fim:

        On Error Resume Next

        InstanciaProgressoDestroi()
        snpRelatorio.Close()
        snpFuncionario.Close()
        snpInstalacaoGeral.Close()

        'exclusão da work p/ a seleção de funcionário
        If lacoLeituraFuncionarios <> "Funcionario" Then
            ' Removes the employee work copy built for this run, if one was built.
            Call subTabWorkFuncionarioDelecao(CStr(lacoLeituraFuncionarios))
        End If

        On Error GoTo 0

        ' Apaga Tabela temporária .
        DestroiTabelaTemp()

        Screen6.MousePointer = vbDefault
        ' Second toggle that restores the form disabled at the start of the run.
        MyBase.Form.Enabled = Not (MyBase.Form.Enabled)

        supVoltaCampo(chkSelecionaTodas)
        Exit Sub

' Error exit: restores the cursor and re-enables the form, then shows the translated error. The
' work table is not dropped on this path.
Trata_Erro:
        Screen6.MousePointer = vbDefault

        MyBase.Form.Enabled = Not (MyBase.Form.Enabled)
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        supVoltaCampo(chkSelecionaTodas)
    End Sub

    ''' <summary>
    ''' Adds the current row's value to both the group and the grand totals. The value is formatted
    ''' to two decimals as text and converted back to Double by the addition.
    ''' </summary>
    Private Sub SomaValor()
        locTotalValor = (locTotalValor) + Format6(funFormataValor(snpRelatorio!Valor.Value, 2), "###,##0.00", 0, 0)
        locTotalGeral = (locTotalGeral) + Format6(funFormataValor(snpRelatorio!Valor.Value, 2), "###,##0.00", 0, 0)
    End Sub

    ''' <summary>
    ''' Prints the group total line and clears the group total, but only in analytic mode.
    ''' </summary>
    Private Sub ImprimeTotalFuncionario()

        ' Written in VB6 integer-boolean style: Not of a true (-1) flag gives 0, so the test
        ' passes only when inAnalitico is set.
        If (Not dadosSelecaoFuncionario.inAnalitico) = 0 Then
            supMontaLinha(locLinha, "Total:", 6, "D", 25)
            supMontaLinha(locLinha, Format6(funFormataValor(locTotalValor, 2), "###,##0.00", 0, 0), 15, "D", 117)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            locTotalValor = 0
        End If

    End Sub

    ''' <summary>
    ''' Restores the screen defaults: one blank grid row, first items in both combos, type 1 and
    ''' totalizing unticked and enabled.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            ReDim locVerbas(0)
            glfGrid.Dados.DeleteAll()

            trgVerbas.Enabled = True

            glfGrid.Dados.Insert()
            glfGrid.Atualiza()

            chkSelecionaTodas.Value = vbUnchecked
            cboClassificacao.ListIndex = 0
            cboTipoMovimento.ListIndex = 0
            LocTipoMovimento = 1
            chkTotalizar.Value = vbUnchecked

            chkTotalizar.Enabled = True

            supVoltaCampo(chkSelecionaTodas)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets which options the shared selection screen shows, opens it, then copies the chosen start
    ''' date into the month mask as month and year.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            ' Dismissed employees are offered on the selection screen but excluded by default, and
            ' the from/to date inputs are hidden.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"


            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskDtRef.Text = Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Clears any previous business object, builds the grid and loads the combos. The month mask
    ''' starts at the system reference month.
    ''' </summary>
    Public Sub Form_Load()
        Try

            Call Form_Terminate_VB6()
            Call ajustaPropriedadesPadrao(MyBase.Form)
            Call InicializaGrade()

            dadosSelecaoFuncionario.dtAte = glbDtRef
            mskDtRef.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
            ' A VB6 true flag on the selection criteria, passed to frmSeleciona and the shared
            ' selection helpers.
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1

            cboTipoMovimento.AddItem("Margem Real", -1)
            cboTipoMovimento.AddItem("Saldo Negativo", -1)
            cboTipoMovimento.ListIndex = 0
            LocTipoMovimento = 1

            cboClassificacao.AddItem("Funcionário/Verbas", -1)
            cboClassificacao.AddItem("Verba/Funcionários", -1)
            cboClassificacao.ListIndex = 0
            chkTotalizar.Value = vbUnchecked
            chkTotalizar.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Prints one Funcionário/Verbas line and adds its value to the totals. The sequence restarts
    ''' for each employee/contract, and in analytic mode the name line is printed once per employee.
    ''' </summary>
    Private Sub ImprimeDados()

        ' A new matrícula or contract restarts the sequence, so the first verba of each employee
        ' is numbered 00001.
        If snpRelatorio![cdMatricula].Value <> locMatriculaAnt Or snpRelatorio![Sqcontrato].Value <> locSeqAnt Then
            locMatriculaAnt = snpRelatorio![cdMatricula].Value
            locSeqAnt = snpRelatorio![Sqcontrato].Value
            locSeq = 0
        End If
        locSeq += 1

        If dadosSelecaoFuncionario.inAnalitico Then
            ' Tracked apart from locMatriculaAnt, which the report loop has already compared, so
            ' the name line is printed exactly when the employee changes.
            If snpRelatorio![cdMatricula].Value <> LoccdMatricula Or snpRelatorio![Sqcontrato].Value <> locsqContrato Then
                LoccdMatricula = snpRelatorio![cdMatricula].Value
                locsqContrato = snpRelatorio![Sqcontrato].Value

                supMontaLinha(locLinha, Format6(snpRelatorio![cdMatricula].Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio![Sqcontrato].Value, 18, "D", 1)
                supMontaLinha(locLinha, snpRelatorio![nmFuncionario].Value, 30, "E", 25)
                supImprimeLinha(locLinha, "")
            End If

            supMontaLinha(locLinha, Format6(locSeq, "00000", 0, 0), 5, "D", 1)

            supMontaLinha(locLinha, Format6(snpRelatorio![cdVerba].Value, "0000", 0, 0) & "-" & snpRelatorio![DsVerba].Value, 50, "E", 25)
            supMontaLinha(locLinha, Format6(funFormataValor(snpRelatorio![Valor].Value, 2), "###,##0.00", 0, 0), 15, "D", 117)

            supImprimeLinha(locLinha, "")
        End If

        ' Totals accumulate even when analytic lines are not printed.
        Call SomaValor()

    End Sub

    ''' <summary>
    ''' Prints one Verba/Funcionários line, with a verba heading when the verba changes, and adds
    ''' the value to the totals.
    ''' </summary>
    Private Sub ImprimeDadosVerba()

        ' The sequence restarts when the verba changes, because lines are numbered within each
        ' verba.
        If snpRelatorio!cdVerba.Value <> loccdVerbaAnt Then
            'Quebra por Verba
            loccdVerbaAnt = snpRelatorio!cdVerba.Value
            locSeq = 0
        End If
        locSeq += 1

        If dadosSelecaoFuncionario.inAnalitico Then


            ' The heading is printed only in analytic mode; loccdVerba is also compared only here.
            If snpRelatorio!cdVerba.Value <> loccdVerba Then
                loccdVerba = snpRelatorio!cdVerba.Value
                Call Cabecalho_Verba()
            End If

            supMontaLinha(locLinha, Format6(snpRelatorio![cdMatricula].Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio![Sqcontrato].Value, 18, "D", 1)
            supMontaLinha(locLinha, snpRelatorio![nmFuncionario].Value, 30, "E", 25)
            supMontaLinha(locLinha, Format6(funFormataValor(snpRelatorio![Valor].Value, 2), "###,##0.00", 0, 0), 15, "D", 117)
            supImprimeLinha(locLinha, "")

        End If

        Call SomaValor()

    End Sub

    ''' <summary>
    ''' Drops the work table named for this run; a failure is ignored.
    ''' </summary>
    Public Sub DestroiTabelaTemp()

        Dim LacoTabela As Boolean

        glbSQL = "Drop Table " + locNomeTabela
        LacoTabela = Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.eForwardOnly, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Empties the work table, then inserts one row per employee/verba from snpFuncionario with the
    ''' lotação code of its Lotacao record. The first failed statement or cancellation stops the
    ''' loop.
    ''' </summary>
    Public Sub ProcessaFuncionarios(ByVal parTodos As Short)

        Dim LacoTabela As Boolean
        Dim lacoSnpLotacao As DAORecordset

        glbSQL = "Delete from " + locNomeTabela
        LacoTabela = Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.eForwardOnly, glbPlataforma)

        If Not LacoTabela Then
            ' Rewinds the employee snapshot in case it has been read before.
            snpFuncionario.MoveFirst()
            Do While Not snpFuncionario.EOF
                ' The progress window is refreshed per row with the matrícula and name being
                ' processed.
                InstanciaProgressoCria("Aguarde...", 0, 0, snpFuncionario![cdMatricula].Value & " - " & snpFuncionario![nmFuncionario].Value, "", "", "", False)

                If locCancela Then
                    Exit Do
                End If
                DoEvents6()
                glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                ' Uses the same lotação rule as the main query: cdLotacaoQuebra for organograms
                ' above 100, the employee's cdLocal otherwise.
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    glbSQL = glbSQL & " and cdLotacao = """ & supDuplicaAspas(snpFuncionario!cdLotacaoQuebra.Value) & """"
                Else
                    glbSQL = glbSQL & " and cdLocal = " & snpFuncionario![cdlocal].Value
                End If
                LacoTabela = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma, lacoSnpLotacao)

                If LacoTabela Then
                    Exit Do
                End If

                ' Rows with no matching lotação are skipped and never reach the report.
                If Not lacoSnpLotacao.EOF Then
                    glbSQL = "INSERT INTO " + locNomeTabela + " ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "sqContrato, "
                    glbSQL = glbSQL & "nmFuncionario, "
                    glbSQL = glbSQL & "cdLotacao, "
                    glbSQL = glbSQL & "CDVERBA,"
                    glbSQL = glbSQL & "DSVERBA,"
                    glbSQL = glbSQL & "VALOR"
                    glbSQL = glbSQL & ")"
                    glbSQL = glbSQL & " VALUES ("
                    glbSQL = glbSQL & snpFuncionario![cdMatricula].Value
                    glbSQL = glbSQL & ", " & snpFuncionario![Sqcontrato].Value
                    ' Names and descriptions go between double quotes with embedded quotes doubled
                    ' by supDuplicaAspas.
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario![nmFuncionario].Value) & """"
                    glbSQL = glbSQL & ", '" & lacoSnpLotacao!cdLotacao.Value & "'"
                    glbSQL = glbSQL & ", " & snpFuncionario![cdVerba].Value
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario![DsVerba].Value) & """"
                    ' The value is written with a dot as the decimal separator so the SQL literal
                    ' parses whatever the regional settings are.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpFuncionario![Valor].Value)
                    glbSQL = glbSQL & ")"
                    LacoTabela = Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.eForwardOnly, glbPlataforma)
                    If LacoTabela Then
                        Exit Do
                    End If
                    lacoSnpLotacao.Close()
                    If snpFuncionario.EOF Then
                        Exit Do
                    End If
                End If
                If snpFuncionario.EOF Then
                    Exit Do
                End If
                snpFuncionario.MoveNext()
            Loop
        End If
    End Sub


    ''' <summary>
    ''' Creates the work table with the seven columns the report reads. When creation succeeds on
    ''' platform 1, the table definitions are refreshed so the new table can be queried straight
    ''' away.
    ''' </summary>
    Public Function CriaTabelaTemp() As Short

        Dim lacoSQL As String = "CREATE TABLE " + locNomeTabela + " ("
        CriaTabelaTemp = -1

        If (Not supCreateRecordset(lacoSQL & "cdLotacao VARCHAR (50)  NULL," &
                                       "cdMatricula INT  NULL," &
                                       "sqContrato SMALLINT NULL," &
                                       "nmFuncionario VARCHAR (50) NULL," &
                                       "CDVERBA INT NULL," &
                                       "DSVERBA VARCHAR (50) NULL," &
                                       "VALOR DOUBLE NULL " &
                                       ")", 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.eForwardOnly, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                glbDatabaseWork.TableDefs.Refresh()
            End If
        End If

    End Function

    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)
        '  Imprime o Código e o Ní do Cargo
        glbSQL = parCdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        ' Muda o Status da variável de quebra de cargo.
        locQuebrouCargo = vbFalse

    End Sub

    ''' <summary>
    ''' Prints the names of lotação levels 1 to parNivel, each indented by as many spaces as its
    ''' level number (two spaces for level 2).
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        '  Imprime o Código e o Ní das Lotações
        Dim lacoNiveis As Short

        If parNivel Then
            For lacoNiveis = 1 To parNivel
                glbSQL = String6(locTabNiveis(lacoNiveis).Nivel, " ") & locTabNiveis(lacoNiveis).nome
                supImprimeLinha(glbSQL, "<N>")
            Next
            supImprimeLinha("", "")
        End If

    End Sub

    ''' <summary>
    ''' Prints the total line of one level, but only for levels within the totalization level that
    ''' have read at least one row. It may also request a page break and the reprinting of the
    ''' header.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos Then
                ' A page break is requested when the current control record's level is at or above
                ' the page-break level and no page has just been started.
                If snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                    locSaltarDePagina = vbTrue
                End If
                If locImprimeTotal Then
                    supImprimeLinha("", "")
                    locImprimeTotal = 0
                End If

                If locTabNiveis(Nivel).Valor(1) > 0 Then

                    locLinha = Space(132)

                    If Nivel > 0 Then
                        ' The label is cut to 60 characters. Level 0 prints "Total Geral", and the
                        ' other levels print their masked code and name followed by dots.
                        supMontaLinha(locLinha, Strings.Left("Total " & locTabNiveis(Nivel).nome & String6(16, "."), 60), 60, "E", 14)
                    Else
                        supMontaLinha(locLinha, Strings.Left("Total Geral : " & String6(16, " "), 60), 60, "E", 14)
                    End If

                    supMontaLinha(locLinha, "(" & Format6(locTabNiveis(Nivel).Valor(1), "##,##0", 0, 0) & ")", 8, "D", 75)
                    ' The amount column shows locTotalGeral, the sum of every row read so far in
                    ' the run.
                    supMontaLinha(locLinha, Format6(funFormataValor(locTotalGeral, 2), "###,##0.00", 0, 0), 15, "D", 117)

                    supImprimeLinha(locLinha, "")

                End If

                ' Forces the lotação names to be printed again before the next data line.
                locImprimeCabecalho = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets one level slot. With ZeraNivel set it clears the slot's identity; otherwise it loads
    ''' the identity from the current snpControleQuebra record and formats the name as the masked
    ''' code, "-", then the lotação name. In both cases the counters are zeroed.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        Dim lacoComponentes As Short

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra!cdLotacao.Value
            locTabNiveis(Nivel).nome = supEditaMascara(CStr(snpControleQuebra!cdLotacao.Value), LocMascara) & "-" & snpControleQuebra!nmLotacao.Value
        End If
        locTabNiveis(Nivel).reglidos = 0
        For lacoComponentes = VB6ArrayMethods.LBound6(locTabNiveis(Nivel).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(Nivel).Valor, 1)
            locTabNiveis(Nivel).Valor(lacoComponentes) = 0
        Next

    End Sub

    Public Sub sbbButtonBar_Click()

    End Sub

    Private Sub txtdsFinalidade_KeyPress(ByRef KeyAscii As Short)
        Try

            If KeyAscii = 60 Or KeyAscii = 62 Then 'bloqueia entrada dos caracteres < e >
                KeyAscii = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

#Region "Controle Trigrid"

    ''' <summary>
    ''' Forwards grid keys to the shared grid handler; a result of 800 returns focus to the
    ''' select-all checkbox.
    ''' </summary>
    Public Sub trgVerbas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Select Case supTGKeyDown(trgVerbas, KeyCode, Shift)
                Case 800
                    Call supVoltaCampo(chkSelecionaTodas)
                Case 900

            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Key handling for the grid's cells is done entirely by the shared helper.
    ''' </summary>
    Public Sub trgVerbas_KeyPress(ByRef KeyAscii As Short)
        Try

            Call supTGKeyPress(trgVerbas, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' A result of 1 from the shared lost-focus check keeps focus on the grid; the grid is then
    ''' validated.
    ''' </summary>
    Public Sub trgVerbas_Leave()
        Try

            Select Case supTGLostFocus(trgVerbas)
                Case 1
                    supVoltaCampo(trgVerbas)
            End Select

            Call supValidaCampo(trgVerbas)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Row changes are handled by the shared grid helper.
    ''' </summary>
    Public Sub trgVerbas_RowChange() Handles trgVerbas.RowChange
        Try

            Call supTGRowChange(trgVerbas)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Control-level validation of the grid; the per-column checks are in glfGrid_CellValidate.
    ''' </summary>
    Public Sub trgVerbas_CellValidate(ByRef Row As Integer,
                                   ByRef Col As Short,
                                   ByRef Value As String,
                                   ByRef Cancel As Boolean) Handles trgVerbas.CellValidate
        Try


            ' When the grid fails supValidaCampo, the refresh is skipped.
            If Not supValidaCampo(trgVerbas) Then
                Exit Sub
            End If

            trgVerbas.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

#End Region

#Region "[SUReports] Implementação"

    ''' <summary>
    ''' Releases the business object through the same path as form termination.
    ''' </summary>
    Private Sub ClearDisposableFields()
        Form_Terminate_VB6()
    End Sub

    ''' <summary>
    ''' The form interface is passed to the SUControlador base class, which exposes it as
    ''' MyBase.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)

        ' construtor padrão para classes derivadas de SUControlador

        MyBase.New(parForm)
    End Sub

#End Region


End Class
