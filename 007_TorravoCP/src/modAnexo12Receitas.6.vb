' Routes the Annex 12 report output either to the Excel layer in modSUEXCEL or, when XML
' generation is active, into per-table containers. In the IA generation mode, only the row cursor
' moves and nothing is written. glfTipoGeracao is the switch that every wrapper reads, locLinhaXLS
' is the shared row cursor, and glfQuadroXML chooses which container receives cell values.
' funInicializaRelatorio must run before any body rows. It normalises the month range, checks
' consortium expenses, opens the workbook in screen mode and writes the header block.
' subImprimeComentarioFinal closes the body, printing additional report information or a fallback
' comment.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo12Receitas

    ''' <summary>
    ''' Reads inPlanilha for the current user from the Usuario table and maps it to the local
    ''' Planilha value. Orgaos is returned only on an exact match; no matching user or any other
    ''' value yields Empresas.
    ''' </summary>
    Private Function funidTipoPlanilha() As Int16

        Const NOME_TABELA As String = "Usuario"

        On Error GoTo TrataErro

        Dim rec As DAORecordset
        Dim intIdTipoPlanilha As Int16

        'Correção SC 11365
        modSULIB.glbSQL = "SELECT inPlanilha FROM " & NOME_TABELA & " WHERE NmUsuario = " & """" & Replace(mdiPrincipal.stbMDI.UserName, """", """""") & """"
        'final da correção SC 11365

        modSUSQL.supCreateRecordset(modSULIB.glbSQL, SU_FALSE, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, SU_DBOFORWARDONLY, modSUSQL.glbPlataforma, rec)

        'Correção SC 11365
        If rec.EOF Then
            ' An empty forward-only recordset means the user has no row, so the Empresas layout is
            ' the default.
            intIdTipoPlanilha = Planilha.Empresas
        ElseIf rec.Fields("inPlanilha").Value = GARMETIX.Financeira.Dominio.TipoPlanilhaEnu.Orgaos Then
            ' The stored value is compared with the domain enum TipoPlanilhaEnu and translated to
            ' the module's own Planilha enumeration.
            intIdTipoPlanilha = Planilha.Orgaos
        Else
            intIdTipoPlanilha = Planilha.Empresas
        End If
        'final da correção SC 11365

        rec.Close()
        funidTipoPlanilha = intIdTipoPlanilha

        Exit Function

TrataErro:
        ' On any error the message is shown and the report in progress is finalised, so a failed
        ' lookup also ends the report run.
        modSULIB.supExibeMensagemDeErro()
        supFinalizaRelatorio()
        ' Leaving through the handler returns the Int16 default of 0, which matches neither branch
        ' above.
        Exit Function
    End Function

    ''' <summary>
    ''' In screen generation the cell goes to Excel with all formatting arguments. In XML generation
    ''' only content, row and column reach subInsereContainer, so formatting is dropped. In IA
    ''' generation the cell is discarded.
    ''' </summary>
    Private Sub subXLSImprimeCelula(parConteudo As Object, parLinha As Integer, parColuna As Int16, Optional parAlinhamento As String = "",
                                    Optional parTamFonte As Int16 = 0, Optional parEstiloFonte As XL_ESTILO = 0,
                                    Optional parNomeFonte As String = "", Optional parCorFonte As enuIndiceCores = 0,
                                    Optional parCorFundo As enuIndiceCores = 0, Optional parAlinhaVertical As String = "",
                                    Optional parFormato As XL_FORMATO = 0, Optional parFormatoPersonalizado As String = "",
                                    Optional parRetornoAutomatico As Boolean = False, Optional parRecuo As Int16 = 0)

        If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML And
           glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then

            Call modSUEXCEL.supXLSImprimeCelula(parConteudo, parLinha, parColuna,
                                                parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, parCorFonte,
                                                parCorFundo, parAlinhaVertical, parFormato, parFormatoPersonalizado,
                                                parRetornoAutomatico, parRecuo)
        Else

            If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then
                ' parColuna is passed here as this routine's own copy, so any remapping
                ' subInsereContainer makes to it never reaches the caller.
                Call subInsereContainer(parConteudo, parLinha, parColuna)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Keeps locLinhaXLS advancing identically in every mode, so row numbers stored as nrLinha in
    ''' the XML containers match the rows the Excel layout would use. For example, a cursor at 2
    ''' becomes 4 after an increment of 2.
    ''' </summary>
    Private Sub subXLSPulaLinha(parIncremento As Int16, ByRef parLinha As Integer)

        If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML And
           glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then
            Call modSUEXCEL.supXLSPulaLinha(parIncremento, parLinha)
        Else
            parLinha += parIncremento
        End If

    End Sub

    ''' <summary>
    ''' Returns True only after every header row is written. Each early exit leaves it False,
    ''' signalling the caller not to continue the report.
    ''' </summary>
    Private Function funInicializaRelatorio(parclsGrupoUnidadeGestora As objGrupoUnidadeGestora,
                                             chkMilharesValue As Boolean) As Boolean

        Dim strOpcoesDaImpressao As String = ""

        Try
            funInicializaRelatorio = False

            glfGrupoUnidadeGestora = parclsGrupoUnidadeGestora

            ' Val turns the month globals into numbers, so later string building and comparisons
            ' work on numeric months, e.g. "03" becomes 3.
            glfNrMesInicial = Val(glfNrMesInicial)
            glfnrMesFinal = Val(glfnrMesFinal)

            ' The consortium expense check can stop the report before any workbook is opened.
            If Not funVerificaImprimeDespesasInconsistentesConsorcioMod12() Then Exit Function

            ' The period runs from day 1 of the initial month to the last day of the final month,
            ' both within glbExercicio.
            Dim dtMesAnoIni As Date = VB6Methods.CDate6("01/" & glfNrMesInicial & "/" & glbExercicio)
            Dim dtMesAnoFim As Date = fugRetornaUltimoDiaMes(CDate("01/" & glfnrMesFinal & "/" & glbExercicio))

            ' This tag string is passed unchanged to the publishing and workbook initialisation
            ' calls below.
            strOpcoesDaImpressao = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:08>"

            ' Adds a right-hand header with page-count, date and time placeholders that the Excel
            ' layer fills in.
            strOpcoesDaImpressao = strOpcoesDaImpressao & "<CABECALHODIREITO=" & "Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>" &
                               ">" & "<IMPRESSAOPORPAGINA> "

            ' fugPublicaTB receives the accumulated options together with the exercise, the period
            ' dates and the management-unit group, and returns the options string used from here
            ' on.
            strOpcoesDaImpressao = fugPublicaTB(strOpcoesDaImpressao, CType(glbExercicio, Int16), 4, 5, 12, dtMesAnoIni, dtMesAnoFim, glfGrupoUnidadeGestora.cdGrupoUnidadeGestora)

            ' Only screen generation publishes the signers and opens the workbook. If either step
            ' fails, the function exits with False.
            If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
                If Not FugPublicarAssinantesRelatorio(loccdRelatorio, glfGrupoUnidadeGestora.cdGrupoUnidadeGestora, enuTipoSaidaRelatorio.enuExcel, strOpcoesDaImpressao) Then
                    Exit Function
                End If

                If Not supXLSInicializaRelatorio(loccdRelatorio, strOpcoesDaImpressao, True) Then Exit Function

                Call modSUEXCEL.supXLSTratadorEventos(New clsXLSTrataEventos)

            End If

            If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
                ' The spreadsheet type is looked up only for screen output. In other modes
                ' glfidTipoPlanilha keeps its existing value.
                glfidTipoPlanilha = funidTipoPlanilha()
            End If

            ' The header block starts on row 2 of the sheet, and the same starting row applies to
            ' the containers.
            locLinhaXLS = 2

            ' From exercise 2018 onward the header lines use alignment "E"; earlier exercises use
            ' "C". Each title is merged across columns 1 to 9.
            subXLSImprimeCelula(glbGenericas.NomeCliente & "-" & glbUFPrefeitura, locLinhaXLS, 1, If(glbExercicio >= 2018, "E", "C"))

            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)

            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", locLinhaXLS, 1, If(glbExercicio >= 2018, "E", "C"))
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)

            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("Demonstrativo das Receitas e Despesas com Ações e Serviços Públicos de Saúde", locLinhaXLS, 1, If(glbExercicio >= 2018, "E", "C"), , CType(ESTILO_NEGRITO, XL_ESTILO))
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", locLinhaXLS, 1, If(glbExercicio >= 2018, "E", "C"))

            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)
            subXLSPulaLinha(1, locLinhaXLS)


            ' Chooses one of three period captions. The year comes from glbDtMovimento, not
            ' glbExercicio. A period whose description contains "Bimestre" names the months from 1
            ' to the final month, then the bimester formed by the month before the final month and
            ' the final month itself; with a final month of 4 that pair is months 3 and 4.
            If InStr(funPeriodoExtenso(glfNrMesInicial, glfnrMesFinal, "DE"), "Bimestre") Then
                subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfnrMesFinal))) & " " & Year(VariaveisGlobais.glbDtMovimento) & "/Bimestre " & Trim(funMesExtenso(Val(glfnrMesFinal - 1))) & "-" & Trim(funMesExtenso(Val(glfnrMesFinal))), locLinhaXLS, 1, If(glbExercicio >= 2018, "E", "C"))
            ElseIf glfNrMesInicial = glfnrMesFinal Then
                subXLSImprimeCelula(Trim(funMesExtenso(glfnrMesFinal)) & " de " & Year(VariaveisGlobais.glbDtMovimento), locLinhaXLS, 1, If(glbExercicio >= 2018, "E", "C"))
            Else
                ' Any other range is shown as cumulative from month 1, followed by the selected
                ' initial and final months.
                subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfnrMesFinal))) & " " & Year(VariaveisGlobais.glbDtMovimento) & "/Meses " & Trim(funMesExtenso(Val(glfNrMesInicial))) & "-" & Trim(funMesExtenso(Val(glfnrMesFinal))), locLinhaXLS, 1, If(glbExercicio >= 2018, "E", "C"))
            End If
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)
            ' Skipping two rows leaves a blank row before the annex title line.
            subXLSPulaLinha(2, locLinhaXLS)

            ' The annex title is merged only over columns 1 to 6, which leaves column 9 free for
            ' the right-aligned currency unit on the same row.
            subXLSImprimeCelula("RREO – ANEXO 12 (LC 141/2012, art. 35)", locLinhaXLS, 1, "E", 8)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
            ' The unit label must agree with how the caller scales values, either thousands or
            ' whole reais.
            If chkMilharesValue = True Then
                subXLSImprimeCelula("R$ Milhares", locLinhaXLS, 9, "D", 8)
            Else
                subXLSImprimeCelula("R$ 1,00", locLinhaXLS, 9, "D", 8)
            End If
            subXLSPulaLinha(1, locLinhaXLS)

            funInicializaRelatorio = True

        Catch e As Exception
            ' Errors are reported to the user and the function returns False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' In new-row mode, inserts a container record and stores the row number and the description
    ''' text. Otherwise it writes a currency value into field parColuna of the current record, with
    ''' non-numeric content stored as 0. Values therefore land in the record most recently inserted,
    ''' so a row's label must be sent before its values.
    ''' </summary>
    Public Sub subSetaValores(parQUADRO As clsContainer, parColuna As Int16, parLinha As Int16, parConteudo As Object, Optional parNovaLinha As Boolean = False)

        Try
            If parNovaLinha Then
                parQUADRO.Insert()

                parQUADRO.FieldByName("nrLinha").AsInteger = parLinha
                parQUADRO.FieldByName("dsLinha").AsString = parConteudo
            Else
                If Not VB6Methods.IsNumeric6(parConteudo) Then
                    parQUADRO.Field(parColuna).AsCurrency = 0

                Else
                    parQUADRO.Field(parColuna).AsCurrency = parConteudo

                End If
            End If

        Catch e As Exception
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(e)

        End Try

    End Sub

    ''' <summary>
    ''' Works like subSetaValores but adds to the current field instead of overwriting it.
    ''' Non-numeric content is ignored rather than zeroed, so repeated calls accumulate totals.
    ''' </summary>
    Public Sub subSomaValores(parQUADRO As clsContainer, parColuna As Int16, parLinha As Int16, parConteudo As Object, parNovaLinha As Boolean)

        Try
            If parNovaLinha Then
                parQUADRO.Insert()

                parQUADRO.FieldByName("nrLinha").AsInteger = parLinha
                parQUADRO.FieldByName("dsLinha").AsString = parConteudo
            Else
                If VB6Methods.IsNumeric6(parConteudo) Then
                    parQUADRO.Field(parColuna).AsCurrency += parConteudo
                End If
            End If

        Catch e As Exception
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(e)
        End Try

    End Sub

    ''' <summary>
    ''' Translates an Excel column into a field index for the container chosen by glfQuadroXML.
    ''' Columns 1 and 2 create a new record with the row's label. A negative selector, or a value
    ''' outside 1 to 6, writes nothing.
    ''' </summary>
    Private Sub subInsereContainer(parConteudo As Object, parLinha As Integer, ByRef parColuna As Int16)

        Try
            If glfQuadroXML < 0 Then Exit Sub

            Select Case glfQuadroXML

                Case 1
                    ' Table 1 maps column 8 to field 6; every other column shifts down by one,
                    ' e.g. column 4 becomes field 3.
                    If parColuna = 8 Then
                        subSetaValores(glfQUADRO_1, parColuna - 2, parLinha, parConteudo, parColuna < 3)
                    Else
                        subSetaValores(glfQUADRO_1, parColuna - 1, parLinha, parConteudo, parColuna < 3)
                    End If

                Case 2
                    subSetaValores(glfQUADRO_2, parColuna - 1, parLinha, parConteudo, parColuna < 3)

                Case 3
                    ' Table 3 first rewrites column 8 as 4, so it lands in field 3.
                    If parColuna = 8 Then
                        parColuna = 4
                    End If
                    subSetaValores(glfQUADRO_3, parColuna - 1, parLinha, parConteudo, parColuna < 3)

                Case 4
                    ' Table 4 shifts every column down by two, so its label columns produce field
                    ' indexes 0 and below.
                    subSetaValores(glfQUADRO_4, parColuna - 2, parLinha, parConteudo, parColuna < 3)

                Case 5
                    ' Table 5 keeps columns 1 and 2 and sends column 8 to field 5; other columns
                    ' drop by two. The new-row test then uses the adjusted value, so columns 3 and
                    ' 4 become 1 and 2 and also insert a record.
                    If parColuna > 2 Then
                        If parColuna = 8 Then
                            parColuna = 5
                        Else
                            parColuna -= 2
                        End If
                    End If
                    subSetaValores(glfQUADRO_5, parColuna, parLinha, parConteudo, parColuna < 3)

                Case 6
                    subSetaValores(glfQUADRO_6, parColuna - 1, parLinha, parConteudo, parColuna < 3)

            End Select

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Like the other subXLS wrappers below, this forwards to modSUEXCEL only in screen generation
    ''' and does nothing for XML or IA, since containers have no layout.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas(parLinhaInicial As Integer, parColunaInicial As Int16, parLinhaFinal As Integer, parColunaFinal As Int16,
                                    Optional parOrientacao As Int16 = 0, Optional parAutoAjustarAltura As Boolean = False)

        If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML And
           glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then
            Call modSUEXCEL.supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
        End If

    End Sub

    Private Sub subXLSPoeBordas(parLinhaInicial As Integer, parColunaInicial As Int16, parLinhaFinal As Integer, parColunaFinal As Int16,
                                Optional parBeirada As XL_BORDAEXTERNA = 0, Optional parEspessura As Int16 = 0,
                                Optional parEstiloBorda As Int16 = 0, Optional parInterna As XL_BORDAINTERNA = 0,
                                Optional parEspessuraInterna As Int16 = 0, Optional parEstiloBordaInterna As Int16 = 0,
                                Optional parCorBorda As enuIndiceCores = 0, Optional parCorBordaInterna As enuIndiceCores = 0)

        If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML And
           glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then
            Call modSUEXCEL.supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura, parEstiloBorda,
                                            parInterna, parEspessuraInterna, parEstiloBordaInterna, parCorBorda, parCorBordaInterna)
        End If
    End Sub

    Private Sub subXLSAjustaPaginaUnica(Optional parOrientacao As Int16 = 0)

        If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML And
           glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then
            Call modSUEXCEL.supXLSAjustaPaginaUnica(parOrientacao)
        End If
    End Sub

    Private Sub subXLSNovaPagina(ByRef parLinha As Integer)

        If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML And
           glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then
            Call modSUEXCEL.supXLSNovaPagina(parLinha)
        End If
    End Sub

    Private Sub subXLSAjustaColuna(parColuna As Int16, Optional parLargura As Double = 0)

        If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML And
           glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then
            Call modSUEXCEL.supXLSAjustaColuna(parColuna, parLargura)
        End If
    End Sub

    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0, Optional ByVal parMargemDireita As Double = 0,
                                   Optional ByVal parMargemSuperior As Double = 0, Optional ByVal parMargemInferior As Double = 0,
                                   Optional ByVal parMargemCabecSuperior As Double = 0, Optional ByVal parMargemCabecInferior As Double = 0,
                                   Optional ByVal parOrientacao As Int16 = 0, Optional ByVal parReduzTamanho As Int16 = 0)

        If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML And
           glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then
            Call modSUEXCEL.supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior,
                                               parMargemCabecSuperior, parMargemCabecInferior, parOrientacao, parReduzTamanho)
        End If
    End Sub

    Private Sub subXLSFinalizaRelatorio(Optional parQuebraPagina As String = "", Optional parTitulo As String = "", Optional parNomeCliente As String = "",
                                        Optional ByVal parCentralizarPagina As Boolean = False, Optional parImprimirCabecalho As Boolean = True)

        If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML And
           glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then
            Call modSUEXCEL.supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)
        End If
    End Sub

    ''' <summary>
    ''' Public, unlike the sibling wrappers, but it follows the same generation-mode rule.
    ''' </summary>
    Public Sub subXLSPintaCelulas(parLinhaInicial As Integer, parColunaInicial As Int16, parLinhaFinal As Integer,
                                  parColunaFinal As Int16, Optional parCorFundo As enuIndiceCores = 0, Optional parSombreamento As Int16 = 0)

        If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML And
           glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then
            Call modSUEXCEL.supXLSPintaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parCorFundo, parSombreamento)
        End If
    End Sub

    ''' <summary>
    ''' Leaves two blank rows, then asks for additional report information for the unit and period
    ''' at the cursor, spanning 9 columns.
    ''' </summary>
    Private Sub subImprimeComentarioFinal(parCdUG As String)
        Dim blnImprimiu As Boolean

        Try
            subXLSPulaLinha(2, locLinhaXLS)

            blnImprimiu = fugImprimeInformacaoAdicionalRelatorio(parCdUG,
                                                                 loccdRelatorio,
                                                                 enuTipoSaidaRelatorio.enuExcel, VB6Methods.CDate6("01/" & glfNrMesInicial & "/" & glbExercicio),
                                                                 fugRetornaUltimoDiaMes(CDate("01/" & glfnrMesFinal & "/" & glbExercicio)),
                                                                 locLinhaXLS, 9)
            ' The standard closing comment is printed only when no additional information was
            ' printed.
            If Not blnImprimiu Then Call ImprimeComentarioFinal()

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

End Module
