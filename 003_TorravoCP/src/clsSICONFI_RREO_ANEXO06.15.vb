' Each Excel helper sends output to the spreadsheet routines only while glfGeracaoRelatorio is
' True. Otherwise, cell writes become records in the receitas, despesas or metas fiscais container
' picked by glfQuadroXLS, and layout calls are dropped. GerarRelatorio_Apartir_2018 stores its
' arguments in the class's glf fields, may swap in caller-supplied containers, and rebuilds their
' field layouts. It then reads the report configuration and loads revenue, expense, restos a pagar
' and accounting-balance data through SQL built by clsRreoAnexo07, before handing off to the 2019
' or 2018 assembly routine by exercise year. glfGeracaoRelatorio and the container layouts must be
' set before any helper writes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUWIN
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.clsSUUtils

Partial Public Class clsSICONFI_RREO_ANEXO06

    '' Parâmetros adicionais para Excel



    '*---------------------------------------------------------------------------
    Private Sub subXLSPulaLinha(ByVal parIncremento As Short, ByRef parLinha As Integer)
        ' insere determinado número de linhas para poder sair nova página somente se tiver conteúdo
        If glfGeracaoRelatorio Then
            supXLSPulaLinha(parIncremento, parLinha)
        Else
            ' Outside report mode the row counter still advances by the same amount, so later row
            ' numbers match in both modes; for example, row 10 with increment 2 becomes 12.
            parLinha = parLinha + parIncremento
        End If
    End Sub
    ''' <summary>
    ''' All the formatting options reach the spreadsheet routine only in report mode; in container
    ''' mode only content, row and column are used.
    ''' </summary>
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short, Optional ByVal parAlinhamento As String = "", Optional ByVal parTamFonte As Short = 0, Optional ByVal parEstiloFonte As XL_ESTILO = 0, Optional ByVal parNomeFonte As String = "", Optional ByVal parCorFonte As enuIndiceCores = 0, Optional ByVal parCorFundo As enuIndiceCores = 0, Optional ByVal parAlinhaVertical As String = "", Optional ByVal parFormato As XL_FORMATO = 0, Optional ByVal parFormatoPersonalizado As String = "", Optional ByVal parRetornoAutomatico As Boolean = False, Optional ByVal parRecuo As Short = 0)
        If glfGeracaoRelatorio = True Then
            supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, parCorFonte, parCorFundo, parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else
            ' The quadro passed is glfQuadroXLS, so the caller must set that field to 1, 2 or 3
            ' before writing cells; any other value stores nothing.
            subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna)
        End If
    End Sub
    ''' <summary>
    ''' Merging, borders, page breaks, column widths, page setup and finishing have no container
    ''' equivalent, so these wrappers do nothing outside report mode.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parOrientacao As Short = 0, Optional ByVal parAutoAjustarAltura As Boolean = False)
        If glfGeracaoRelatorio = True Then
            supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
        End If
    End Sub
    Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parBeirada As XL_BORDAEXTERNA = 0, Optional ByVal parEspessura As Short = 0, Optional ByVal parEstiloBorda As Short = 0, Optional ByVal parInterna As XL_BORDAINTERNA = 0, Optional ByVal parEspessuraInterna As Short = 0, Optional ByVal parEstiloBordaInterna As Short = 0, Optional ByVal parCorBorda As enuIndiceCores = 0, Optional ByVal parCorBordaInterna As enuIndiceCores = 0)
        If glfGeracaoRelatorio = True Then
            supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura, parEstiloBorda, parInterna, parEspessuraInterna, parEstiloBordaInterna, parCorBorda, parCorBordaInterna)
        End If
    End Sub
    ''' <summary>
    ''' Outside report mode parLinha is left unchanged, unlike subXLSPulaLinha, which still advances
    ''' it.
    ''' </summary>
    Private Sub subXLSNovaPagina(ByRef parLinha As Integer)
        If glfGeracaoRelatorio = True Then
            supXLSNovaPagina(parLinha)
        End If
    End Sub
    Private Sub subXLSAjustaColuna(ByVal parColuna As Short, Optional ByVal parLargura As Double = 0)
        If glfGeracaoRelatorio = True Then
            supXLSAjustaColuna(parColuna, parLargura)
        End If
    End Sub
    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0, Optional ByVal parMargemDireita As Double = 0, Optional ByVal parMargemSuperior As Double = 0, Optional ByVal parMargemInferior As Double = 0, Optional ByVal parMargemCabecSuperior As Double = 0, Optional ByVal parMargemCabecInferior As Double = 0, Optional ByVal parOrientacao As Short = 0, Optional ByVal parReduzTamanho As Short = 0)
        If glfGeracaoRelatorio = True Then
            supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, parMargemCabecSuperior, parMargemCabecInferior, parOrientacao, parReduzTamanho)
        End If
    End Sub
    Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", Optional ByVal parTitulo As String = "", Optional ByVal parNomeCliente As String = "", Optional ByVal parCentralizarPagina As Boolean = False, Optional ByVal parImprimirCabecalho As Boolean = True)
        If glfGeracaoRelatorio = True Then
            supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)
        End If
    End Sub
    ''' <summary>
    ''' Turns one spreadsheet cell write into container data: a write to a key column opens a new
    ''' record, and later columns fill currency fields of that record by position.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parQuadroXML As Short, ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short)
        ' The target container is chosen from glfQuadroXLS; the parQuadroXML argument is not
        ' consulted.
        Select Case glfQuadroXLS
            Case 1 ' Receitas Primarias
                ' Any column 3 or lower appends a new record and stores the content as its chave,
                ' so each write to one of these columns starts a separate record.
                If parColuna <= 3 Then
                    glfReceitasPrimarias.Insert()
                    glfReceitasPrimarias.FieldByName("chave").AsString = CType(parConteudo, String)
                Else
                    ' Non-numeric content, such as empty text, is stored as zero instead of being
                    ' converted to Decimal.
                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        ' Columns are shifted by one: a value written to column 4 goes to
                        ' Field(3), and column 5 goes to Field(4).
                        glfReceitasPrimarias.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfReceitasPrimarias.Field(parColuna - 1).AsCurrency = CType(parConteudo, Decimal)
                    End If
                End If

            ' Same rules as the receitas case, applied to the despesas container.
            Case 2 ' Despesas primarias
                If parColuna <= 3 Then
                    glfDespesasPrimarias.Insert()
                    glfDespesasPrimarias.FieldByName("chave").AsString = CType(parConteudo, String)
                Else
                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        glfDespesasPrimarias.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfDespesasPrimarias.Field(parColuna - 1).AsCurrency = CType(parConteudo, Decimal)
                    End If
                End If
            Case 3 ' Metas Fiscais 
                ' Here only column 1 opens a record, and values use the column number unshifted,
                ' so column 2 writes Field(2).
                If parColuna <= 1 Then
                    glfMetasFiscais.Insert()
                    glfMetasFiscais.FieldByName("chave").AsString = CType(parConteudo, String)
                Else
                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        glfMetasFiscais.Field(parColuna).AsCurrency = 0
                    Else
                        glfMetasFiscais.Field(parColuna).AsCurrency = CType(parConteudo, Decimal)
                    End If
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Resets the three containers and defines their fields. The order of the AddField calls fixes
    ''' the positions that subInsereContainer writes to by column number, so reordering or inserting
    ''' fields moves values into different columns.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo06()

        glfReceitasPrimarias.DeleteAll()
        ' Both records and fields are cleared, so each report run starts from an empty, freshly
        ' shaped container, including one supplied by the caller.
        glfReceitasPrimarias.DeleteFields()
        glfReceitasPrimarias.AddField("chave", enuContainerDataType.CONTAINER_CHAR)
        glfReceitasPrimarias.AddField("nrLinha", enuContainerDataType.CONTAINER_CHAR)
        glfReceitasPrimarias.AddField("vlPrevisaoAtualizada", enuContainerDataType.CONTAINER_CURRENCY)
        glfReceitasPrimarias.AddField("vlReceitaRealizadaAteBimestreAnoCorrente", enuContainerDataType.CONTAINER_CURRENCY)
        glfReceitasPrimarias.AddField("vlReceitaRealizadaAteBimestreAnoAnterior", enuContainerDataType.CONTAINER_CURRENCY)
        glfReceitasPrimarias.AddField("Descricao", enuContainerDataType.CONTAINER_MEMO)


        glfDespesasPrimarias.DeleteAll()
        glfDespesasPrimarias.DeleteFields()
        glfDespesasPrimarias.AddField("chave", enuContainerDataType.CONTAINER_CHAR)
        glfDespesasPrimarias.AddField("nrLinha", enuContainerDataType.CONTAINER_CHAR)
        glfDespesasPrimarias.AddField("vlDotacaoAtualizada", enuContainerDataType.CONTAINER_CURRENCY)
        glfDespesasPrimarias.AddField("vlDespesaEmpenhadaAteBimestreAnoCorrente", enuContainerDataType.CONTAINER_CURRENCY)
        glfDespesasPrimarias.AddField("vlDespesaEmpenhadaAteBimestreAnoAnterior", enuContainerDataType.CONTAINER_CURRENCY)
        glfDespesasPrimarias.AddField("vlDespesaLiquidadaAteBimestreAnoCorrente", enuContainerDataType.CONTAINER_CURRENCY)
        glfDespesasPrimarias.AddField("vlDespesaLiquidadaAteBimestreAnoAnterior", enuContainerDataType.CONTAINER_CURRENCY)
        glfDespesasPrimarias.AddField("vlDespesaPagaAteBimestreAnoCorrente", enuContainerDataType.CONTAINER_CURRENCY)
        glfDespesasPrimarias.AddField("vlDespesaInscritaRestosAPagarNaoProcessadoAnoCorrente", enuContainerDataType.CONTAINER_CURRENCY)
        glfDespesasPrimarias.AddField("vlDespesaInscritaRestosAPagarNaoProcessadoAnoAnterior", enuContainerDataType.CONTAINER_CURRENCY)

        glfDespesasPrimarias.AddField("vlRPProcessadoPago", enuContainerDataType.CONTAINER_CURRENCY)
        glfDespesasPrimarias.AddField("vlRPNaoProcLiquidado", enuContainerDataType.CONTAINER_CURRENCY)
        glfDespesasPrimarias.AddField("vlRPNaoProcPago", enuContainerDataType.CONTAINER_CURRENCY)

        glfDespesasPrimarias.AddField("Descricao", enuContainerDataType.CONTAINER_MEMO)

        ' Metas Fiscais - Resultado Nominal
        glfMetasFiscais.DeleteAll()
        glfMetasFiscais.DeleteFields()
        glfMetasFiscais.AddField("chave", enuContainerDataType.CONTAINER_CHAR)
        glfMetasFiscais.AddField("nrLinha", enuContainerDataType.CONTAINER_CHAR)
        glfMetasFiscais.AddField("vlCorrente", enuContainerDataType.CONTAINER_CURRENCY)
        glfMetasFiscais.AddField("vlPeriodoAnterior", enuContainerDataType.CONTAINER_CURRENCY)
        glfMetasFiscais.AddField("Descricao", enuContainerDataType.CONTAINER_MEMO)

        ' Only the metas fiscais container carries this integer field, and it is placed after
        ' Descricao.
        glfMetasFiscais.AddField("QuadroDividaConsolidada", enuContainerDataType.CONTAINER_DBLONGINT)


    End Sub

    '*---------------------------------------------------------------------------

    Public Overloads Sub GerarRelatorio_Apartir_2018(ByVal parCdRelatorio As Short,
                            ByVal parCdUG As Short,
        ByVal parDsUG As String,
        ByVal parUGRPPS As String,
        ByVal pardtMesInicial As Short,
        ByVal pardtMesFinal As Short,
        ByVal parDsMeCaption As String,
        ByVal parChkMilharesValue As Short,
        ByVal parGeracaoRelatorio As Boolean,
        Optional ByVal parClsReceitasPrimarias As clsContainer = Nothing,
        Optional ByVal parClsDespesasPrimarias As clsContainer = Nothing,
        Optional ByVal parClsResultadoNominal As clsContainer = Nothing)

        ' Definicao de variáveis
        Dim rec As DAORecordset
        ' The glf fields assigned below are read by the helpers above and by the assembly
        ' routines, so they are set before any output; strSQL holds each data query in turn.
        Dim strSQL As String = ""

		' Inicializa variaveis globais
		glfCdRelatorio = parCdRelatorio
		glfCdUG = parCdUG
		glfUGRPPS = parUGRPPS

		glfDtMesInicial = pardtMesInicial
		glfDtMesFinal = pardtMesFinal
		glfChkMilharesValue = parChkMilharesValue
		glfDsUG = parDsUG

		' Decides for the whole run whether the helpers write the workbook or fill containers.
		glfGeracaoRelatorio = parGeracaoRelatorio

        ' Only the receitas argument is tested. When it is supplied, all three globals take what
        ' the caller passed, so a caller filling containers should pass all three; they are then
        ' cleared and reshaped just below.
        If Not parClsReceitasPrimarias Is Nothing Then
            glfReceitasPrimarias = parClsReceitasPrimarias
            glfDespesasPrimarias = parClsDespesasPrimarias
            glfMetasFiscais = parClsResultadoNominal

		End If

		' Limpa tabela de itens e tabela auxiliar
        subMontaContainer_RREO_Anexo06()


        'Define valores iniciais
		glfNrSaltoLinhas = 0
		' These defaults stand when the configuration query finds no row: no skipped lines, empty
		' comments and footer printing on.
		glfDsComentario1 = ""
		glfDsComentario2 = ""
		glfDsComentario3 = ""
		glfIdImprimeRodape = "S"

        glbFuncao = parDsMeCaption

        ' For example, exercise 2020 with months 1 to 6 gives "Relatório LRF 2020 Anexo 06: Meses
        ' 1 a 6".
        glbServico = String.Format("Relatório LRF {0} Anexo 06: Meses {1} a {2}", glbExercicio, glfDtMesInicial, glfDtMesFinal)

        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        ' cdRelatorio is a number, so it is concatenated without quotes.
        glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio


        ' Pega Configurações do RREO no extra-banco
        If supCreateRecordset(glbSQL, 0,
                      glbDatabaseCP, glbDataBaseCPODBC,
                      TipoRecordset.ForwardOnly, glbPlataforma, rec) = True Then

            ' Verifica se exitem configurações
            If rec.EOF = False Then
                ' Carrega variáveis
                glfNrSaltoLinhas = rec("nrLinhasSalto").Value
                glfDsComentario1 = rec("dsComentario1").Value
                glfDsComentario2 = rec("dsComentario2").Value
                glfDsComentario3 = rec("dsComentario3").Value
                ' idRodape 1 maps to "S"; any other value, including 0, maps to "N".
                glfIdImprimeRodape = If(rec("idRodape").Value = 1, "S", "N")
            End If

            ' The configuration recordset is closed before the movement database is queried; all
            ' the data loads run only if the configuration query itself succeeded.
            rec.Close()

            ' Current-year and prior-year revenue for the same months are joined with UNION ALL,
            ' which keeps duplicate rows, and one ORDER BY clause is appended after both parts.
            strSQL = clsRreoAnexo07.MontaSQLReceitasTodosNiveis(Val(glfCdUG), glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal))

            strSQL = strSQL & " UNION ALL "
            strSQL = strSQL & clsRreoAnexo07.MontaSQLReceitasTodosNiveis_AnoAnterior(Val(glfCdUG), glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal))

            strSQL = strSQL & clsRreoAnexo07.MontaSQLReceitasTodosNiveisOrderby()

            ' Any failed load jumps to fim, so neither assembly routine runs.
            If glfValoresReceitas.LoadFromSQL(strSQL, glbDatabaseMvtoODBC) = False Then GoTo fim

            ' Expenses follow the same pattern as revenue: current year, UNION ALL prior year,
            ' then the ordering clause.
            strSQL = clsRreoAnexo07.FunMontaSQLDespesas(Val(glfCdUG), glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal))

            strSQL = strSQL & " UNION ALL "
            strSQL = strSQL & clsRreoAnexo07.FunMontaSQLDespesasAnoAnt(Val(glfCdUG), glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal))

            strSQL = strSQL & clsRreoAnexo07.MontaSQLDespesasNiveisOrderby()
            If glfValoresDespesas.LoadFromSQL(strSQL, glbDatabaseMvtoODBC) = False Then GoTo fim


            ' ----------------------------
            ' adiciona as despesas dos restos a pagar

            strSQL = clsRreoAnexo07.funMontaSQL_RestosAPagar(Val(glfCdUG), Val(glfDtMesFinal), False)



            ' The restos a pagar query has no UNION; only the ordering clause is appended, and it
            ' is filtered by UG and final month alone.
            strSQL = strSQL & clsRreoAnexo07.MontaSQLDespesasNiveisOrderby()
            ' This loads into the same glfValoresDespesas container as the expense query, but with
            ' extra arguments that the first load does not pass.
            If glfValoresDespesas.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, True) = False Then GoTo fim
            ' ------------------------------


            Dim vdtFinalAno As Date


            Dim vdtInicialAno As Date
            ' Balances start on 1 January of the exercise, whatever initial month was chosen.
            vdtInicialAno = VB6Methods.CDate6("01/01/" & glbExercicio)


            ' The end date is what fugRetornaUltimoDiaMes returns for the first day of the final
            ' month; for exercise 2019 and month 6 it is computed from "01/6/2019".
            vdtFinalAno = fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & glfDtMesFinal & "/" & glbExercicio))


            strSQL = clsRreoAnexo07.funMontaSQL_SaldosContabeis(Val(glfCdUG), vdtInicialAno, vdtFinalAno, True)

            ' The final argument True differs from the other loads and is passed only to the
            ' balance query builder.
            If glfValoresContabeis.LoadFromSQL(strSQL, glbDatabaseMvtoODBC) = False Then GoTo fim




            ' Exercises from 2019 onward use the 2019 layout; Exit Sub keeps the 2018 routine from
            ' also running over the same loaded data.
            If glbExercicio >= 2019 Then
                MontaContainerRelatorio_2019()
				Exit Sub
			End If

			' Reached only for exercises before 2019.
			MontaContainerRelatorio_2018()

		End If

' Target of every failed load; the method ends with whatever data was loaded up to that point.
fim:
	End Sub

End Class
