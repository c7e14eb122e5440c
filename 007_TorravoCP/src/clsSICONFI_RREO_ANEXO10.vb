' Builds the pension-regime actuarial projection statement (RREO annex 10) from
' LDOTabProjecaoAtuarial, either as an Excel worksheet or as rows in a clsContainer.
' GerarRelatorio loads the report settings and the yearly totals of plan type 1 into snfRelTabela,
' then ImprimeXLS2007 walks that recordset. When generating for exercise 2017 or later,
' ImprimeXLSFinanceiro reuses the same recordset field for plan type 2. Every output call goes
' through a sub* wrapper that checks glfGeracaoRelatorio: in generation mode it calls the sup* XLS
' layer, otherwise only the row counter moves and cell values are diverted into the container.
' While rows are walked, the totals for the movement year and for 10, 20 and 35 years later are
' stored in the fields behind the ObterArray properties, so those properties hold data only after
' GerarRelatorio has run.
#Region " Imports "

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

#End Region

''' <summary>
''' COM-visible report class; the ProgId lets late-bound callers create it by that name, and the
''' fields below carry state between GerarRelatorio and the private printing routines.
''' </summary>
<VBLibrary.VB6ObjectAttribute("CPRel.clsSICONFI_RREO_ANEXO10"),
VBLibrary.VB6AnnotationAttribute(GlobalClass:=True),
System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RREO_ANEXO10")>
Public Class clsSICONFI_RREO_ANEXO10

#Region " Declarações e Construtores "

    'Rotina Globais da Empresa
    Private objIAGlobals As New clsIAGlobals
    'Variavel usada para imprimir no arquivo
    Private glfLinha As String = ""
    ''' <summary>
    ''' Current worksheet row, advanced by every subXLSPulaLinha call and shared by the header, data
    ''' and footer routines.
    ''' </summary>
    Private glfLinhaXLS As Integer
    Private glfCdRelatorio As Int16
    Private glfChkMilharesValue As Int16
    ''' <summary>
    ''' Divisor applied to every monetary value: 1000 when the thousands option is 1, otherwise 1.
    ''' </summary>
    Private glfMilhares As Int16
    ''' <summary>
    ''' Number-format index passed with each monetary cell; chosen together with glfMilhares so the
    ''' mask matches the scale.
    ''' </summary>
    Private glfMascaraXLS As Int16 'numero da mascara formatada no XLS
    Private glfNrSaltoLinhas As Int16
    ''' <summary>
    ''' Last projected year found for the reference exercise; printed in the header as the end of
    ''' the period range.
    ''' </summary>
    Private glfUltimoExercicio As Int16
    Private glfDsComentario1 As String = ""
    Private glfDsComentario2 As String = ""
    Private glfDsComentario3 As String = ""
    ''' <summary>
    ''' "S" or "N" from idRodape in ConfiguracaoRelatorio; stays empty when no configuration row
    ''' exists, and ImprimeComentarioFinal then still exits because all three comments are empty
    ''' too.
    ''' </summary>
    Private glfIdImprimeRodape As String = ""
    ' Número do quadro
    Private glfQuadroXLS As Int16
    Private glfTitulo As String
    ''' <summary>
    ''' True writes a worksheet; False sends the same data into glfProjecaoAtuarial instead, and
    ''' every sub* wrapper branches on it.
    ''' </summary>
    Private glfGeracaoRelatorio As Boolean

    'para XLS
    'Tabela
    Private snfRelTabela As DAORecordset

    ''' <summary>
    ''' Destination of cell values when glfGeracaoRelatorio is False; GerarRelatorio replaces it
    ''' with the caller's container, which may be Nothing in generation mode where it is never
    ''' touched.
    ''' </summary>
    Private glfProjecaoAtuarial As New clsContainer

    ''' <summary>
    ''' Plan type 1 totals for the movement year; the 10, 20 and 35 fields hold the years that far
    ''' ahead. Nothing resets them between calls, so a year absent from the data keeps whatever an
    ''' earlier run stored.
    ''' </summary>
    Private glfProjAtuarialRPPSExercicio As typArrayProjecaoAtuarialRPPS
    Private glfProjAtuarialRPPS10Exercicio As typArrayProjecaoAtuarialRPPS
    Private glfProjAtuarialRPPS20Exercicio As typArrayProjecaoAtuarialRPPS
    Private glfProjAtuarialRPPS35Exercicio As typArrayProjecaoAtuarialRPPS

    ''' <summary>
    ''' Same four snapshots for plan type 2, filled only by ImprimeXLSFinanceiro, which runs only in
    ''' generation mode for exercise 2017 or later.
    ''' </summary>
    Private glfProjAtuarialRPPSExercicioFin As typArrayProjecaoAtuarialRPPSFin
    Private glfProjAtuarialRPPS10ExercicioFin As typArrayProjecaoAtuarialRPPSFin
    Private glfProjAtuarialRPPS20ExercicioFin As typArrayProjecaoAtuarialRPPSFin
    Private glfProjAtuarialRPPS35ExercicioFin As typArrayProjecaoAtuarialRPPSFin


#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Read-only accessors for the snapshots; values are already divided by glfMilhares, so their
    ''' scale depends on the thousands option of the run that filled them.
    ''' </summary>
    Public ReadOnly Property ObterArrayProjAtuarialRPPSExercicio() As typArrayProjecaoAtuarialRPPS
        Get
            Return glfProjAtuarialRPPSExercicio
        End Get
    End Property

    Public ReadOnly Property ObterArrayProjAtuarialRPPS10Exercicio() As typArrayProjecaoAtuarialRPPS
        Get
            Return glfProjAtuarialRPPS10Exercicio
        End Get
    End Property

    Public ReadOnly Property ObterArrayProjAtuarialRPPS20Exercicio() As typArrayProjecaoAtuarialRPPS
        Get
            Return glfProjAtuarialRPPS20Exercicio
        End Get
    End Property

    Public ReadOnly Property ObterArrayProjAtuarialRPPS35Exercicio() As typArrayProjecaoAtuarialRPPS
        Get
            Return glfProjAtuarialRPPS35Exercicio
        End Get
    End Property

    Public ReadOnly Property ObterArrayProjAtuarialRPPSExercicioFin() As typArrayProjecaoAtuarialRPPSFin
        Get
            Return glfProjAtuarialRPPSExercicioFin
        End Get
    End Property

    Public ReadOnly Property ObterArrayProjAtuarialRPPS10ExercicioFin() As typArrayProjecaoAtuarialRPPSFin
        Get
            Return glfProjAtuarialRPPS10ExercicioFin
        End Get
    End Property

    Public ReadOnly Property ObterArrayProjAtuarialRPPS20ExercicioFin() As typArrayProjecaoAtuarialRPPSFin
        Get
            Return glfProjAtuarialRPPS20ExercicioFin
        End Get
    End Property

    Public ReadOnly Property ObterArrayProjAtuarialRPPS35ExercicioFin() As typArrayProjecaoAtuarialRPPSFin
        Get
            Return glfProjAtuarialRPPS35ExercicioFin
        End Get
    End Property
#End Region

#Region " Rotinas Publicas "

    ''' <summary>
    ''' Delegates connection setup to the shared globals object, using the given INI path; it must
    ''' run before GerarRelatorio, which queries through the global database handles.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, CType(0, enumSistema), True)
    End Function

    ''' <summary>
    ''' Entry point: stores the run options, loads layout settings, finds the last projected year,
    ''' and opens the plan type 1 totals before handing off to ImprimeXLS2007. If either recordset
    ''' cannot be created, nothing is printed or inserted.
    ''' </summary>
    Public Sub GerarRelatorio(parCdRelatorio As Short, parChkMilharesValue As Short, ByVal parGeracaoRelatorio As Boolean, Optional ByVal parProjecaoAtuarial As clsContainer = Nothing)

        glfCdRelatorio = parCdRelatorio
        glfChkMilharesValue = parChkMilharesValue
        glfGeracaoRelatorio = parGeracaoRelatorio
        ' Overwrites the default container, so in container mode the caller must pass one already
        ' shaped by subMontaContainer_RREO_Anexo10.
        glfProjecaoAtuarial = parProjecaoAtuarial

        'VERIFICA SE VAI SER GERADO O RELATÓRIO EM MILHARES OU VALOR
        glfLinha = String6(132, " ")

        ' Example: option 1 turns 2,500,000.00 into 2,500.00 with mask 9; any other value keeps
        ' 2,500,000.00 with mask 11.
        If glfChkMilharesValue = 1 Then
            glfMilhares = 1000
            glfMascaraXLS = 9
        Else
            glfMilhares = 1
            glfMascaraXLS = 11
        End If

        ' Per-report layout settings: blank lines before the closing comments, the three comment
        ' texts and the footer flag used by ImprimeComentarioFinal.
        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        glbSQL = glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & glfCdRelatorio

        Dim SnapConfig As DAORecordset = Nothing
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpForward, glbPlataforma, SnapConfig) = True Then
            With SnapConfig
                If Not .EOF Then
                    ' Fields are read only when a row exists, so the defaults declared on the
                    ' class remain when the report has no configuration.
                    glfNrSaltoLinhas = CType(SnapConfig("nrLinhasSalto").Value, Short)
                    glfDsComentario1 = CType(SnapConfig("dsComentario1").Value, String)
                    glfDsComentario2 = CType(SnapConfig("dsComentario2").Value, String)
                    glfDsComentario3 = CType(SnapConfig("dsComentario3").Value, String)
                    ' Converts the numeric footer flag to the "S"/"N" form tested in
                    ' ImprimeComentarioFinal.
                    glfIdImprimeRodape = If(SnapConfig("idRodape").Value = 1, "S", "N")
                End If
                .Close()
            End With

            Dim vSQL As String = String.Empty
            'Verifica se existe base para gerar o relatório.
            vSQL = "SELECT TOP 1 dtAno FROM LDOTabProjecaoAtuarial"
            ' Filters by the system exercise, while the printed rows are later filtered by the
            ' movement date's year; the two can differ.
            vSQL &= " WHERE dtAnoReferencia = " & ParametrosSistema.Exercicio
            vSQL &= " ORDER BY dtAno DESC"
            ' Highest dtAno for the reference exercise, with the movement year passed as the
            ' fallback argument.
            glfUltimoExercicio = supValorSQL(vSQL, 512, glbDataBasePAODBC, "dtAno", Year(glbDtMovimento))

            ' One row per projected year, summing every record of that year; vlSaldoAnterior
            ' becomes vlSaldoFinanceiro, which supplies the balance column.
            vSQL = "SELECT dtAno, idTipoPlano, "
            vSQL &= " SUM(vlRepassePatronal) as ValorContribuicaoPatronal,"
            vSQL &= " SUM(vlReceitaPrevidenciaria) as ValorReceita,"
            vSQL &= " SUM(vlDespesaPrevidenciaria) as ValorDespesa,"
            vSQL &= " SUM(vlSaldoAnterior) as vlSaldoFinanceiro"
            vSQL &= " FROM LDOTabProjecaoAtuarial"
            ' Plan type 1 feeds the first table; ImprimeXLSFinanceiro repeats this query with plan
            ' type 2.
            vSQL &= " WHERE idTipoPlano = 1"
            vSQL &= "   AND dtAnoReferencia = " & ParametrosSistema.Exercicio
            vSQL &= " GROUP BY dtAno, idTipoPlano"
            vSQL &= " ORDER BY dtAno"
            ' The result lands in the shared snfRelTabela field that ImprimeXLS2007 reads and
            ' closes.
            If supConsultaSQL(vSQL, 512, glbDataBasePAODBC, snfRelTabela) Then
                ImprimeXLS2007()
            End If
        End If
    End Sub

#End Region

#Region "Rotinas Excel"

    ''' <summary>
    ''' Prints the plan type 1 table, then in generation mode the plan type 2 table, closing text,
    ''' additional information, comments and page setup, in that order.
    ''' </summary>
    Private Sub ImprimeXLS2007()
        ' Tag string handed to the XLS layer for margins, orientation, repeated rows and per-page
        ' printing; more tags are appended below.
        Dim vcomentario As String = ("<ME:01,00>" &
                                     "<MD:01,00>" &
                                     "<MS:01,00>" &
                                     "<MI:01,00>" &
                                     "<CS:00,00>" &
                                     "<CI:00,00>" &
                                     "<ORIENT:1>" & _
                                     "<REPETE:0>" & _
                                     "<IMPRESSAOPORPAGINA>")

        Dim vQuadro As Integer
        Dim vColuna As Short
        Dim ValorProjecao As Decimal
        Dim parExercicioInicial As Date
        Dim parExercicioFinal As Date
        Dim vPagina As Short


        'Passagem de parametros
        parExercicioInicial = CDate6("01/01/" & CStr(glbExercicio))
        ' Dates are built as day/month/year text for CDate6, covering the whole glbExercicio year.
        parExercicioFinal = CDate6("31/12/" & CStr(glbExercicio))
        ' Page value passed by reference to fugPublicaTB and to the signature routine.
        vPagina = 9999

        ' Right header carries page counters, date and time; left footer comes from
        ' ObterInformacoesRodape.
        vcomentario = vcomentario & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr &
                                    "<@Data@> <@Hora@>>" & _
                                    "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">" & _
                                    ">"

        ' Lets the shared publishing routine rewrite the tag string for the exercise and period
        ' before the worksheet is opened.
        vcomentario = fugPublicaTB(vcomentario, glbExercicio, 4, 5, 10, parExercicioInicial, parExercicioFinal, vPagina)

        If glfGeracaoRelatorio Then
            If glfGeracaoRelatorio = True Then
                'publica assinaturas do relatorio
                If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, vPagina, enuTipoSaidaRelatorio.enuExcel, vcomentario) Then
                    Return
                End If
            End If
            ' A failed initialization ends the routine before any row is read, so snfRelTabela
            ' stays open.
            If supXLSInicializaRelatorio(glfCdRelatorio, vcomentario, True) <> SU_OK Then
                Exit Sub
            End If
            ' Registers the event handler with the XLS layer before anything is written.
            supXLSTratadorEventos(New clsXLSTrataEventos)

            'Monta novo cabecalho quando diminui rotinas
            glbnrLinhasPorPagina = 45
            'Imprime Cabeçalho depois de Inicializar o XLS, pois ele está dentro do XLS
            glfTitulo = "PLANO PREVIDENCIÁRIO"
            ' Header starts at row 1; subImprimeCabecalhoXLS leaves glfLinhaXLS on the first data
            ' row.
            glfLinhaXLS = 1
            Call subImprimeCabecalhoXLS(glfTitulo, glfLinhaXLS)
        End If

        ' glfQuadroXLS must be 1 for subInsereContainer to store anything in container mode.
        vQuadro = 1
        glfQuadroXLS = vQuadro

        ' Each grouped year becomes one row with five columns: year, revenue, expense, result and
        ' balance.
        While snfRelTabela.EOF() = False
            ' Years before the previous year are skipped; with a movement date in 2024, rows start
            ' at 2023.
            If snfRelTabela("dtAno").Value >= Year(glbDtMovimento) - 1 Then
                ' The balance column shows each row's own summed vlSaldoAnterior.
                ValorProjecao = snfRelTabela("vlSaldoFinanceiro").Value
                ' Year goes as four-digit text; the plan type is forwarded only so container mode
                ' can tag the new record.
                subXLSImprimeCelula(Format6(snfRelTabela("dtAno").Value, "0000"), glfLinhaXLS, 1, "C", 8, , , , , , , , , , snfRelTabela("idTipoPlano").Value)
                ' A null sum is treated as 0 before scaling, so a year with no revenue prints 0
                ' rather than failing.
                subXLSImprimeCelula(If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value) / glfMilhares, glfLinhaXLS, 2, "D", 8, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value) / glfMilhares, glfLinhaXLS, 3, "D", 8, , , , , , glfMascaraXLS)
                ' Result is revenue minus expense, then scaled; e.g. 900,000 minus 1,200,000 with
                ' thousands on gives -300.
                subXLSImprimeCelula(((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value))) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
                ' Printing this column last matters in container mode, since subInsereContainer
                ' keys the record on column 1 and fills the rest by position.
                subXLSImprimeCelula(ValorProjecao / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
                ValorProjecao = ValorProjecao + ((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value)))
                subXLSPulaLinha(1, glfLinhaXLS)
                ' Borders the row just written; after the skip the counter already points one row
                ' below it.
                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 5, , , , XL_BORDAINTERNA.xlDelimitarDentro, -4138)
                'preenche a coleção para utilizar no quadro IV do relatório RREO-ANEXO 12
                If snfRelTabela("dtAno").Value = Year(glbDtMovimento) Then
                    ' Stores the same scaled values that were printed, converted to Decimal.
                    With glfProjAtuarialRPPSExercicio
                        .VlrReceitasPrevi = CDec(If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value) / glfMilhares)
                        .VlrDespesasPrevi = CDec(If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value) / glfMilhares)
                        .VlrResultadosPrevi = CDec(((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value))) / glfMilhares)
                    End With
                ElseIf snfRelTabela("dtAno").Value = (Year(glbDtMovimento) + 10) Then
                    With glfProjAtuarialRPPS10Exercicio
                        .VlrReceitasPrevi = CDec(If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value) / glfMilhares)
                        .VlrDespesasPrevi = CDec(If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value) / glfMilhares)
                        .VlrResultadosPrevi = CDec(((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value))) / glfMilhares)
                    End With
                ElseIf snfRelTabela("dtAno").Value = (Year(glbDtMovimento) + 20) Then
                    With glfProjAtuarialRPPS20Exercicio
                        .VlrReceitasPrevi = CDec(If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value) / glfMilhares)
                        .VlrDespesasPrevi = CDec(If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value) / glfMilhares)
                        .VlrResultadosPrevi = CDec(((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value))) / glfMilhares)
                    End With
                ElseIf snfRelTabela("dtAno").Value = (Year(glbDtMovimento) + 35) Then
                    With glfProjAtuarialRPPS35Exercicio
                        .VlrReceitasPrevi = CDec(If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value) / glfMilhares)
                        .VlrDespesasPrevi = CDec(If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value) / glfMilhares)
                        .VlrResultadosPrevi = CDec(((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value))) / glfMilhares)
                    End With
                End If

            End If
            snfRelTabela.MoveNext()
        End While

        ' Closed here because ImprimeXLSFinanceiro reopens the same field for plan type 2.
        snfRelTabela.Close()
        ' Repeats the border on the final data row with outer-edge arguments as well, closing the
        ' table's bottom edge.
        subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 5, 8, -4138, , XL_BORDAINTERNA.xlDelimitarDentro, -4138)

        ' Fixed widths: 8 for the year column, 20 for the balance column and 16 for the three
        ' value columns.
        For vColuna = 1 To 5
            If vColuna = 1 Then
                subXLSAjustaColuna(vColuna, 8)
            ElseIf vColuna = 5 Then
                subXLSAjustaColuna(vColuna, 20)
            Else
                subXLSAjustaColuna(vColuna, 16)
            End If
        Next

        ' Everything below writes only to the worksheet, so container mode ends after the plan
        ' type 1 rows; no plan type 2 rows are ever inserted into the container.
        If glfGeracaoRelatorio Then
            ' The plan type 2 table is added only from exercise 2017.
            If glbExercicio >= 2017 Then

                'Imprime o Plano Financeiro
                ImprimeXLSFinanceiro()
            End If


            ' Leaves one blank row between the tables and the closing text.
            subXLSPulaLinha(1, glfLinhaXLS)

            ' The closing text comes from ParametrosRelatorio through the global snapshot that
            ' supCreateRecordset fills when no recordset is passed.
            glbSQL = "SELECT * FROM ParametrosRelatorio "
            glbSQL &= "WHERE cdRelatorio = " & glfCdRelatorio
            If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, tpForward, glbPlataforma) = True Then

                If glbSnapShot.EOF = False Then
                    ' Prints the text only when it is non-null and not blank, merged over the five
                    ' table columns with wrapping.
                    If IsNull(glbSnapShot("dsTextoFinal").Value) = False And Len(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                        subXLSImprimeCelula(Trim(glbSnapShot("dsTextoFinal").Value), glfLinhaXLS, 1, "J", 8, , , , , "S", , , True)
                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, , True)
                        subXLSPulaLinha(1, glfLinhaXLS)
                    End If
                End If
                glbSnapShot.Close()

                'Imprime informações adicionais
                If Not fugImprimeInformacaoAdicionalRelatorio(If(glbFormaContabilizacao = enuTipoBaseDados.SiafemAT Or glbFormaContabilizacao = enuTipoBaseDados.gcpAT, glbCdUgCriacao, 9999),
                                                          glfCdRelatorio, enuTipoSaidaRelatorio.enuExcel, CDate6("01/01/" & CStr(glbExercicio)), CDate6("31/12/" & CStr(glbExercicio)), glfLinhaXLS, 5) Then

                    ' Runs only when the additional-information routine returns False.
                    Me.ImprimeComentarioFinal()
                End If

                ' Applies global margins and orientation; the last argument is the page reduction
                ' value passed to the XLS layer.
                subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 110)

                ' Finishing the workbook must be the last step; nothing may be written after it.
                subXLSFinalizaRelatorio(glbQuebraPagina, , , , True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uppercases the text only for "U", so the header can switch to capitals by exercise.
    ''' </summary>
    Private Function RetornaseUp(ByVal toupper As String, ByVal texto As String) As String
        Return IIf(toupper = "U", texto.ToUpper(), texto)
    End Function

    ''' <summary>
    ''' Prints the plan type 2 table under the first one, with the same columns, scaling and
    ''' snapshot logic, storing into the Fin snapshot fields.
    ''' </summary>
    Private Sub ImprimeXLSFinanceiro()
        Dim vColuna As Int16
        Dim vSQL As String
        Dim ValorSaldoFinanceiro As Decimal


        vSQL = "SELECT dtAno, idTipoPlano, "
        vSQL &= " SUM(vlRepassePatronal) as ValorContribuicaoPatronal,"
        vSQL &= " SUM(vlReceitaPrevidenciaria) as ValorReceita,"
        vSQL &= " SUM(vlDespesaPrevidenciaria) as ValorDespesa,"
        vSQL &= " SUM(vlSaldoAnterior) as vlSaldoFinanceiro"
        vSQL &= " FROM LDOTabProjecaoAtuarial"
        ' Only the plan type differs from the query in GerarRelatorio.
        vSQL &= " WHERE idTipoPlano = 2"
        vSQL &= "   AND dtAnoReferencia = " & ParametrosSistema.Exercicio
        vSQL &= " GROUP BY dtAno, idTipoPlano"
        vSQL &= " ORDER BY dtAno"

        ' If the query fails, nothing of the plan type 2 section is printed, not even its title.
        If supConsultaSQL(vSQL, 512, glbDataBasePAODBC, snfRelTabela) Then


            subXLSPulaLinha(1, glfLinhaXLS)

            glfTitulo = "PLANO FINANCEIRO"
            ' With 45 rows per page, a title needing several rows starts on the current page only
            ' when the row is below 40 within it: row 92 gives 2 and keeps going, row 130 gives 40
            ' and forces a new page with the full header.
            If glfLinhaXLS Mod 45 < 40 Then
                subImprimeTitulo(glfTitulo, glfLinhaXLS)
            Else
                supXLSNovaPagina(glfLinhaXLS)
                subImprimeCabecalhoXLS(glfTitulo, glfLinhaXLS)
            End If

            ' Reset so container-mode routing would still see table 1.
            glfQuadroXLS = 1

            While snfRelTabela.EOF() = False
                ' Same year filter as the plan type 1 table.
                If snfRelTabela("dtAno").Value >= Year(glbDtMovimento) - 1 Then

                    ' Balance column again takes the row's own summed vlSaldoAnterior.
                    ValorSaldoFinanceiro = snfRelTabela("vlSaldoFinanceiro").Value

                    subXLSImprimeCelula(Format6(snfRelTabela("dtAno").Value, "0000"), glfLinhaXLS, 1, "C", 8, , , , , , , , , , snfRelTabela("idTipoPlano").Value)
                    subXLSImprimeCelula(If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value) / glfMilhares, glfLinhaXLS, 2, "D", 8, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value) / glfMilhares, glfLinhaXLS, 3, "D", 8, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value))) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
                    ' Scaled like the other monetary columns.
                    subXLSImprimeCelula(ValorSaldoFinanceiro / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
                    ValorSaldoFinanceiro = ValorSaldoFinanceiro + ((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value)))



                    subXLSPulaLinha(1, glfLinhaXLS)
                    ' Borders the row just completed.
                    subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 5, , , , XL_BORDAINTERNA.xlDelimitarDentro, -4138)
                    'preenche a coleção e utiliza no quadro IV do relatório RREO-ANEXO 12
                    If snfRelTabela("dtAno").Value = Year(glbDtMovimento) Then
                        ' Movement-year snapshot for plan type 2; the branches below cover 10, 20
                        ' and 35 years ahead.
                        With glfProjAtuarialRPPSExercicioFin
                            .VlrReceitasPreviFin = CDec(If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value) / glfMilhares)
                            .VlrDespesasPreviFin = CDec(If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value) / glfMilhares)
                            .VlrResultadosPreviFin = CDec(((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value))) / glfMilhares)
                        End With
                    ElseIf snfRelTabela("dtAno").Value = (Year(glbDtMovimento) + 10) Then
                        With glfProjAtuarialRPPS10ExercicioFin
                            .VlrReceitasPreviFin = CDec(If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value) / glfMilhares)
                            .VlrDespesasPreviFin = CDec(If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value) / glfMilhares)
                            .VlrResultadosPreviFin = CDec(((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value))) / glfMilhares)
                        End With
                    ElseIf snfRelTabela("dtAno").Value = (Year(glbDtMovimento) + 20) Then
                        With glfProjAtuarialRPPS20ExercicioFin
                            .VlrReceitasPreviFin = CDec(If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value) / glfMilhares)
                            .VlrDespesasPreviFin = CDec(If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value) / glfMilhares)
                            .VlrResultadosPreviFin = CDec(((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value))) / glfMilhares)
                        End With
                    ElseIf snfRelTabela("dtAno").Value = (Year(glbDtMovimento) + 35) Then
                        With glfProjAtuarialRPPS35ExercicioFin
                            .VlrReceitasPreviFin = CDec(If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value) / glfMilhares)
                            .VlrDespesasPreviFin = CDec(If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value) / glfMilhares)
                            .VlrResultadosPreviFin = CDec(((If(IsNull(snfRelTabela("ValorReceita").Value), 0, snfRelTabela("ValorReceita").Value)) - (If(IsNull(snfRelTabela("ValorDespesa").Value), 0, snfRelTabela("ValorDespesa").Value))) / glfMilhares)
                        End With

                    End If

                End If
                snfRelTabela.MoveNext()
            End While

            ' Closed before the borders and widths, which need no data.
            snfRelTabela.Close()
            'Colocar todas as bordas
            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 5, 8, -4138, , XL_BORDAINTERNA.xlDelimitarDentro, -4138)

            ' Same column widths as the first table so both tables line up.
            For vColuna = 1 To 5
                If vColuna = 1 Then
                    subXLSAjustaColuna(vColuna, 8)
                ElseIf vColuna = 5 Then
                    subXLSAjustaColuna(vColuna, 20)
                Else
                    subXLSAjustaColuna(vColuna, 16)
                End If
            Next

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Returns 2 when the current user's inPlanilha is 2, otherwise 1, including when the user row
    ''' is missing. If the recordset cannot be created no value is assigned and the result is 0,
    ''' which subImprimeTitulo treats like 1.
    ''' </summary>
    Private Function funTipoPlanilha() As Int16
        Dim vTP As Int16
        Dim SnapShot As DAORecordset = Nothing
        glbSQL = "SELECT inPlanilha" &
                 " FROM Usuario" &
                 " WHERE cdUsuario = """ & glbCdUsuario & """"
        ' The user code is embedded between double quotes in the SQL text.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpForward, glbPlataforma, SnapShot) = True Then
            If SnapShot.EOF Then
                vTP = 1
            Else
                If SnapShot("inPlanilha").Value = 2 Then
                    vTP = 2
                Else
                    vTP = 1
                End If
            End If
            SnapShot.Close()
            Return vTP
        End If
    End Function

    ''' <summary>
    ''' Prints up to three configured comment lines after glfNrSaltoLinhas blank rows; it exits
    ''' without output when the footer flag is "N" or all three comments are blank, each comment row
    ''' being merged over columns 1 to 6.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        '---- Rodape Final ------------------------------------------

        If glfIdImprimeRodape = "N" Or (Not glfIdImprimeRodape = "N" And Trim(glfDsComentario1) = "" And Trim(glfDsComentario2) = "" And Trim(glfDsComentario3) = "") Then Exit Sub

        'pula varias linhas
        Dim vContadorLinhas As Int16

        ' Zero or a negative glfNrSaltoLinhas skips no rows.
        For vContadorLinhas = 1 To glfNrSaltoLinhas
            subXLSPulaLinha(1, glfLinhaXLS)
        Next vContadorLinhas

        'COMENTARIO - PRIMEIRA LINHA
        If Trim(glfDsComentario1) <> "" Then
            ' Only non-blank comments get a row, so an empty second comment does not leave a gap.
            subXLSImprimeCelula(glfDsComentario1, glfLinhaXLS, 1, "E", 8)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
            subXLSPulaLinha(1, glfLinhaXLS)
        End If

        'COMENTARIO - SEGUNDA LINHA
        If Trim(glfDsComentario2) <> "" Then
            subXLSImprimeCelula(glfDsComentario2, glfLinhaXLS, 1, "E", 8)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
            subXLSPulaLinha(1, glfLinhaXLS)
        End If

        'COMENTARIO - TERCEIRA LINHA
        If Trim(glfDsComentario3) <> "" Then
            subXLSImprimeCelula(glfDsComentario3, glfLinhaXLS, 1, "E", 8)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
            subXLSPulaLinha(1, glfLinhaXLS)
        End If

        ' The loop uses glfLinhaXLS as its counter, so after it the row counter holds 7; the
        ' caller only adjusts the page and finishes after this.
        For glfLinhaXLS = 1 To 6
            subXLSAjustaColuna(glfLinhaXLS, 0)
        Next
    End Sub

#Region "Rotinas de Interface com Excel"



    ''' <summary>
    ''' Advances the row in both modes; only generation mode also tells the XLS layer, so row
    ''' numbers stay consistent in container mode.
    ''' </summary>
    Private Sub subXLSPulaLinha(ByVal parIncremento As Int16, ByRef parLinha As Int32)
        If glfGeracaoRelatorio Then
            supXLSPulaLinha(parIncremento, parLinha)
        Else
            parLinha += parIncremento
        End If
    End Sub

    ''' <summary>
    ''' Single routing point for cell output: in generation mode it starts a new page with a header
    ''' when the row reaches a page end, otherwise it hands the value to subInsereContainer.
    ''' </summary>
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, ByRef parLinha As Int32, ByVal parColuna As Int16, Optional ByVal parAlinhamento As String = "",
        Optional ByVal parTamFonte As Int16 = 0, Optional ByVal parEstiloFonte As XL_ESTILO = 0, Optional ByVal parNomeFonte As String = "",
        Optional ByVal parCorFonte As enuIndiceCores = 0, Optional ByVal parCorFundo As enuIndiceCores = 0, Optional ByVal parAlinhaVertical As String = "",
        Optional ByVal parFormato As XL_FORMATO = XL_FORMATO.xlGeral, Optional ByVal parFormatoPersonalizado As String = "",
        Optional ByVal parRetornoAutomatico As Boolean = False, Optional ByVal parRecuo As Int16 = 0, Optional ByVal paridTipoPlano As Int16 = 0)

        If glfGeracaoRelatorio Then

            ' Page index of the current row before writing, with glbnrLinhasPorPagina set to 45 by
            ' ImprimeXLS2007.
            Dim TotPagAntesImprimir As Int16 = Int(parLinha / glbnrLinhasPorPagina)

            ' A nonzero difference counts as True: at row 44, Int(44/45)=0 and Int(45/45)=1, so a
            ' new page and header start; at row 43 both are 0.
            If Int((parLinha + 1) / glbnrLinhasPorPagina) - TotPagAntesImprimir Then
                supXLSNovaPagina(parLinha)
                Call subImprimeCabecalhoXLS(glfTitulo, parLinha)
            End If

            supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, parCorFonte, parCorFundo, parAlinhaVertical,
                                parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else

            ' Only the content, column and plan type matter here; formatting arguments are
            ' dropped.
            Call subInsereContainer(parConteudo, parLinha, parColuna, paridTipoPlano)
        End If


    End Sub

    ''' <summary>
    ''' Merging has no container equivalent, so container mode ignores it.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Int32, ByVal parColunaInicial As Int16, ByVal parLinhaFinal As Int32, ByVal parColunaFinal As Int16,
                                    Optional ByVal parOrientacao As Int16 = 0, Optional ByVal parAutoAjustarAltura As Boolean = False)
        ' Same guard pattern as the other wrappers: only generation mode touches the worksheet.
        If glfGeracaoRelatorio Then
            supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
        End If
    End Sub

    ''' <summary>
    ''' Border calls are ignored in container mode; all arguments are forwarded unchanged otherwise.
    ''' </summary>
    Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Int32, ByVal parColunaInicial As Int16, ByVal parLinhaFinal As Int32, ByVal parColunaFinal As Int16,
                                Optional ByVal parBeirada As XL_BORDAEXTERNA = XL_BORDAEXTERNA.xlNenhuma, Optional ByVal parEspessura As Int16 = 0, Optional ByVal parEstiloBorda As Int16 = 0,
                                Optional ByVal parInterna As XL_BORDAINTERNA = 0, Optional ByVal parEspessuraInterna As Int16 = 0,
                                Optional ByVal parEstiloBordaInterna As Int16 = 0, Optional ByVal parCorBorda As enuIndiceCores = 0,
                                Optional ByVal parCorBordaInterna As enuIndiceCores = 0)

        If glfGeracaoRelatorio Then
            supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura, parEstiloBorda, parInterna, parEspessuraInterna, parEstiloBordaInterna,
                            parCorBorda, parCorBordaInterna)
        End If
    End Sub

    ''' <summary>
    ''' Column width changes apply only in generation mode.
    ''' </summary>
    Private Sub subXLSAjustaColuna(ByVal parColuna As Int16, Optional ByVal parLargura As Double = 0)
        If glfGeracaoRelatorio Then
            supXLSAjustaColuna(parColuna, parLargura)
        End If
    End Sub

    ''' <summary>
    ''' Page setup is forwarded only in generation mode.
    ''' </summary>
    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0, Optional ByVal parMargemDireita As Double = 0, Optional ByVal parMargemSuperior As Double = 0,
                                   Optional ByVal parMargemInferior As Double = 0, Optional ByVal parMargemCabecSuperior As Double = 0, Optional ByVal parMargemCabecInferior As Double = 0,
                                   Optional ByVal parOrientacao As Int16 = 0, Optional ByVal parReduzTamanho As Int16 = 0)
        If glfGeracaoRelatorio Then
            supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, parMargemCabecSuperior, parMargemCabecInferior, parOrientacao, parReduzTamanho)
        End If
    End Sub

    ''' <summary>
    ''' Finishing is forwarded only in generation mode, so container mode never opens or closes a
    ''' workbook.
    ''' </summary>
    Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", Optional ByVal parTitulo As String = "", Optional ByVal parNomeCliente As String = "",
                                        Optional ByVal parCentralizarPagina As Boolean = False, Optional ByVal parImprimirCabecalho As Boolean = True)
        If glfGeracaoRelatorio Then
            supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)
        End If
    End Sub

    ''' <summary>
    ''' Turns one printed row into one container record: column 1 appends a record keyed by the year
    ''' text, later columns fill that current record.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parConteudo As Object, ByVal parLinha As Int32, ByVal parColuna As Int16, Optional ByVal paridTipoPlano As Int16 = 0)

        Dim vQuadro As Int16

        ' Only table 1 is stored; any other value of glfQuadroXLS leaves the container unchanged.
        vQuadro = glfQuadroXLS

        If vQuadro = 1 Then
            ' Column 1 must be printed first in each row, since it creates the record the other
            ' columns fill.
            If parColuna = 1 Then
                glfProjecaoAtuarial.Insert()
                glfProjecaoAtuarial.FieldByName("chave").AsString = parConteudo
                glfProjecaoAtuarial.FieldByName("idTipoPlano").AsShort = paridTipoPlano
            Else
                ' Non-numeric content is stored as 0 instead of raising a conversion error.
                If Not IsNumeric6(parConteudo) Then
                    ' The worksheet column plus one selects the container field by position, so
                    ' the field order built in subMontaContainer_RREO_Anexo10 must stay aligned
                    ' with columns 2 to 5.
                    glfProjecaoAtuarial.Field(parColuna + 1).AsCurrency = 0
                Else
                    glfProjecaoAtuarial.Field(parColuna + 1).AsCurrency = CDec(parConteudo)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Produces the projection rows as an ADO recordset for the requested plan type, running the
    ''' report in container mode with values in reais.
    ''' </summary>
    Public Function ObterContainerIA(ByVal parTipoSegregacao As Integer) As ADODB.Recordset
        Dim container As New clsContainer

        ' The container must be shaped before GerarRelatorio inserts records into it.
        subMontaContainer_RREO_Anexo10(container)
        ' False selects container mode and 0 disables the thousands scale, so values stay
        ' unscaled; the configuration and last-year queries still run.
        GerarRelatorio(587, 0, False, container)
        ' Keeps only records whose idTipoPlano matches the argument.
        container.FilterApplyWhere(String.Format("idTipoPlano={0}", parTipoSegregacao.ToString))

        ' Converts the filtered container to the ADO recordset returned to the caller.
        Dim converter As New clsContainerToADORecordSet
        Return converter.Convert(container)
    End Function

    ''' <summary>
    ''' Clears the container and declares its fields in a fixed order; subInsereContainer depends on
    ''' that order when it addresses fields by position.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo10(ByRef parRREOAnexo10_ProjecaoAtuarial As clsContainer)
        ' Deleting first lets the same container be reused without stale rows.
        parRREOAnexo10_ProjecaoAtuarial.DeleteAll()
        parRREOAnexo10_ProjecaoAtuarial.AddField("chave", enuContainerDataType.CONTAINER_INTEGER)
        parRREOAnexo10_ProjecaoAtuarial.AddField("nrLinha", enuContainerDataType.CONTAINER_INTEGER)
        parRREOAnexo10_ProjecaoAtuarial.AddField("vlReceitasPrevidenciarias", enuContainerDataType.CONTAINER_DOUBLE)
        parRREOAnexo10_ProjecaoAtuarial.AddField("vlDespesasPrevidenciarias", enuContainerDataType.CONTAINER_DOUBLE)
        parRREOAnexo10_ProjecaoAtuarial.AddField("vlResultadoPrevidenciario", enuContainerDataType.CONTAINER_DOUBLE)
        parRREOAnexo10_ProjecaoAtuarial.AddField("vlSaldoFinanceiroExercicio", enuContainerDataType.CONTAINER_DOUBLE)
        parRREOAnexo10_ProjecaoAtuarial.AddField("idTipoPlano", enuContainerDataType.CONTAINER_INTEGER)
    End Sub

#End Region

#Region "Procedimentos de Impressão"

    ''' <summary>
    ''' Writes the report heading rows, then the column titles through subImprimeTitulo, leaving
    ''' parLinha on the first data row; it is called only in generation mode.
    ''' </summary>
    Private Sub subImprimeCabecalhoXLS(ByVal parTitulo As String, ByRef parLinha As Int32)
        Dim aUpper = ""
        ' From exercise 2017 the heading is left-aligned and in capitals; earlier exercises use
        ' centered text as typed.
        Dim _al = IIf(glbExercicio >= 2017, "E", "C")
        aUpper = IIf(glbExercicio >= 2017, "U", "L")
        ' First heading row: client name and state, merged over columns 1 to 5.
        supXLSImprimeCelula(RetornaseUp(aUpper, glbGenericas.NomeCliente & " - " & glbUFPrefeitura), parLinha, 1, _al, 10)
        subXLSAgrupaCelulas(parLinha, 1, parLinha, 5)
        subXLSPulaLinha(1, parLinha)

        supXLSImprimeCelula(RetornaseUp(aUpper, "Relatório Resumido da Execução Orçamentária"), parLinha, 1, _al, 10)
        subXLSAgrupaCelulas(parLinha, 1, parLinha, 5)
        subXLSPulaLinha(1, parLinha)

        ' Wording of the statement title depends on the exercise; before 2015 it is always
        ' centered and never uppercased.
        If glbExercicio >= 2015 Then
            supXLSImprimeCelula(RetornaseUp(aUpper, "Demonstrativo da Projeção Atuarial do Regime Próprio de"), parLinha, 1, _al, 10, 1)
            subXLSAgrupaCelulas(parLinha, 1, parLinha, 5)
            subXLSPulaLinha(1, parLinha)

            supXLSImprimeCelula(RetornaseUp(aUpper, "Previdência dos Servidores"), parLinha, 1, _al, 10, 1)
        Else
            ' Before 2015 the title wording differs and ignores the 2017 formatting switches.
            supXLSImprimeCelula("Demonstrativo da Projeção Atuarial do Regime Próprio de Previdência social dos", parLinha, 1, "C", 10, 1)
            subXLSAgrupaCelulas(parLinha, 1, parLinha, 5)
            subXLSPulaLinha(1, parLinha)

            supXLSImprimeCelula("Servidores Públicos", parLinha, 1, "C", 10, 1)
        End If
        subXLSAgrupaCelulas(parLinha, 1, parLinha, 5)
        subXLSPulaLinha(1, parLinha)

        supXLSImprimeCelula(RetornaseUp(aUpper, "Orçamentos Fiscal e da Seguridade Social"), parLinha, 1, _al, 10)
        subXLSAgrupaCelulas(parLinha, 1, parLinha, 5)
        subXLSPulaLinha(1, parLinha)

        ' Period line from the movement year to the last projected year found by GerarRelatorio.
        supXLSImprimeCelula(Year(glbDtMovimento) & " a " & glfUltimoExercicio, parLinha, 1, "C", 10)
        subXLSAgrupaCelulas(parLinha, 1, parLinha, 5)
        subXLSPulaLinha(1, parLinha)

        ' The legal-reference wording changes from exercise 2015.
        If glbExercicio >= 2015 Then
            supXLSImprimeCelula("RREO – ANEXO 10 (LRF, art. 53, § 1º, inciso II)", parLinha, 1, "E", 10)
        Else
            supXLSImprimeCelula("LRF, Art.53, " & Chr(167) & " 1º, inciso II - Anexo X", parLinha, 1, "E", 10)
        End If
        ' The legal reference spans columns 1 to 4 so the unit label can sit alone in column 5.
        subXLSAgrupaCelulas(parLinha, 1, parLinha, 4)
        ' The unit label follows the thousands option; without it the label also depends on
        ' whether the exercise is 2017 or later.
        If glfChkMilharesValue = 1 Then
            supXLSImprimeCelula("R$ Milhares", parLinha, 5, "D", 10)
        Else
            If glbExercicio >= 2017 Then
                supXLSImprimeCelula("Em Reais", parLinha, 5, "D", 10)
            Else
                supXLSImprimeCelula("R$ 1,00", parLinha, 5, "D", 10)
            End If
        End If
        subXLSPulaLinha(1, parLinha)

        ' Column titles follow on the same page as the heading.
        subImprimeTitulo(parTitulo, parLinha)
    End Sub

    ''' <summary>
    ''' Writes the table title block: from 2017 a boxed, grey plan title row, then three rows of
    ''' column headings with the year heading merged vertically.
    ''' </summary>
    Private Sub subImprimeTitulo(parTitulo As String, ByRef parLinha As Int32)
        ' Before 2017 the plan title is not printed, only the column headings.
        If glbExercicio >= 2017 Then
            supXLSImprimeCelula(parTitulo, parLinha, 1, "C", 10)
            subXLSAgrupaCelulas(parLinha, 1, parLinha, 5)
            subXLSPulaLinha(1, parLinha)

            ' Boxes the title row together with the row now current, where the headings begin.
            subXLSPoeBordas(parLinha - 1, 1, parLinha, 5, XL_BORDAEXTERNA.xlDelimitarTudo, -4138)
            ' Paints four rows grey, from the title row through the third heading row.
            supXLSPintaCelulas(parLinha - 1, 1, parLinha + 2, 5, enuIndiceCores.CinzaClaro50)
        End If

        Dim Fontetipo As Int16
        ' Only the formula row below uses the smaller font when the user's spreadsheet type is 2.
        If funTipoPlanilha() = 2 Then
            Fontetipo = 7
        Else
            Fontetipo = 8
        End If

        ' Year heading is vertically centered because it is merged over all three heading rows
        ' below.
        supXLSImprimeCelula("EXERCÍCIO", parLinha, 1, "C", 8,,,,, "C")
        supXLSImprimeCelula("RECEITAS", parLinha, 2, "C", 8)
        supXLSImprimeCelula("DESPESAS", parLinha, 3, "C", 8)
        supXLSImprimeCelula("RESULTADO", parLinha, 4, "C", 8)
        supXLSImprimeCelula("SALDO FINANCEIRO", parLinha, 5, "C", 8)
        subXLSPulaLinha(1, parLinha)

        supXLSImprimeCelula("PREVIDENCIÁRIAS", parLinha, 2, "C", 8)
        supXLSImprimeCelula("PREVIDENCIÁRIAS", parLinha, 3, "C", 8)
        supXLSImprimeCelula("PREVIDENCIÁRIO", parLinha, 4, "C", 8)
        supXLSImprimeCelula("DO EXERCÍCIO", parLinha, 5, "C", 8)
        subXLSPulaLinha(1, parLinha)

        ' Letters name the columns used in the formulas, e.g. (c) = (a) - (b).
        supXLSImprimeCelula("(a)", parLinha, 2, "C", Fontetipo)
        supXLSImprimeCelula("(b)", parLinha, 3, "C", Fontetipo)
        supXLSImprimeCelula("(c)=(a-b)", parLinha, 4, "C", Fontetipo)
        ' The doubled quotes produce literal quote characters around d in the cell text.
        supXLSImprimeCelula("(d) = (""d""exercício anterior)+(c))", parLinha, 5, "C", Fontetipo)
        ' Merges column 1 over the three heading rows, from parLinha minus 2 to parLinha.
        subXLSAgrupaCelulas(parLinha - 2, 1, parLinha, 1)

        ' Outer box around the three heading rows.
        subXLSPoeBordas(parLinha - 2, 1, parLinha, 5, XL_BORDAEXTERNA.xlDelimitarTudo, -4138)
        ' Inner grid lines for the same block, applied in a separate call without an outer edge.
        subXLSPoeBordas(parLinha - 2, 1, parLinha, 5, XL_BORDAEXTERNA.xlNenhuma, , , XL_BORDAINTERNA.xlDelimitarDentro, -4138)
        subXLSPulaLinha(1, parLinha)

    End Sub
#End Region

End Class
