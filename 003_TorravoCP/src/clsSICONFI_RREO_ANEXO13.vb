' Builds the annex 13 RREO lines for PPP expenses, either as an ADO recordset of mapped rows or
' through a year-specific spreadsheet routine. funMontaContainerIA is the recordset path: it
' defines an empty totals container keyed by "chave", runs GerarRelatorio in non-generation mode,
' then copies the totals row for each configured key into an output row numbered for the target
' layout. GerarRelatorio loads the report configuration and sums the idTipo = 1 rows of
' RelLRFDespesaPPP into per-exercise accumulators. It then either dispatches to a print routine or
' divides the idTipo = 2 current-year total by the idTipo = 1 one. Steps share state only through
' the class fields and the glb globals, so an instance carries what its last GerarRelatorio call
' left behind.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RREO_ANEXO13")>
<VBLibrary.VB6AnnotationAttribute(GlobalClass:=True)>
<VBLibrary.VB6ObjectAttribute("CPRel.clsSICONFI_RREO_ANEXO13")>
Partial Public Class clsSICONFI_RREO_ANEXO13

    ''' <summary>
    ''' Used only by InitDatabase, which forwards to its InitDatabaseGlobal.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals
    ''' <summary>
    ''' Set by GerarRelatorio; funMontaContainerIA passes these stored months back in, so they hold
    ''' the previous call's values, or zero on a new instance.
    ''' </summary>
    Private glfDtMesFinal As Short
    Private glfDtMesInicial As Short
    Private glfChkMilharesValue As Short
    Private glfCdRelatorio As Short
    ''' <summary>
    ''' Divisor for values: 1000 when the thousands flag passed to GerarRelatorio is 1, otherwise 1.
    ''' </summary>
    Private glfMilhares As Short
    ''' <summary>
    ''' Paired with glfMilhares: 1 when showing thousands, 3 otherwise.
    ''' </summary>
    Private glfMascaraXLS As Short
    Private glfLinhaXLS As Integer
    Private glfNrSaltoLinhas As Short
    Private glfDsComentario1 As String = ""
    Private glfDsComentario2 As String = ""
    Private glfDsComentario3 As String = ""
    Private glfIdImprimeRodape As String = ""

    ''' <summary>
    ''' Running sums of the idTipo = 1 rows, one per exercise column; GerarRelatorio adds to them
    ''' without resetting, so a second call on the same instance starts from the first call's
    ''' totals.
    ''' </summary>
    Private glfVlExercicioAntR As Decimal
    Private glfVlExercicioAtuR As Decimal
    Private glfVlExercicioMais1R As Decimal
    Private glfVlExercicioMais2R As Decimal
    Private glfVlExercicioMais3R As Decimal
    Private glfVlExercicioMais4R As Decimal
    Private glfVlExercicioMais5R As Decimal
    Private glfVlExercicioMais6R As Decimal
    Private glfVlExercicioMais7R As Decimal
    Private glfVlExercicioMais8R As Decimal
    Private glfvlExercicioMais9R As Decimal

    ''' <summary>
    ''' Output of funMontaContainerIA, recreated on each call before conversion to ADO.
    ''' </summary>
    Private clsContainerIA As SULibrary.clsContainer
    ''' <summary>
    ''' Totals container keyed by "chave"; cleared and given its columns by
    ''' subMontaContainer_RREO_Anexo13, then passed to GerarRelatorio and searched by key.
    ''' </summary>
    Private clsAnexo13RREO_TotalDespesasPPP As New clsContainer
    Private glfGeracaoRelatorio As Boolean
    ''' <summary>
    ''' Holds the idTipo = 1 query, then the idTipo = 2 query; the second stays open while the print
    ''' routine runs and is closed only after it returns.
    ''' </summary>
    Private snfRelatorio As DAORecordset
    ''' <summary>
    ''' Replaced by whatever container GerarRelatorio receives, or Nothing when the optional
    ''' argument is omitted.
    ''' </summary>
    Private glfDespesasPPP As New clsContainer

    ''' <summary>
    ''' Ratio of idTipo = 2 to idTipo = 1 current-year sums; stays at its prior value when either
    ''' sum is zero.
    ''' </summary>
    Private glfTotalDespesaPorRCLCorrente As Decimal

    ''' <summary>
    ''' Returns one output row per index entry whose key exists in the totals container, preceded by
    ''' a header row whose Linha is "1".
    ''' </summary>
    Public Function funMontaContainerIA(ByVal pardtMesInicial As Short,
                                        ByVal pardtMesFinal As Short) As ADODB.Recordset

        Dim cls4 As New SULibrary.clsContainer

        ' A fresh container per call, so rows from an earlier call do not carry over.
        clsContainerIA = New clsContainer

        clsContainerIA.AddField("Linha", enuContainerDataType.RTAW_CONTAINER_STRING)
        clsContainerIA.AddField("pppExercAnterior", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppRegBimestre", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppRegateBimestre", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppSaldoTotal", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppDepExercAnterior", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppDepExercCorrente", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppEC1", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppEC2", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppEC3", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppEC4", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppEC5", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppEC6", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppEC7", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppEC8", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsContainerIA.AddField("pppEC9", enuContainerDataType.RTAW_CONTAINER_CURRENCY)

        Call subMontaContainer_RREO_Anexo13()

        clsContainerIA.Insert()
        clsContainerIA("Linha").AsString = "1"
        ' Report code 672 with generation False takes GerarRelatorio's ratio branch rather than
        ' printing, and sets the months from the stored fields, not from this method's arguments.
        Call GerarRelatorio(672, 0, "", False, glfDtMesInicial, glfDtMesFinal, clsAnexo13RREO_TotalDespesasPPP)

        ' The index decides which keys are read and what line number each output row gets.
        cls4 = funCarregarIndicesAnexo13_RREO_2018()

        clsAnexo13RREO_TotalDespesasPPP.MoveFirst()

        cls4.MoveFirst()

        While Not cls4.EOF
            ' Keys with no totals row are skipped. For Rondônia from 2020, key 10 appears eight
            ' times, so the key 10 totals are copied into eight rows numbered 15, 30, 31, 16, 32,
            ' 33, 17 and 20.
            If (clsAnexo13RREO_TotalDespesasPPP.LocateWhere("chave=" & cls4("nrLinhaContainer").AsString, True)) Then
                clsContainerIA.Insert()

                ' The SIGAP number, such as 15, is read as an integer and stored as text in the
                ' string column.
                clsContainerIA("Linha").AsString = cls4("nrLinhaSIGAP").AsInteger

                ' The pppExercAnterior through pppSaldoTotal columns get no value here; only the
                ' expense and exercise columns are copied.
                clsContainerIA("pppDepExercAnterior").AsCurrency = clsAnexo13RREO_TotalDespesasPPP("vlExercicioAnterior").AsCurrency
                clsContainerIA("pppDepExercCorrente").AsCurrency = clsAnexo13RREO_TotalDespesasPPP("vlExercicioCorrente").AsCurrency
                clsContainerIA("pppEC1").AsCurrency = clsAnexo13RREO_TotalDespesasPPP("vlExercicio1").AsCurrency
                clsContainerIA("pppEC2").AsCurrency = clsAnexo13RREO_TotalDespesasPPP("vlExercicio2").AsCurrency
                clsContainerIA("pppEC3").AsCurrency = clsAnexo13RREO_TotalDespesasPPP("vlExercicio3").AsCurrency
                clsContainerIA("pppEC4").AsCurrency = clsAnexo13RREO_TotalDespesasPPP("vlExercicio4").AsCurrency
                clsContainerIA("pppEC5").AsCurrency = clsAnexo13RREO_TotalDespesasPPP("vlExercicio5").AsCurrency
                clsContainerIA("pppEC6").AsCurrency = clsAnexo13RREO_TotalDespesasPPP("vlExercicio6").AsCurrency
                clsContainerIA("pppEC7").AsCurrency = clsAnexo13RREO_TotalDespesasPPP("vlExercicio7").AsCurrency
                clsContainerIA("pppEC8").AsCurrency = clsAnexo13RREO_TotalDespesasPPP("vlExercicio8").AsCurrency
                clsContainerIA("pppEC9").AsCurrency = clsAnexo13RREO_TotalDespesasPPP("vlExercicio9").AsCurrency

            End If
            cls4.MoveNext()
        End While

        ' Converts the filled container into the ADO recordset returned to the caller.
        funMontaContainerIA = New clsContainerToADORecordSet().Convert(clsContainerIA, False)

    End Function

    ''' <summary>
    ''' Maps each report line to a totals key (nrLinhaContainer) and an output line number
    ''' (nrLinhaSIGAP); row order sets the order of the output rows.
    ''' </summary>
    Private Function funCarregarIndicesAnexo13_RREO_2018() As clsContainer

        Dim cls1 As New clsContainer

        '-- Container com as linhas com suas respectivas chaves.
        cls1.AddField("dsLinha", enuContainerDataType.RTAW_CONTAINER_STRING)
        cls1.AddField("nrLinhaContainer", enuContainerDataType.RTAW_CONTAINER_STRING)
        cls1.AddField("nrLinhaSIGAP", enuContainerDataType.RTAW_CONTAINER_STRING)

        ' Rondônia from 2020 uses a ten-line layout with contracted and to-contract subtotals; all
        ' other cases use five lines.
        If (glbExercicio >= 2020) AndAlso (glbUFPrefeitura = "RO") Then
            'Regra Rondônia 2020
            Call subclsLinha(cls1, "DO ENTE FEDERADO, EXCETO ESTATAIS NÃO DEPENDENTES (I) = (I.1 + I.2)", 10, 15)
            Call subclsLinha(cls1, "Contratadas (I.1)", 10, 30)
            Call subclsLinha(cls1, "A contratar (I.2)", 10, 31)
            Call subclsLinha(cls1, "DAS ESTATAIS NÃO-DEPENDENTES (II) = (II.1 + II.2)", 10, 16)
            Call subclsLinha(cls1, "Contratadas (II.1)", 10, 32)
            Call subclsLinha(cls1, "A contratar (II.2)", 10, 33)
            Call subclsLinha(cls1, "TOTAL DAS DESPESAS DE PPP(III) = (I + II)", 10, 17)
            Call subclsLinha(cls1, "RECEITA CORRENTE LÍQUIDA (RCL) (IV)", 20, 19)
            Call subclsLinha(cls1, "TOTAL DAS DESPESAS CONSIDERADAS PARA O LIMITE ( I )", 10, 20)
            Call subclsLinha(cls1, "TOTAL DAS DESPESAS / RCL (%) (V = I / IV)", 30, 21)
        Else
            Call subclsLinha(cls1, "Do Ente Federado, exceto estatais não dependentes (I)", 10, 15)
            Call subclsLinha(cls1, "TOTAL DAS DESPESAS", 10, 17)
            Call subclsLinha(cls1, "RECEITA CORRENTE LÍQUIDA (RCL) (III)", 20, 19)
            Call subclsLinha(cls1, "TOTAL DAS DESPESAS CONSIDERADAS PARA O LIMITE (IV=I+II)", 10, 20)
            Call subclsLinha(cls1, "TOTAL DAS DESPESAS / RCP(%)(V=IV/III)", 30, 21)

        End If

        funCarregarIndicesAnexo13_RREO_2018 = cls1

    End Function

    ''' <summary>
    ''' Appends one index row. The SIGAP number arrives as a String parameter and is stored through
    ''' AsInteger, so callers' integers are converted to text and back.
    ''' </summary>
    Private Sub subclsLinha(ByVal parclsLinha As clsContainer, ByVal pardsLinha As String,
                            ByVal parnrLinhaContainer As Short, ByVal parnrLinhaSIGAP As String)

        parclsLinha.Insert()

        parclsLinha("dsLinha").AsString = pardsLinha
        parclsLinha("nrLinhaContainer").AsInteger = parnrLinhaContainer
        parclsLinha("nrLinhaSIGAP").AsInteger = parnrLinhaSIGAP

    End Sub

    ''' <summary>
    ''' Clears the rows, then declares the key, line and eleven value columns that
    ''' funMontaContainerIA later reads by name.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo13()

        clsAnexo13RREO_TotalDespesasPPP.DeleteAll()
        clsAnexo13RREO_TotalDespesasPPP.AddField("chave", enuContainerDataType.RTAW_CONTAINER_LONG)
        clsAnexo13RREO_TotalDespesasPPP.AddField("nrLinha", enuContainerDataType.RTAW_CONTAINER_LONG)
        clsAnexo13RREO_TotalDespesasPPP.AddField("vlExercicioAnterior", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsAnexo13RREO_TotalDespesasPPP.AddField("vlExercicioCorrente", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsAnexo13RREO_TotalDespesasPPP.AddField("vlExercicio1", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsAnexo13RREO_TotalDespesasPPP.AddField("vlExercicio2", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsAnexo13RREO_TotalDespesasPPP.AddField("vlExercicio3", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsAnexo13RREO_TotalDespesasPPP.AddField("vlExercicio4", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsAnexo13RREO_TotalDespesasPPP.AddField("vlExercicio5", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsAnexo13RREO_TotalDespesasPPP.AddField("vlExercicio6", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsAnexo13RREO_TotalDespesasPPP.AddField("vlExercicio7", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsAnexo13RREO_TotalDespesasPPP.AddField("vlExercicio8", enuContainerDataType.RTAW_CONTAINER_CURRENCY)
        clsAnexo13RREO_TotalDespesasPPP.AddField("vlExercicio9", enuContainerDataType.RTAW_CONTAINER_CURRENCY)

    End Sub

    ''' <summary>
    ''' Returns only what GerarRelatorio's non-generation branch computed; zero on a new instance
    ''' until that branch runs with nonzero sums.
    ''' </summary>
    Public ReadOnly Property ObterValorTotalDespesaPorRCLCorrente() As Decimal
        Get
            ObterValorTotalDespesaPorRCLCorrente = glfTotalDespesaPorRCLCorrente
        End Get
    End Property

    ''' <summary>
    ''' Delegates all setup to objIAGlobals with the given INI path.
    ''' </summary>
    Public Function InitDatabase(parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, CType(0, enumSistema), True)
    End Function
    '--------------------------------------------------------------------------
    Public Sub GerarRelatorio(parCdRelatorio As Short, parChkMilharesValue As Short,
                parDsMeCaption As String, parGeracaoRelatorio As Boolean,
                parDtMesInicial As Short, parDtMesFinal As Short,
                Optional parClsTotalDespesasPPP As SULibrary.clsContainer = Nothing)

        Dim fnfConfiguracao As DAORecordset

        ' Stores the arguments in fields, loads the configuration for the report code, sums the
        ' idTipo = 1 rows, then either prints or computes the expense-to-RCL ratio from the idTipo
        ' = 2 rows.
        glfChkMilharesValue = parChkMilharesValue
        glfCdRelatorio = parCdRelatorio
        glfDespesasPPP = parClsTotalDespesasPPP
        glfGeracaoRelatorio = parGeracaoRelatorio
        glfDtMesInicial = parDtMesInicial
        glfDtMesFinal = parDtMesFinal


        ' A flag of 1 shows values in thousands; any other value shows full units.
        If glfChkMilharesValue = 1 Then
            glfMilhares = 1000
            glfMascaraXLS = 1
        Else
            glfMilhares = 1
            glfMascaraXLS = 3
        End If

        glbFuncao = parDsMeCaption
        ' The title year comes from the global movement date, not from glbExercicio.
        glbServico = "Relatório: Exercício de " & Year(VariaveisGlobais.glbDtMovimento)

        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        glbSQL = glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & glfCdRelatorio
        ' Continues only when the call returns True, because Not True compares equal to 0.
        If (Not supCreateRecordset(glbSQL,
                              0,
                              glbDatabaseCP,
                              glbDataBaseCPODBC,
                              TipoRecordset.RTAW_RECORDSET_SNAPSHOT,
                              glbPlataforma,
                              fnfConfiguracao)) = 0 Then

            ' With no configuration row, the skip count, comments and footer flag keep their
            ' earlier values.
            If Not fnfConfiguracao.EOF Then
                glfNrSaltoLinhas = fnfConfiguracao("nrLinhasSalto").Value
                glfDsComentario1 = fnfConfiguracao("dsComentario1").Value
                glfDsComentario2 = fnfConfiguracao("dsComentario2").Value
                glfDsComentario3 = fnfConfiguracao("dsComentario3").Value
                ' A footer flag of 1 becomes "S"; any other value becomes "N".
                glfIdImprimeRodape = If(fnfConfiguracao("idRodape").Value = 1, "S", "N")
            End If

            ' The configuration recordset is closed only on this success path.
            fnfConfiguracao.Close()

            glbSQL = "SELECT * FROM RelLRFDespesaPPP WHERE idTipo = " & 1

            If (Not supCreateRecordset(glbSQL,
                                  0,
                                  glbDatabaseMvto,
                                  glbDatabaseMvtoODBC,
                                  TipoRecordset.RTAW_RECORDSET_SNAPSHOT,
                                  glbPlataforma,
                                  snfRelatorio)) = 0 Then
                ' Every idTipo = 1 row adds its eleven exercise values into the matching
                ' accumulator.
                While Not snfRelatorio.EOF
                    glfVlExercicioAntR += snfRelatorio("vlExercicioAnterior").Value
                    glfVlExercicioAtuR += snfRelatorio("vlExercicioAtual").Value
                    glfVlExercicioMais1R += snfRelatorio("vlExercicioMais1").Value
                    glfVlExercicioMais2R += snfRelatorio("vlExercicioMais2").Value
                    glfVlExercicioMais3R += snfRelatorio("vlExercicioMais3").Value
                    glfVlExercicioMais4R += snfRelatorio("vlExercicioMais4").Value
                    glfVlExercicioMais5R += snfRelatorio("vlExercicioMais5").Value
                    glfVlExercicioMais6R += snfRelatorio("vlExercicioMais6").Value
                    glfVlExercicioMais7R += snfRelatorio("vlExercicioMais7").Value
                    glfVlExercicioMais8R += snfRelatorio("vlExercicioMais8").Value
                    glfvlExercicioMais9R += snfRelatorio("vlExercicioMais9").Value

                    snfRelatorio.MoveNext()

                End While
                snfRelatorio.Close()

                ' The idTipo = 2 rows are left open in snfRelatorio for whichever branch below
                ' uses them.
                glbSQL = "SELECT * FROM RelLRFDespesaPPP WHERE idTipo = " & 2

                If (Not supCreateRecordset(glbSQL,
                                      0,
                                      glbDatabaseMvto,
                                      glbDatabaseMvtoODBC,
                                      TipoRecordset.RTAW_RECORDSET_SNAPSHOT,
                                      glbPlataforma,
                                      snfRelatorio)) = 0 Then

                    If glfGeracaoRelatorio Then

                        ' Years from 2022 use the 2022 layout, 2021 uses its own, and earlier
                        ' years use the base routine.
                        If glbExercicio >= 2022 Then
                            ImprimeXLS_2022()
                        ElseIf glbExercicio = 2021 Then
                            ImprimeXLS_2021()
                        Else
                            ImprimeXLS()
                        End If

                    Else

                        ' Only the current-year column of the idTipo = 2 rows is summed here.
                        Dim VlExercicioAtual As Decimal = 0
                        While Not snfRelatorio.EOF
                            VlExercicioAtual += snfRelatorio("vlExercicioAtual").Value
                            snfRelatorio.MoveNext()
                        End While

                        ' Both sums must be nonzero, which also keeps the division below from
                        ' dividing by zero.
                        If VlExercicioAtual <> 0 AndAlso glfVlExercicioAtuR <> 0 Then
                            ' The result is a plain fraction: 50,000 over 1,000,000 gives 0.05,
                            ' not 5.
                            glfTotalDespesaPorRCLCorrente = VlExercicioAtual / glfVlExercicioAtuR
                        End If
                    End If

                    ' Closes the idTipo = 2 recordset after either branch, including after the
                    ' print routine.
                    snfRelatorio.Close()
                End If

            End If

        End If

    End Sub

End Class
