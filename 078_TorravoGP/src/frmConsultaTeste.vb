' Shows the result of a query in one grid and, for the row the user picks, related "escala"
' records in a second grid. On load the form creates one clsConsultaTeste and two clsGridData
' objects, and hands each grid's Dados to the query object as Dados or DadosEscala. Each option
' button calls Carrega with a report type and redraws the main grid. Clicking a main-grid row
' calls CarregaEscala with that row's CD_MATRICULA and SQ_CONTRATO and redraws the second grid.
' glfConsultaTeste must exist before either grid is set up, because setup writes into its
' properties.
Imports SULibrary

Friend Partial Class frmConsultaTeste
    Inherits Torravo.GP.frmBase
    ''' <summary>
    ''' Single query object shared by every handler; its Dados and DadosEscala are assigned from the
    ''' two grids during setup.
    ''' </summary>
    Private glfConsultaTeste As clsConsultaTeste
    Private WithEvents glfGrid As clsGridData
    Private WithEvents glfGridEscala As clsGridData
    ''' <summary>
    ''' Order matters here: glfConsultaTeste is created before the grid setup because both setup
    ''' routines assign to its properties, and a failure at any step skips the steps after it.
    ''' </summary>
    Private Sub Form_Load()
        Try
            Call modGPLIB.ajustaPropriedadesPadrao(Me)
            'Criando instância do objeto
            glfConsultaTeste = New clsConsultaTeste()
            ' Monta Grid da Consulta
            Call subIniciaGrid()
            ' Monta Grid da Escala
            Call subIniciaGridEscala()
        Catch
            ' Any error raised in the load steps is passed to supTrataErro together with the
            ' current Err object.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the main grid empty at load time; the option handlers fill it later by calling
    ''' Carrega and then the same MontaGrid and Atualiza pair.
    ''' </summary>
    Private Sub subIniciaGrid()
        ' Limpa objeto grafico
        trgConsultaTeste.Clear()
        'Criando instância do objeto
        glfGrid = New clsGridData()
        ' Associando grid de dados ao grid grafico
        glfConsultaTeste.Dados = glfGrid.Dados
        'Associando grid grafico a grid de dados
        glfGrid.Grid = trgConsultaTeste
        'Setando propriedades para manipulação do grid.
        glfGrid.PermiteInserirRegistros = True
        ' Together with Editavel = False below, these settings keep users from deleting or editing
        ' rows, so the grid only displays what Carrega loads.
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = False
        'Criando colunas do grid de dados
        glfGrid.AdicionaColuna("CD_MATRICULA", enuGridColumnType.TextColumn, "CD_MATRICULA   ")
        glfGrid.AdicionaColuna("SQ_CONTRATO", enuGridColumnType.TextColumn, "SQ_CONTRATO     ")
        glfGrid.AdicionaColuna("CD_PESSOA", enuGridColumnType.TextColumn, "CD_PESSOA   ")
        glfGrid.AdicionaColuna("NM_PESSOA", enuGridColumnType.TextColumn, "NM_PESSOA                                 ")
        glfGrid.AdicionaColuna("NR_CPF", enuGridColumnType.TextColumn, "NR_CPF            ")
        glfGrid.AdicionaColuna("NR_IDENTIDADE", enuGridColumnType.TextColumn, "NR_IDENTIDADE       ")
        glfGrid.AdicionaColuna("DT_EXPEDICAO_IDENTIDADE", enuGridColumnType.TextColumn, "DT_EXPEDICAO_IDENTIDADE   ")
        glfGrid.AdicionaColuna("NM_ORGAO_IDENTIDADE", enuGridColumnType.TextColumn, "NM_ORGAO_IDENTIDADE   ")
        glfGrid.AdicionaColuna("SG_UF_IDENTIDADE", enuGridColumnType.TextColumn, "SG_UF_IDENTIDADE   ")
        glfGrid.AdicionaColuna("CD_PAIS_IDENTIDADE", enuGridColumnType.TextColumn, "CD_PAIS_IDENTIDADE   ")
        glfGrid.AdicionaColuna("DT_NASCIMENTO", enuGridColumnType.TextColumn, "DT_NASCIMENTO   ")
        glfGrid.AdicionaColuna("CD_PAIS_NASCIMENTO", enuGridColumnType.TextColumn, "CD_PAIS_NASCIMENTO   ")
        glfGrid.AdicionaColuna("SG_UF_NASCIMENTO", enuGridColumnType.TextColumn, "SG_UF_NASCIMENTO    ")
        glfGrid.AdicionaColuna("CD_CIDADE_NASCIMENTO", enuGridColumnType.TextColumn, "CD_CIDADE_NASCIMENTO   ")
        glfGrid.AdicionaColuna("TP_SEXO", enuGridColumnType.TextColumn, "TP_SEXO  ")
        glfGrid.AdicionaColuna("CD_PAIS", enuGridColumnType.TextColumn, "CD_PAIS  ")
        glfGrid.AdicionaColuna("CD_UF", enuGridColumnType.TextColumn, "CD_UF    ")
        glfGrid.AdicionaColuna("CD_MUNICIPIO", enuGridColumnType.TextColumn, "CD_MUNICIPIO   ")
        glfGrid.AdicionaColuna("CD_LOGRADOURO", enuGridColumnType.TextColumn, "CD_LOGRADOURO    ")
        glfGrid.AdicionaColuna("NR_SEGMENTO", enuGridColumnType.TextColumn, "NR_SEGMENTO    ")
        glfGrid.AdicionaColuna("NR_ENDERECO", enuGridColumnType.TextColumn, "NR_ENDERECO    ")
        glfGrid.AdicionaColuna("DS_COMPL_LOGRADOURO", enuGridColumnType.TextColumn, "DS_COMPL_LOGRADOURO          ")
        glfGrid.AdicionaColuna("DS_ENDERECO", enuGridColumnType.TextColumn, "DS_ENDERECO                          ")
        glfGrid.AdicionaColuna("CD_CEP", enuGridColumnType.TextColumn, "CD_CEP            ")
        glfGrid.AdicionaColuna("CD_BAIRRO", enuGridColumnType.TextColumn, "CD_BAIRRO  ")
        glfGrid.AdicionaColuna("NM_BAIRRO", enuGridColumnType.TextColumn, "NM_BAIRRO                              ")
        glfGrid.AdicionaColuna("NR_FONE", enuGridColumnType.TextColumn, "NR_FONE             ")
        glfGrid.AdicionaColuna("NR_DDD", enuGridColumnType.TextColumn, "NR_DDD  ")
        glfGrid.AdicionaColuna("NR_CELULAR", enuGridColumnType.TextColumn, "NR_CELULAR              ")
        glfGrid.AdicionaColuna("DS_EMAIL_PESSOAL", enuGridColumnType.TextColumn, "DS_EMAIL_PESSOAL                ")
        glfGrid.AdicionaColuna("CD_CARGO", enuGridColumnType.TextColumn, "CD_CARGO")
        glfGrid.AdicionaColuna("CD_LOTACAO", enuGridColumnType.TextColumn, "CD_LOTACAO             ")
        glfGrid.AdicionaColuna("NM_LOTACAO", enuGridColumnType.TextColumn, "NM_LOTACAO                        ")
        glfGrid.AdicionaColuna("DT_ADMISSAO", enuGridColumnType.TextColumn, "DT_ADMISSAO  ")
        glfGrid.AdicionaColuna("DT_RESCISAO", enuGridColumnType.TextColumn, "DT_RESCISAO  ")
        glfGrid.AdicionaColuna("DS_EMAIL_COMERCIAL", enuGridColumnType.TextColumn, "DS_EMAIL_COMERCIAL             ")
        ' MontaGrid is called before Atualiza, the same order every handler in this form uses
        ' after new data is loaded.
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Builds the second grid in the same way as the main grid, but binds it to DadosEscala and to
    ''' trgEscala.
    ''' </summary>
    Private Sub subIniciaGridEscala()
        ' Limpa objeto grafico
        trgEscala.Clear()
        'Criando instância do objeto
        glfGridEscala = New clsGridData()
        ' Associando grid de dados ao grid grafico
        glfConsultaTeste.DadosEscala = glfGridEscala.Dados
        'Associando grid grafico a grid de dados
        glfGridEscala.Grid = trgEscala
        'Setando propriedades para manipulação do grid.
        glfGridEscala.PermiteInserirRegistros = True
        glfGridEscala.PermiteExcluirRegistros = False
        glfGridEscala.ExcluirLinhaVaziaAoSair = False
        glfGridEscala.Editavel = False
        'Criando colunas do grid de dados
        glfGridEscala.AdicionaColuna("CD_VERBA", enuGridColumnType.ListColumn, "CD_VERBA       ")
        glfGridEscala.AdicionaColuna("DS_VERBA", enuGridColumnType.TextColumn, "DS_VERBA                       ")
        glfGridEscala.AdicionaColuna("DT_MOVIMENTO", enuGridColumnType.TextColumn, "DT_MOVIMENTO     ")
        glfGridEscala.AdicionaColuna("NR_OCORRENCIA", enuGridColumnType.TextColumn, "NR_OCORRENCIA       ")
        glfGridEscala.AdicionaColuna("DT_INICIO_VALIDADE", enuGridColumnType.TextColumn, "DT_INICIO_VALIDADE   ")
        glfGridEscala.AdicionaColuna("DT_FIM_VALIDADE", enuGridColumnType.TextColumn, "DT_FIM_VALIDADE      ")
        glfGridEscala.AdicionaColuna("VL_MOVIMENTO", enuGridColumnType.TextColumn, "VL_MOVIMENTO ")
        glfGridEscala.MontaGrid()
        glfGridEscala.Atualiza()
    End Sub

    ''' <summary>
    ''' Carrega returns a Boolean. When it returns False, the handler exits without redrawing, so
    ''' the grid keeps whatever it showed before.
    ''' </summary>
    Private Sub optAlteracoes_Click() Handles optAlteracoes.Click
        Try
            If Not glfConsultaTeste.Carrega(enuTipoRelatorio.AlteracoesCadFunc) Then Exit Sub
            glfGrid.MontaGrid()
            glfGrid.Atualiza()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as optAlteracoes_Click, with CargaInicial as the report type.
    ''' </summary>
    Private Sub optCargaInicial_Click() Handles optCargaInicial.Click
        Try
            If Not glfConsultaTeste.Carrega(enuTipoRelatorio.CargaInicial) Then Exit Sub
            glfGrid.MontaGrid()
            glfGrid.Atualiza()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, with Desligamentos as the report type.
    ''' </summary>
    Private Sub optDesligamentos_Click() Handles optDesligamentos.Click
        Try
            If Not glfConsultaTeste.Carrega(enuTipoRelatorio.Desligamentos) Then Exit Sub
            glfGrid.MontaGrid()
            glfGrid.Atualiza()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, with NovasInclusoes as the report type.
    ''' </summary>
    Private Sub optNovasInclusoes_Click() Handles optNovasInclusoes.Click
        Try
            If Not glfConsultaTeste.Carrega(enuTipoRelatorio.NovasInclusoes) Then Exit Sub
            glfGrid.MontaGrid()
            glfGrid.Atualiza()
        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub TrueGrid1_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByVal Value As String)

    End Sub

    ''' <summary>
    ''' Shows the escala records for the clicked row. The second grid is redrawn only when
    ''' CarregaEscala returns True.
    ''' </summary>
    Private Sub trgConsultaTeste_Click() Handles trgConsultaTeste.Click
        Try
            ' The index is set through glfConsultaTeste.Dados, which was assigned from
            ' glfGrid.Dados during setup. The next line then reads the fields through
            ' glfGrid.Dados, so it expects the clicked row to be current there.
            glfConsultaTeste.Dados.Index = trgConsultaTeste.RowIndex
            ' SQ_CONTRATO is stored as text and converted with CShort, so a value of "2" becomes
            ' 2. An empty, non-numeric or out-of-range value such as "40000" raises an error,
            ' which is handled in the Catch below.
            If Not glfConsultaTeste.CarregaEscala(glfGrid.Dados.Fields("CD_MATRICULA").AsString, CShort(glfGrid.Dados.Fields("SQ_CONTRATO").AsString)) Then Exit Sub
            glfGridEscala.MontaGrid()
            glfGridEscala.Atualiza()

        Catch
            ' Errors from the row lookup, the conversion or the escala load all end up here.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
