' Keeps the shared module-level state of the Anexo 12 report and several of its routines: page
' layout for the spreadsheet output, the containers that gather report lines for XML, and a query
' loop that splits committed amounts per despesa. subMontaContainerXMLAnexo12 has to run before
' subInsereContainer or the getters are used, because every container field is Nothing until then.
' subInsereContainer fills one container per quadro: a description column creates the row and
' later columns fill its values. funRetornaContainerAnexo12 merges three of those containers into
' one, and subDestroiContainerXMLAnexo12 releases the same three. CalculaEmpenhadoEspecial walks
' an already open snpOrcado and adds into two module totals, so those totals have to be zeroed
' before a fresh run.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports JALVIVIK.Xbrl.App
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils.Tipo
Imports VBLibrary
Imports SULibrary

Partial Public Module modAnexo12
#Region "--- Variaveis Privadas (ýnica no módulo) ---"
    Private snpConfiguracaoRelatorio As DAORecordset
    Private snpRelatorio As DAORecordset
    ''' <summary>
    ''' Reused by CalculaEmpenhadoEspecial for a new sum query on every snpOrcado row, and closed
    ''' after each read, so it holds no open result between iterations.
    ''' </summary>
    Private snpDespesa As DAORecordset
    Private snpDespesaDotacao As DAORecordset
    ''' <summary>
    ''' Must be open and positioned before CalculaEmpenhadoEspecial runs; that loop reads its
    ''' cdDespesa and Especial columns and advances it until EOF.
    ''' </summary>
    Private snpOrcado As DAORecordset
    Private snpReceita As DAORecordset
    Private glfReceitaIndireta As clsContainer
    Private snpReceitaCorrecao As DAORecordset
    Private snpDespesaReduz As DAORecordset

    Private snpReceita211 As DAORecordset
    Private snpReceitaIndireta As DAORecordset
    Private snpDespesa46 As DAORecordset
    Private snpDespesa46Correcao As DAORecordset
    Private snpReceita211Correcao As DAORecordset
    Private snpReceitaRefinan As DAORecordset
    Private snpDespesa76e77 As DAORecordset


    Private glfReceitasIntra As clsContainer
    Private glfReceitasIntraCorrecao As clsContainer
    Private snpDespesaIntra As DAORecordset
    Private glfDespesaIntraRestosNProc As clsContainer

    Private glfPreencheCorFundo As Boolean

    Private locLinhaDeficit, locColunaDeficitA, locColunaDeficitB, locColunaDeficitC, locLinhaSuperavit,
    locColunaSuperavitA, locColunaSuperavitB, locColunaSuperavitC As Short

    Private locValorDeficitSuperavitA, locValorDeficitSuperavitB, locValorDeficitSuperavitC As Decimal

    'vari veis globais para o calculo do RPPS
    Private glfNivel As Short
    Private glfNivelImpressao As Short

    ''' <summary>
    ''' When Consolidado is False, its inGrupoUnidadeGestora text is appended directly after IN in
    ''' the SQL, so that text must already be a parenthesised list.
    ''' </summary>
    Private clsGrupoUnidadeGestora As objGrupoUnidadeGestora
    'Inicializacao da Linha de Controle, para poder utilizar as funcoes globais com esse relat rio
    Private glfLinhaControle As Short

    'V1.8
    Private glfReservaContingenciaRPPS As Boolean
    'FIM V1.8

    Private locvlArrecadado, locvlPrevisto, locvlDiferenca, locvlTotalArrecadado, locvlTotalPrevisto As Decimal
    Private locRecArrecadada, locRecPrevista, locDedArrecadado, locDedPrevisto, locSubArrecadado, locSubPrevisto As Decimal
    ''' <summary>
    ''' locvlEmpenhadoEsp and locvlEmpenhadoSupl are running totals that CalculaEmpenhadoEspecial
    ''' increases with +=; nothing in that routine resets them.
    ''' </summary>
    Private locVlOrcado, locvlEmpenhado, locvlEmpenhadoEsp, locvlEmpenhadoSupl, locvlEmpenhadoExtra, locvlEmpenhadoExtraSup As Decimal
    Private locvlTotPrevisao As Decimal
    Private locvlTotExecucao As Decimal

    'Objeto de Previs o e Credito
    Private locPrevRec As New objPrevisaoOrcamento

    Private glfPeriodo As String = "", locMascara As String = "", locNrSerie As New VB6FixedString(11), locUFPrefeitura As New VB6FixedString(2)
    Private locLinha As String = ""

    ''' <summary>
    ''' Period bounds are kept as strings. CalculaEmpenhadoEspecial passes them through
    ''' funSQLAjustaData for its BETWEEN filter, and subAjustaPagina2016 converts glfDataFinal with
    ''' CType to Date, so it must hold a date the current culture can parse.
    ''' </summary>
    Private glfDataInicial As String = "",
            glfDataFinal As String = ""

    Private glfPaginaInicial As String = "", glfCdUG As String = ""
    'Caso o grupo seja diferente de '' pegar apenas esse grupo

    'Controle Limpeza
    Private inGrupo As String = ""

    Private locPercen As Decimal
    Private locDespesaQuartoNivelZero As Boolean
    Private locNivel As Decimal

    Private locdespesaprincipal76 As Short
    Private locdespesaprincipal77 As Short

    Private snpDespesaDotacaoRPPSAlternativo As DAORecordset

    'Totalizadores Restos a Pagar - Execu   Executivo
    Private locVlLiquidadoAnt, locSaldoEstornoLiqRestos, locvlPagoNProcessado As Decimal

    ''' <summary>
    ''' These arrays are declared without bounds, so each stays Nothing until a ReDim gives it a
    ''' size.
    ''' </summary>
    Dim locVlExercAntExecutivo() As Decimal, locVlExercRefExecutivo() As Decimal, locVlProcPagExecutivo() As Decimal 'Pago no exerc cio refer ncia
    Private locVlProcPagExecutivoNProc() As Decimal
    Dim locVlInscrExecutivo() As Decimal, locVlCancelExecutivo() As Decimal, locVlCancelProcExecutivo() As Decimal 'Cancelados no exerc cio refer ncia
    Dim locvlLiquidadoExecutivo() As Decimal
    Dim locVlInscrAntExecutivo() As Decimal, locTotalExecutivo() As Decimal, locTotalGeral() As Decimal

    'Totalizadores Restos a Pagar - Execu   Legislativo
    Dim locVlExercAntLegislativo() As Decimal, locVlExercRefLegislativo() As Decimal, locVlProcPagLegislativo() As Decimal 'Pago no exerc cio refer ncia
    Private locVlProcPagLegislativoNProc() As Decimal 'Pago no exerc cio refer ncia
    Dim locVlInscrLegislativo() As Decimal, locVlCancelLegislativo() As Decimal, locVlCancelProcLegislativo() As Decimal 'Cancelados no exerc cio refer ncia
    Dim locvlLiquidadoLegislativo() As Decimal, locTotalLegislativo() As Decimal, locVlInscrAntLegislativo() As Decimal
    Dim locTotalIndireta() As Decimal

    Dim locImprimeSuperavit, locImprimeDeficit, locImprimiuDeducao As Boolean
    Private locCatReceita, locCategoria, locValor, locColuna, locPossuiReceitasIndiretas, locImprimeLinha As Short
    Private locCancelado As Short
    Private locTemIntra As Boolean

    'Valores
    Private locVlPrevisaoIni, locVlPrevisaoAno, locVlArrecadadoBim, locVlArrecadadoAno, locVlOrcadoIni As Decimal
    Private locVlCredAdic, locVlOrcadoAno, locVlEmpenhadoBim, locVlEmpenhadoAno, locVlLiquidadoBim As Decimal
    Private locVlLiquidadoAno, locVlDespesaPagaBim, locVlDespesaPagaAno, locVlPrevisaoIntraIni As Decimal
    Private locVlPrevisaoIntraAno, locVlArrecadadoIntraBim As Decimal
    Private locVlArrecadadoIntraAno, locVlOrcadoIntraIni, locVlCredAdicIntra As Decimal
    Private locVlOrcadoAnoIntra, locVlEmpenhadoIntraBim, locVlEmpenhadoIntraAno As Decimal
    Private locVlLiquidadoIntraBim, locVlLiquidadoIntraAno, locVlDespesaPagaIntraBim As Decimal
    Private locVlDespesaPagaIntraAno As Decimal

    'RPPS
    Private locVlPrevisaoIniR, locVlPrevisaoAnoR, locVlArrecadadoBimR, locVlArrecadadoAnoR, locVlOrcadoIniR As Decimal
    Private locVlCredAdicR, locVlOrcadoAnoR, locVlEmpenhadoBimR, locVlEmpenhadoAnoR, locVlLiquidadoBimR As Decimal
    Private locVlLiquidadoAnoR, locVlDespesaPagaBimR, locVlDespesaPagaAnoR As Decimal

    'Totais
    Private locTotalPrevisaoIni, locTotalPrevisaoAno, locTotalArrecadadoBim, locTotalArrecadadoAno, locTotalOrcadoIni As Decimal
    Private locTotalCredAdic, locTotalOrcadoAno, locTotalEmpenhadoBim, locTotalEmpenhadoAno, locTotalLiquidadoBim As Decimal
    Private locTotalLiquidadoAno, locTotalDespesaPagaBim, locTotalDespesaPagaAno As Decimal

    Private locdsTitulo1 As String = "", locdsTitulo2 As String = ""
    Private locdsComentario1 As String = "", locdsComentario2 As String = "", locdsComentario3 As String = ""
    Private locidImprimeRodape As String = ""
    Private glfValoresRelatorio As New clsContainer

    'Linha da Nota Explicativa
    Private locNotaExplicativa As String = ""
    Private locReservaRPPS As String = ""
    Private locTotalDespesas As String = ""

    Private locnrColunaFinal As Short
    Private locContador As Short
    'variaveis globais para preencher o faturamento por conta dos cabecalhos
    Private loccdCategoria() As Short, loccdOrgaoExecutivo() As Short, locdsOrgaoExecutivo() As String, loccdOrgaoLegislativo() As Short
    Private glfModelo As enumAnexo12Modelo
    Private glfQuadroXML As enumQuadrosAnexo12

    Private glfTipoGeracao As enuAnexosTipoGeracao
    Private glfMilhares As Boolean
    ''' <summary>
    ''' When set, subAjustaPagina2016 gives columns 4 to 13 a visible width and sets the page zoom
    ''' to 80 instead of 100.
    ''' </summary>
    Private glfPercentual As Boolean
    Private glfRestos As Boolean
    Private glfTransferencias As Boolean

    Private glfFormaApresentarIntra As Short

    Private glfExisteReceitaCorrecao As Boolean

    Private locLinhaXLS As Integer, locMascaraXLS As Short, locLinhaAtualXLS As Short, locLinhaProxXLS As Short, locFonteXLS As Short
    Private locLinhaSalva As Integer
    Private locIndiceLinha As Integer
    Private locnrSaltoLinhas As Short, locnrMargemSuperior As Short, locnrMargemEsquerda As Short

    Private glfSeparaQuadroSaldoExercicioAnterior As Boolean

    'Exibicao dos restos a pagar processados em quadros separados de quando n o processado - 2025
    Private glfSeparaQuadrosRestosProcENaoProc As Boolean

    Private glfRetornaNivelNoSQL As Boolean
    Private glfUtilizaContainer As Boolean

#End Region

#Region "-- Constantes Privadas (unica no modulo) ---"
    Const loccdRelatorio As Short = 103
    Const TEXTWIDTHVAL As Short = 135
    ''' <summary>
    ''' Four 11-character labels are packed back to back, so label n occupies characters (n-1)*11+1
    ''' to n*11 of the string.
    ''' </summary>
    Const Trimestre As String = "1.Trimestre2.Trimestre3.Trimestre4.Trimestre"
    ''' <summary>
    ''' The value is written as a comma list, which is the form a SQL IN clause takes inside its
    ''' parentheses.
    ''' </summary>
    Const GRUPO_ASSUNTO_IN_BANCO_CAIXA = "1,2,13"
#End Region

#Region " Variaveis Publicas utilizadas para a geração do XML "
    'campos do Cabeçalho
    'Campos comuns a todos os relatórios para a geração do XML
    'Campos que iram para o container e depois para o XML
    Private glfCReceitas,
           glfCSaldoExercicioAnterior,
           glfCDespesas,
           glfCRestos,
           glfCRestosNaoProcessados,
           glfCRestosProcessadosNPLiquidados As clsContainer
    Private glfCodigoMoeda As Integer
    Private glfMoedaUtilizaCotacao As Boolean
    Private glfCotacaoMoedaMedia As Double
    ''' <summary>
    ''' The getters return the live module containers themselves. All of them return Nothing before
    ''' subMontaContainerXMLAnexo12 has run, and the receitas, despesas and restos getters return
    ''' Nothing again after subDestroiContainerXMLAnexo12.
    ''' </summary>
    Public ReadOnly Property getDespesasAnexo12 As clsContainer
        Get
            Return glfCDespesas
        End Get
    End Property

    Public ReadOnly Property getRestosAnexo12 As clsContainer
        Get
            Return glfCRestos
        End Get
    End Property

    Public ReadOnly Property getRestosNaoProcessadosAnexo12 As clsContainer
        Get
            Return glfCRestosNaoProcessados
        End Get
    End Property

    Public ReadOnly Property getRestosProcessadosNPLiquidadosAnexo12 As clsContainer
        Get
            Return glfCRestosProcessadosNPLiquidados
        End Get
    End Property

    Public ReadOnly Property getReceitasAnexo12 As clsContainer
        Get
            Return glfCReceitas
        End Get
    End Property

    Public ReadOnly Property getSaldoExercicioAnteriorAnexo12 As clsContainer
        Get
            Return glfCSaldoExercicioAnterior
        End Get
    End Property

#End Region
#Region "Configura   o de Página 2016"
    ''' <summary>
    ''' Sets column widths and page setup for the 2016 layout. In both branches columns 1 and 2 get
    ''' width 1 as narrow margins and column 3 gets width 30 for the descriptions. With percentages,
    ''' all thirteen columns remain visible.
    ''' </summary>
    Private Sub subAjustaPagina2016()
        Dim lacColuna As Short

        If glfPercentual Then
            subXLSAjustaColuna(1, 1)
            subXLSAjustaColuna(2, 1)
            subXLSAjustaColuna(3, 30)
            subXLSAjustaColuna(4, 13)
            subXLSAjustaColuna(5, 13)
            subXLSAjustaColuna(6, 13)
            subXLSAjustaColuna(7, 13)
            subXLSAjustaColuna(8, 13)
            subXLSAjustaColuna(9, 13)
            subXLSAjustaColuna(10, 13)
            subXLSAjustaColuna(11, 13)
            subXLSAjustaColuna(12, 13)
            subXLSAjustaColuna(13, 13)
        Else
            ' Without percentages, this branch gives real widths only to columns 3 to 9; the loop
            ' below narrows columns 1 and 2 and hides the others it reaches.
            subXLSAjustaColuna(3, 30)
            subXLSAjustaColuna(4, 13)
            subXLSAjustaColuna(5, 13)
            subXLSAjustaColuna(6, 13)
            subXLSAjustaColuna(7, 13)
            subXLSAjustaColuna(8, 13)
            subXLSAjustaColuna(9, 11.43)
            ' The upper bound is 13 when glfDataFinal falls in month 12 and 12 otherwise. Tracing
            ' the conditions, columns 10 and 11 get width 0, and so does column 13 in the month-12
            ' case. Column 12 is skipped and keeps whatever width it already had.
            For lacColuna = 1 To If(Val(Month(CType(glfDataFinal, Date))) = 12, 13, 12)
                If lacColuna = 1 Or lacColuna = 2 Then
                    subXLSAjustaColuna(lacColuna, 1)
                ElseIf Not lacColuna = 3 And
                    Not lacColuna = 4 And
                    Not lacColuna = 5 And
                    Not lacColuna = 6 And
                    Not lacColuna = 7 And
                    Not lacColuna = 8 And
                    Not lacColuna = 9 And
                    Not lacColuna = 12 Then
                    subXLSAjustaColuna(lacColuna, 0)
                End If
            Next
        End If
        'Coloca pagina com cabeçalho
        subXLSAjustaPagina(glbnrMargemEsquerda,
                        glbnrMargemDireita,
                        glbnrMargemSuperior,
                        glbnrMargemInferior,
                        glbnrMargemCabecSuperior,
                        glbnrMargemCabecInferior,
                        glbnrOrientacao,
                        If(glfPercentual, 80, 100)) 'pontos percentuais

    End Sub
#End Region
    ''' <summary>
    ''' Creates fresh, empty containers for all six XML quadros and replaces any earlier ones, so
    ''' rows from a previous run are discarded. Field order matters, because subInsereContainer
    ''' reaches value fields by position and dsLinha and nrLinha take the first two slots of every
    ''' container.
    ''' </summary>
    Public Sub subMontaContainerXMLAnexo12()

        glfCReceitas = New clsContainer
        'Campos que ser o usados para montar o XML
        glfCReceitas.AddField("dsLinha", enuContainerDataType.String)
        glfCReceitas.AddField("nrLinha", enuContainerDataType.Integer)
        glfCReceitas.AddField("vlPrevInicial", enuContainerDataType.Currency)
        glfCReceitas.AddField("vlPrevAtualizada", enuContainerDataType.Currency)
        glfCReceitas.AddField("vlRecRealizadas", enuContainerDataType.Currency)
        glfCReceitas.AddField("vlSaldo", enuContainerDataType.Currency)

        glfCSaldoExercicioAnterior = New clsContainer
        'Campos que ser o usados para montar o XML
        glfCSaldoExercicioAnterior.AddField("dsLinha", enuContainerDataType.String)
        glfCSaldoExercicioAnterior.AddField("nrLinha", enuContainerDataType.Integer)
        glfCSaldoExercicioAnterior.AddField("vlPrevInicial", enuContainerDataType.Currency)
        glfCSaldoExercicioAnterior.AddField("vlPrevAtualizada", enuContainerDataType.Currency)
        glfCSaldoExercicioAnterior.AddField("vlRecRealizadas", enuContainerDataType.Currency)
        glfCSaldoExercicioAnterior.AddField("vlSaldo", enuContainerDataType.Currency)

        glfCDespesas = New clsContainer
        'Campos que ser o usados para montar o XML
        glfCDespesas.AddField("dsLinha", enuContainerDataType.String)
        glfCDespesas.AddField("nrLinha", enuContainerDataType.Integer)
        glfCDespesas.AddField("vlDotacaoInicial", enuContainerDataType.Currency)
        glfCDespesas.AddField("vlDotacaoAtualizada", enuContainerDataType.Currency)
        glfCDespesas.AddField("vlDotacaoDespEmpenhadas", enuContainerDataType.Currency)
        glfCDespesas.AddField("vlDotacaoDespLiquidadas", enuContainerDataType.Currency)
        glfCDespesas.AddField("vlDotacaoDespPagas", enuContainerDataType.Currency)
        glfCDespesas.AddField("vlSaldoDotacao", enuContainerDataType.Currency)


        glfCRestos = New clsContainer
        'Campos que ser o usados para montar o XML
        glfCRestos.AddField("dsLinha", enuContainerDataType.String)
        glfCRestos.AddField("nrLinha", enuContainerDataType.Integer)
        glfCRestos.AddField("vlExercicioAnt", enuContainerDataType.Currency)
        glfCRestos.AddField("vlExercicio3112", enuContainerDataType.Currency)
        glfCRestos.AddField("vlLiquidados", enuContainerDataType.Currency)
        glfCRestos.AddField("vlPagos", enuContainerDataType.Currency)
        glfCRestos.AddField("vlCancelados", enuContainerDataType.Currency)
        glfCRestos.AddField("vlSaldos", enuContainerDataType.Currency)

        glfCRestosNaoProcessados = New clsContainer
        'Campos que ser o usados para montar o XML
        glfCRestosNaoProcessados.AddField("dsLinha", enuContainerDataType.String)
        glfCRestosNaoProcessados.AddField("nrLinha", enuContainerDataType.Integer)
        glfCRestosNaoProcessados.AddField("vlExercicioAnt", enuContainerDataType.Currency)
        glfCRestosNaoProcessados.AddField("vlExercicio3112", enuContainerDataType.Currency)
        glfCRestosNaoProcessados.AddField("vlLiquidados", enuContainerDataType.Currency)
        glfCRestosNaoProcessados.AddField("vlPagos", enuContainerDataType.Currency)
        glfCRestosNaoProcessados.AddField("vlCancelados", enuContainerDataType.Currency)
        glfCRestosNaoProcessados.AddField("vlSaldos", enuContainerDataType.Currency)

        ' This container has no vlLiquidados field. From that point on, each following field sits
        ' one slot earlier than in glfCRestos, so the same column index reaches a different field
        ' name here.
        glfCRestosProcessadosNPLiquidados = New clsContainer
        'Campos que ser o usados para montar o XML
        glfCRestosProcessadosNPLiquidados.AddField("dsLinha", enuContainerDataType.String)
        glfCRestosProcessadosNPLiquidados.AddField("nrLinha", enuContainerDataType.Integer)
        glfCRestosProcessadosNPLiquidados.AddField("vlExercicioAnt", enuContainerDataType.Currency)
        glfCRestosProcessadosNPLiquidados.AddField("vlExercicio3112", enuContainerDataType.Currency)
        glfCRestosProcessadosNPLiquidados.AddField("vlPagos", enuContainerDataType.Currency)
        glfCRestosProcessadosNPLiquidados.AddField("vlCancelados", enuContainerDataType.Currency)
        glfCRestosProcessadosNPLiquidados.AddField("vlSaldos", enuContainerDataType.Currency)

    End Sub

    ''' <summary>
    ''' Builds a new container by loading the field definitions and then the rows of receitas,
    ''' despesas and restos, in that order. The saldo container and the two split restos containers
    ''' are not included. The three sources are read as they stand when the function is called.
    ''' </summary>
    Public Function funRetornaContainerAnexo12() As clsContainer
        funRetornaContainerAnexo12 = New clsContainer

        funRetornaContainerAnexo12.LoadFieldsFromContainer(glfCReceitas)
        funRetornaContainerAnexo12.LoadFromContainer(glfCReceitas, "", True)

        funRetornaContainerAnexo12.LoadFieldsFromContainer(glfCDespesas)
        funRetornaContainerAnexo12.LoadFromContainer(glfCDespesas, "", True)

        funRetornaContainerAnexo12.LoadFieldsFromContainer(glfCRestos)
        funRetornaContainerAnexo12.LoadFromContainer(glfCRestos, "", True)

    End Function

    ''' <summary>
    ''' Releases only receitas, despesas and restos. The saldo container and the two split restos
    ''' containers keep their contents until subMontaContainerXMLAnexo12 replaces them.
    ''' subInsereContainer must not target the three released quadros again until that routine has
    ''' rebuilt them.
    ''' </summary>
    Public Sub subDestroiContainerXMLAnexo12()


        glfCReceitas = Nothing
        glfCDespesas = Nothing
        glfCRestos = Nothing


    End Sub

    ''' <summary>
    ''' Routes one sheet cell to the container for the given quadro. A column from 1 to 3 is a
    ''' description: each such call inserts a new row holding the text and parLinha, so a line's
    ''' description must arrive before its values. A higher column is a value written to field index
    ''' parColuna - 1. For example, column 5 writes field index 4, and content that IsNumeric6
    ''' rejects is stored as 0. A quadro that is not listed is ignored.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parQuadroXML As enumQuadrosAnexo12, ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short)
        'Insere os valores no container
        Select Case parQuadroXML
            Case enumQuadrosAnexo12.qR43ReceitasOrcamentárias

                If parColuna <= 3 Then
                    glfCReceitas.Insert()
                    glfCReceitas.FieldByName("dsLinha").AsString = parConteudo
                    glfCReceitas.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' Receitas first look up the row whose nrLinha matches parLinha. If no
                    ' description was inserted for that line, the value is dropped without any
                    ' error.
                    If glfCReceitas.Locate("nrLinha", parLinha) Then
                        If Not VB6Methods.IsNumeric6(parConteudo) Then
                            glfCReceitas.Field(parColuna - 1).AsCurrency = 0
                        Else
                            glfCReceitas.Field(parColuna - 1).AsCurrency = parConteudo
                        End If
                    End If
                End If

            Case enumQuadrosAnexo12.qR43SaldodoExercícioAnterior

                If parColuna <= 3 Then
                    glfCSaldoExercicioAnterior.Insert()
                    glfCSaldoExercicioAnterior.FieldByName("dsLinha").AsString = parConteudo
                    glfCSaldoExercicioAnterior.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' No lookup is done here: the value goes to the container's current row. It
                    ' therefore relies on the values following their own description call, with no
                    ' other line inserted in between.
                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        glfCSaldoExercicioAnterior.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfCSaldoExercicioAnterior.Field(parColuna - 1).AsCurrency = parConteudo
                    End If
                End If

            Case enumQuadrosAnexo12.qR43DespesasOrcamentárias
                If parColuna <= 3 Then
                    glfCDespesas.Insert()
                    glfCDespesas.FieldByName("dsLinha").AsString = parConteudo
                    glfCDespesas.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' Despesas use the same nrLinha lookup as receitas, so a value lands on the
                    ' matching row or nowhere.
                    If glfCDespesas.Locate("nrLinha", parLinha) Then
                        If Not VB6Methods.IsNumeric6(parConteudo) Then
                            glfCDespesas.Field(parColuna - 1).AsCurrency = 0
                        Else
                            glfCDespesas.Field(parColuna - 1).AsCurrency = parConteudo
                        End If
                    End If
                End If

            Case enumQuadrosAnexo12.qR43RestosaPagar
                If parColuna <= 3 Then
                    glfCRestos.Insert()
                    glfCRestos.FieldByName("dsLinha").AsString = parConteudo
                    glfCRestos.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' Like the saldo quadro, restos values go to the current row without a lookup.
                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        glfCRestos.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfCRestos.Field(parColuna - 1).AsCurrency = parConteudo
                    End If
                End If
            ' Both split restos quadros also write to the current row. The
            ' processed-not-liquidated container has one field fewer, so its highest valid column
            ' index is one lower.
            Case enumQuadrosAnexo12.qR78RestosaPagarNãoProcessados
                If parColuna <= 3 Then
                    glfCRestosNaoProcessados.Insert()
                    glfCRestosNaoProcessados.FieldByName("dsLinha").AsString = parConteudo
                    glfCRestosNaoProcessados.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        glfCRestosNaoProcessados.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfCRestosNaoProcessados.Field(parColuna - 1).AsCurrency = parConteudo
                    End If
                End If
            Case enumQuadrosAnexo12.qR78RestosaPagarProcessadosNáoLiquidados
                If parColuna <= 3 Then
                    glfCRestosProcessadosNPLiquidados.Insert()
                    glfCRestosProcessadosNPLiquidados.FieldByName("dsLinha").AsString = parConteudo
                    glfCRestosProcessadosNPLiquidados.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        glfCRestosProcessadosNPLiquidados.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfCRestosProcessadosNPLiquidados.Field(parColuna - 1).AsCurrency = parConteudo
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' For each snpOrcado row, sums vlEmpenhadoLiquido for that despesa with idTipoDotacao 2 or 4
    ''' inside the period, then splits the sum against the row's Especial value. Example: 1,500
    ''' against Especial 1,000 adds 1,500 to locvlEmpenhadoEsp and 500 to locvlEmpenhadoSupl. A sum
    ''' of 800 adds only 800 to locvlEmpenhadoEsp. Exactly 1,000 takes the second branch and adds 0
    ''' to the supplementary total.
    ''' </summary>
    Private Sub CalculaEmpenhadoEspecial()
        Do While Not snpOrcado.EOF
            locVlCalculo = 0
            glbSQL = " SELECT SUM(vlEmpenhadoLiquido) As Empenhado "
            glbSQL = glbSQL & " FROM Despesa, DataView_Saldo_Despesa SaldoDespesa "
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "

            glbSQL = glbSQL & " AND Despesa.cdDespesa = " & snpOrcado("cdDespesa").Value

            glbSQL = glbSQL & " AND idTipoDotacao IN (2,4) "
            glbSQL = glbSQL & " AND dtMovimento BETWEEN " & modFuncoesString.funSQLAjustaData(glfDataInicial) & " And " & modFuncoesString.funSQLAjustaData(glfDataFinal)

            ' The join matches unidade gestora as well as cdDespesa, so only balance rows of the
            ' same unit are summed.
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "

            ' A consolidated group queries every unidade gestora; otherwise the sum is limited to
            ' the group's list.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' If the query cannot be opened, the routine leaves at once. snpOrcado stays on its
            ' current row, and the totals keep what earlier rows had already added.
            If Not supCreateRecordset(glbSQL,
                                  0,
                                  glbDatabaseMvto,
                                  glbDatabaseMvtoODBC,
                                  TipoRecordset.Padrao,
                                  glbPlataforma,
                                  snpDespesa) Then
                Exit Sub
            End If

            ' SUM yields NULL when no balance rows match, and such a despesa then adds nothing to
            ' either total.
            If Not IsNull(snpDespesa("Empenhado").Value) Then
                ' A sum strictly below Especial counts entirely as especial. From Especial upward,
                ' the excess goes to the supplementary total and the whole sum still goes to the
                ' especial total.
                If snpDespesa("Empenhado").Value < snpOrcado("Especial").Value Then
                    locvlEmpenhadoEsp += snpDespesa("Empenhado").Value
                Else
                    locVlCalculo = CDec(snpDespesa("Empenhado").Value)
                    locVlCalculo = snpDespesa("Empenhado").Value - snpOrcado("Especial").Value
                    locvlEmpenhadoSupl += locVlCalculo

                    locvlEmpenhadoEsp += snpDespesa("Empenhado").Value
                End If
            End If

            ' Closing here lets the next iteration reopen snpDespesa with a new query, and
            ' MoveNext is the only step that moves the loop toward EOF.
            snpDespesa.Close()
            snpOrcado.MoveNext()
        Loop

    End Sub

End Module
