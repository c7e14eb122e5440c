' Edits the list of time-range codes from the FAIXATEMPO table that belong to one employee
' contract entry, using a clsGridData wrapper around the trgFaixaTempo grid. There are two ways to
' fill the grid. In the first, the caller stores the employee keys with SetDadosFuncionario, and
' Form_Load then runs CarregaDados to query the history. In the second, the caller passes a
' container to CarregaDadosParaGrid, which raises a flag so that Form_Load skips the query. Each
' row carries the hidden columns IN_SITUACAO, ROW and nr_Sequencia. ROW is kept as the row's
' 1-based position, which the validation and deletion handlers depend on. OK passes the grid data
' to frmTempoAnterior's controller, and Cancel discards it.
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports Torravo.GP.TempoSerForms


Public Class frmCodigoFaixaTempo
    Inherits frmBase


    ''' <summary>
    ''' Replaced by a new instance each time subInicializaGrid runs; because it is declared
    ''' WithEvents, the Handles clauses below follow the new instance.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Set from glbItemSelect after a lookup; no other method in this form reads it.
    ''' </summary>
    Dim glfDescricaoFaixa As String
    Dim Loccdpessoa As Double
    Dim LoccdMatricula As String
    Dim locSeqContrato As Short
    Dim locDataDe As Date
    Dim locDataAte As Date
    ''' <summary>
    ''' Set by CarregaDadosParaGrid and reset by Form_Load, so a preloaded container replaces the
    ''' database query only for the next load.
    ''' </summary>
    Dim locDadosCarregados As Boolean
    Dim glfnr_Sequencia As Short
    ''' <summary>
    ''' Renumbers ROW from 1 to n in container order. For example, after the second of three rows is
    ''' deleted, the remaining two become 1 and 2. CellValidate compares ROW with grid row numbers,
    ''' so this must run after any load or deletion.
    ''' </summary>
    Sub IndexaContainer()
        Dim cont As Short
        cont = 1
        glfGrid.Dados.MoveFirst()
        Do While Not glfGrid.Dados.EOF
            glfGrid.Dados.fieldByName("ROW").AsInteger = cont
            cont = cont + 1
            glfGrid.Dados.MoveNext()
        Loop

    End Sub

    ''' <summary>
    ''' Rebuilds the grid and fills it through clsHistoricoTSContrFaixa.Consulta, using the keys
    ''' stored by SetDadosFuncionario. An empty result skips MontaGrid and the renumbering.
    ''' </summary>
    Public Sub CarregaDados()



        Dim objHistoricoTSContrFaixa As clsHistoricoTSContrFaixa
        objHistoricoTSContrFaixa = New clsHistoricoTSContrFaixa


        Call subInicializaGrid()

        ' Clearing first keeps the query results from being appended to rows from an earlier load.
        glfGrid.Dados.DeleteAll()
        objHistoricoTSContrFaixa.Consulta(glfGrid.Dados, Loccdpessoa, LoccdMatricula, locSeqContrato, locDataDe, locDataAte, glfnr_Sequencia)

        If glfGrid.Dados.Count > 0 Then
            glfGrid.MontaGrid()
            IndexaContainer()
        End If


    End Sub

    ''' <summary>
    ''' The lookup button on the CDFAIXA column fills the global settings read by supConsultaTabela,
    ''' then copies the selection into the active cell.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton

        Try

            Select Case ColumnName

                Case "CDFAIXA"

                    glbTituloConsulta = "Faixa de Tempo"
                    glbNomeTabela = "FAIXATEMPO"
                    glbCampo = "cdFaixa dsFaixa"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "8 50"
                    glbRetorno = "cdFaixa dsFaixa"
                    glbSQL = "SELECT cdFaixa,dsFaixa from FAIXATEMPO"

                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    supConsultaTabela("", Nothing)

                    ' An empty glbItemSelect leaves the cell unchanged.
                    If glbItemSelect <> "" Then

                        glfGrid.Atualiza()
                        glfGrid.PreencheCelulaAtiva(supRetiraRetorno)
                        glfDescricaoFaixa = glbItemSelect
                        ' The TAB moves focus out of the cell, so the new code goes through
                        ' CellValidate, which fills its description.
                        SendKeys("{TAB}", True)
                        ' Cleared so that a later lookup does not pick up this selection.
                        glbItemSelect = VB6VariantMethods.Null6


                    End If

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' If Row lies beyond the container's current index, nothing happens. Otherwise the handler
    ''' positions on Row and makes the grid read-only when that row is flagged IN_SITUACAO.
    ''' </summary>
    Private Sub glfGrid_DepoisExcluir(ByVal Row As Integer) Handles glfGrid.DepoisExcluir

        On Error GoTo Trata_Erro


        If Row > glfGrid.Dados.Index Then
            Exit Sub
        End If

        glfGrid.Dados.Index = Row
        If glfGrid.Dados.Fields("IN_SITUACAO").Value = True Then
            trgFaixaTempo.Editable = False

        Else
            trgFaixaTempo.Editable = True

        End If
        glfGrid.Atualiza()

        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Checks a typed CDFAIXA code in this order: empty is accepted, zero gets special handling,
    ''' then the protected-row check, the duplicate check and the table lookup. When all pass,
    ''' DSFAIXA is filled. ROW and nr_Sequencia are stamped only when the method reaches its end.
    ''' </summary>
    Private Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        On Error GoTo Trata_Erro


        Select Case ColumnName
            Case "CDFAIXA"
                If Value = "" Then
                    Exit Sub
                End If

                If Value = "0" Then
                    If Row = 1 Then
                        glfGrid.Dados.Fields("DSFAIXA").AsString = "Todos"
                    Else
                        Dim objContainer As clsContainer
                        objContainer = New clsContainer
                        objContainer.LoadFromContainer(glfGrid.Dados, "", False)
                        ' Searches a separate clsContainer loaded from the grid data rather than
                        ' the grid's own container.
                        If objContainer.LocateWhere("cdFaixa = '" & Trim(Value) & "' and Row = 1 ", True) Then
                            Cancel = True
                            glfGrid.PreencheCelulaAtiva("")
                            SendKeys("{TAB}", False)
                            Exit Sub
                        End If
                        Cancel = True
                        glfGrid.PreencheCelulaAtiva("")
                    End If

                    Exit Sub
                End If

                ' Applies only when the current record is the edited row, is flagged IN_SITUACAO
                ' and had a different stored code. If the employee has the csContagemTempoServico
                ' attribute, the stored code is written back.
                If glfGrid.Dados.Fields("IN_SITUACAO").Value = True And glfGrid.Dados.Fields("cdFaixa").Value <> Value And glfGrid.Dados.Fields("row").Value = Row Then
                    glbAtributosFuncionais.dbGetAtributoPession("csContagemTempoServico", Loccdpessoa)
                    If glbAtributosFuncionais.Encontrou Then
                        Cancel = True
                        Call supSMsgBox("O código não pode ser alterado pois foi utilizado para a contagem de Tempo de Serviço.", vbExclamation)
                        glfGrid.PreencheCelulaAtiva(glfGrid.Dados.Fields("cdFAIXA").AsInteger)
                        trgFaixaTempo.RefreshRow = Row
                        Exit Sub
                    End If
                End If


                Dim objContainer1 As clsContainer
                objContainer1 = New clsContainer
                objContainer1.LoadFromContainer(glfGrid.Dados, "", False)
                ' The edited row is excluded from the search. For example, typing 5 in row 3 while
                ' row 1 already has 5 is rejected, but re-entering row 3's own code is not.
                If objContainer1.LocateWhere("cdFaixa = '" & Trim(Value) & "' and Row <> " & Row, True) Then
                    Call supSMsgBox("Código de tempo já informado.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                ' Val turns text with no leading digits into 0. If supCreateRecordset fails, the
                ' method exits without stamping ROW or nr_Sequencia.
                If Not supCreateRecordset(" SELECT cdFaixa,dsFaixa FROM FAIXATEMPO " & " Where cdFaixa =  " & Val(Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

                ' The container is positioned on Row so that the description and stamps are
                ' written to the edited record.
                glfGrid.Dados.Index = Row
                If glbSnapShot.EOF Then
                    Call supSMsgBox("Código da faixa de tempo não cadastrado.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                glfGrid.Dados.Fields("DSFAIXA").AsString = glbSnapShot("dsFaixa").Value
                glfGrid.AtualizaLinha(Row)
                Call glbSnapShot.Close()

        End Select
        ' Also runs when the column is not CDFAIXA, stamping whichever record is current.
        glfGrid.Dados.Fields("ROW").AsInteger = Row
        glfGrid.Dados.Fields("nr_Sequencia").AsInteger = glfnr_Sequencia

        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Delegates the contract lookup to Objeto_cmdBotaoConsultaContrato, passing this form.
    ''' </summary>
    Private Sub mskSqContrato_ButtonClick()

        Try

            Call Objeto_cmdBotaoConsultaContrato(Me)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the selected row unless it is flagged IN_SITUACAO and the employee has the
    ''' csContagemTempoServico attribute. It then renumbers, rebuilds and refocuses the grid.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo Trata_Erro


        glfGrid.Dados.Index = trgFaixaTempo.RowIndex
        If glfGrid.Dados.Fields("IN_SITUACAO").Value = True Then
            glbAtributosFuncionais.dbGetAtributoPession("csContagemTempoServico", Loccdpessoa)
            If glbAtributosFuncionais.Encontrou Then

                Call supSMsgBox("O código não pode ser excluído pois foi utilizado para a contagem de Tempo de Serviço.", vbExclamation)
                ' Once set to False, deletion stays blocked until RowDelete or a later Exclui sets
                ' it back to True.
                glfGrid.PermiteExcluirRegistros = False

            Else
                glfGrid.PermiteExcluirRegistros = True
                glfGrid.Dados.Delete()
            End If
        Else
            glfGrid.Dados.Delete()
        End If
        ' ROW is renumbered before MontaGrid so that the rebuilt grid shows positions with no
        ' gaps.
        IndexaContainer()
        glfGrid.MontaGrid()
        trgFaixaTempo.RowIndex = glfGrid.Dados.Index
        trgFaixaTempo.ColumnIndex = 1
        Call supVoltaCampo(trgFaixaTempo)

        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Clears the control and attaches a new clsGridData with five columns. Only CDFAIXA can be
    ''' edited, and IN_SITUACAO, ROW and nr_Sequencia are hidden. All earlier rows and the earlier
    ''' wrapper are dropped.
    ''' </summary>
    Private Sub subInicializaGrid()


        Me.trgFaixaTempo.Clear()
        glfGrid = New clsGridData
        glfGrid.Grid = trgFaixaTempo
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False

        glfGrid.Editavel = True

        trgFaixaTempo.ExitMode = SUGridSelectionExitMode.sugridExitModeFromHere
        glfGrid.AdicionaColuna("CDFAIXA", enuGridColumnType.gridText, "Código")
        With glfGrid.ColunaPorNome("CDFAIXA")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = False
            .Largura = 10
            .Tamanho = 10
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignLeft
            .ExibirBotaoConsulta = True
            .SaiVazio = True
            .SaiZerado = False
        End With


        glfGrid.AdicionaColuna("DSFAIXA", enuGridColumnType.gridText, "Descrição")
        With glfGrid.ColunaPorNome("DSFAIXA")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Largura = 25
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignLeft
        End With
        glfGrid.AdicionaColuna("IN_SITUACAO", enuGridColumnType.gridText, "IN_SITUACAO")
        With glfGrid.ColunaPorNome("IN_SITUACAO")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
            .Largura = 25
        End With
        glfGrid.AdicionaColuna("ROW", enuGridColumnType.gridNumeric, "ROW")
        With glfGrid.ColunaPorNome("ROW")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
            .Largura = 25
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignLeft

        End With
        glfGrid.AdicionaColuna("nr_Sequencia", enuGridColumnType.gridNumeric, "nr_Sequencia")
        With glfGrid.ColunaPorNome("nr_Sequencia")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
            .Largura = 5
            .AlinhamentoTitulo = SUGridAlignment.sugridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.sugridAlignLeft

        End With
        glfGrid.MontaGrid()

    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa


        Try


            ' glbCdAtivo is reset here, as it is at the end of Form_Load.
            glbCdAtivo = 0

            Screen6.MousePointer = vbHourglass

            ' Empties both the container and the control, leaving zero rows.
            glfGrid.Dados.DeleteAll()
            Me.trgFaixaTempo.Clear()
            Me.trgFaixaTempo.Rows = 0
            glfGrid.Atualiza()

            Screen6.MousePointer = vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies CD_FAIXA, DS_FAIXA, IN_SITUACAO and nr_Sequencia from the caller's container into a
    ''' freshly built grid, numbering ROW from 1. The caller's container is read to its end.
    ''' </summary>
    Sub CarregaDadosParaGrid(ByVal PclsContainer As clsContainer)
        Dim cont As Short

        cont = 1
        Call subInicializaGrid()
        PclsContainer.MoveFirst()
        Do While Not PclsContainer.EOF
            glfGrid.Dados.fieldByName("CDFAIXA").AsInteger = PclsContainer.fieldByName("CD_FAIXA").AsInteger
            glfGrid.Dados.fieldByName("DSFAIXA").AsString = PclsContainer.fieldByName("DS_FAIXA").AsString
            glfGrid.Dados.fieldByName("IN_SITUACAO").AsString = PclsContainer.fieldByName("IN_SITUACAO").AsString
            glfGrid.Dados.fieldByName("ROW").AsString = cont
            glfGrid.Dados.fieldByName("nr_Sequencia").AsInteger = PclsContainer.fieldByName("nr_Sequencia").AsInteger
            glfGrid.Dados.Insert()
            PclsContainer.MoveNext()
            cont = cont + 1
        Loop

        glfGrid.MontaGrid()
        glfGrid.Atualiza()
        ' Tells Form_Load to keep these rows instead of querying.
        locDadosCarregados = True

    End Sub

    ''' <summary>
    ''' Stores the keys that CarregaDados passes to Consulta, so it must be called before the form
    ''' loads when no container is preloaded.
    ''' </summary>
    Public Sub SetDadosFuncionario(ByVal PcdPessoa As Double, ByVal PcdMatricula As String, ByVal PsqContrato As Short, ByVal PDataDe As Date, ByVal PNR_Sequencia As Short)
        Loccdpessoa = PcdPessoa
        LoccdMatricula = PcdMatricula
        locSeqContrato = PsqContrato
        locDataDe = PDataDe
        glfnr_Sequencia = PNR_Sequencia
    End Sub

    Private Sub Form_Load()

        On Error GoTo Trata_Erro

        Screen6.MousePointer = vbHourglass

        Call ajustaPropriedadesPadrao(Me)

        Me.trgFaixaTempo.Clear()
        If Not locDadosCarregados Then
            Call CarregaDados()
        End If

        locDadosCarregados = False

        ' This applies only when exactly one row exists and its code is 0.
        If (glfGrid.Dados.Count = 1) And (glfGrid.Dados.fieldByName("CDFAIXA").AsInteger = 0) Then
            glfGrid.Dados.fieldByName("CDFAIXA").AsInteger = 0
            glfGrid.Dados.fieldByName("DSFAIXA").AsString = "Todos"
        End If
        glfGrid.Dados.Insert()
        glfGrid.Atualiza()

        Screen6.MousePointer = vbDefault

        glbCdAtivo = 0

        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Closes the global snapshot left open by CellValidate. On Error Resume Next ignores the error
    ''' raised when nothing is open.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next
        Call glbSnapShot.Close()

    End Sub

    Private Sub txtNmFuncionario_KeyDown(ByVal KeyCode As Short, ByVal Shift As Short)

        Try

            Screen6.MousePointer = vbHourglass

            Call Objeto_txtNmFuncionario_KeyDown(Me, KeyCode)

            Screen6.MousePointer = vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        On Error GoTo Trata_Erro

        Select Case parEvento

            Case "Cancela"
                ' Cancel clears the rows before unloading, so nothing is handed back.
                glfGrid.Dados.DeleteAll()
                Me.trgFaixaTempo.Clear()
                Unload6(Me)
            Case "OK"
                ' The container is handed over before Unload6 runs, while it still holds the
                ' edited rows.
                frmTempoAnterior.Controlador.CopiaContainerCodigoFaixaTempo(glfGrid.Dados)


                Unload6(Me)
        End Select

        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Blocks the grid's own deletion of a row flagged IN_SITUACAO when the employee has the
    ''' csContagemTempoServico attribute. If that attribute is missing for a flagged row,
    ''' PermiteExcluirRegistros keeps its earlier value.
    ''' </summary>
    Private Sub trgFaixaTempo_RowDelete(ByVal Row As Integer) Handles trgFaixaTempo.RowDelete
        On Error GoTo Trata_Erro


        glfGrid.Dados.Index = Row
        If glfGrid.Dados.Fields("IN_SITUACAO").Value = True Then
            glbAtributosFuncionais.dbGetAtributoPession("csContagemTempoServico", Loccdpessoa)
            If glbAtributosFuncionais.Encontrou Then

                Call supSMsgBox("O código não pode ser excluído pois foi utilizado para a contagem de Tempo de Serviço.", vbExclamation)

                glfGrid.PermiteExcluirRegistros = False
                glfGrid.PermiteInserirRegistros = True
            End If

        Else
            glfGrid.PermiteExcluirRegistros = True

        End If
        glfGrid.Atualiza()



        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Runs for each painted cell and moves the container index to that row, so after painting the
    ''' current record is the last row drawn. Flagged rows get FgColor 0 and a fixed BgColor.
    ''' </summary>
    Private Sub trgFaixaTempo_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgFaixaTempo.FetchAttributes
        On Error GoTo Trata_Erro

        glfGrid.Dados.Index = Row
        If glfGrid.Dados.Fields("IN_SITUACAO").Value = True Then
            FgColor = 0
            BgColor = 8454143
            glfGrid.PermiteInserirRegistros = True


        End If
        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Reads the current container record without repositioning it first. Flagged rows block
    ''' deletion, and the grid stays editable in both branches.
    ''' </summary>
    Private Sub trgFaixaTempo_RowChange() Handles trgFaixaTempo.RowChange

        On Error GoTo Trata_Erro

        If glfGrid.Dados.Fields("IN_SITUACAO").Value = True Then
            trgFaixaTempo.Editable = True
            glfGrid.PermiteExcluirRegistros = False
        Else
            trgFaixaTempo.Editable = True

        End If
        glfGrid.Atualiza()

        Exit Sub
Trata_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
