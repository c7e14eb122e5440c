' Builds the figures for annex 1 of the bimonthly budget report as an ADODB recordset with one row
' per numbered line of the layout. funMontaContainerIA runs the report generator chosen by the
' fiscal year (glbExercicio), which fills five class-level containers. It then maps each revenue
' and expense description to a line number through a layout container and copies the values into
' the matching columns of clsContainerIA. After that it appends a separate row for expense "3.3"
' and two target rows, whose values come from funBuscaMetaReceita and funBuscaMetaDespesa. The
' generator must run before the two copy loops, because those loops only read what it left in the
' containers.
Imports SULibrary.Support.Errors
Imports SULibrary.Support.DataAccessManager
Imports SULibrary.Support
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports ADODB

<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RREO_ANEXO01")>
<VBLibrary.VB6Annotation(GlobalClass:=True)>
<VBLibrary.VB6Object("CPRel.clsSICONFI_RREO_ANEXO01")>
Partial Public Class clsSICONFI_RREO_ANEXO01

    '+----------------------------------------------------------------------------+
    '| Declaração de Variáveis                                                    |
    '+----------------------------------------------------------------------------+

    Private objIAGlobals As New clsIAGlobals

    Dim glfDtMesInicial As Short
    Dim glfDtMesFinal As Short

    Dim glfCdUG As Short
    Dim glfReceitaDespesaXLS As Short

    Dim glfLinhaAtualXLS As Short
    Dim glfChkMilharesValue As Short

    Dim glfLinhaProxXLS As Short
    Dim glfReceitaInd As Short
    Dim glfColuna As Short
    Dim glfImprimeLinha As Short

    'Criada para despesa principal 76
    Dim glfdespesaprincipal76 As Short

    'Criada para despesa principal 77
    Dim glfdespesaprincipal77 As Short
    Dim glfValor As Short
    Dim glfMascaraXLS As Short
    Dim glfCdRelatorio As Short
    Dim glfNrSaltoLinhas As Short
    Dim glfInstituicao As Short
    Dim glfFonteXLS As Short
    Dim glfQuadroXLS As Short
    Dim glfLinhaXLS As Integer

    '=== Variáveis Literal ===
    Dim glfUFPrefeitura As String = ""
    Dim glfDsComentario1 As String = ""
    Dim glfDsComentario2 As String = ""
    Dim glfDsComentario3 As String = ""
    Dim glfIdImprimeRodape As String = ""
    Dim glfMascara As String = ""

    '=== Variáveis Booleanas ===
    Dim glfCancelado As Boolean
    Dim glfDespesaQuartoNivelZero As Boolean
    Dim glfTemIntra As Boolean
    Dim glfGeracaoRelatorio As Boolean

    '=== Variáveis Monetárias ===
    Dim glfTotalPrevisaoIni As Decimal
    Dim glfTotalPrevisaoAno As Decimal
    Dim glfTotalArrecadadoBim As Decimal
    Dim glfPercen As Decimal
    Dim glfTotalArrecadadoAno As Decimal

    Dim glfSaldoExercicioAnterior As Decimal

    Dim glfVlCalculo As Decimal

    Dim glfVlPrevisaoIni As Decimal
    Dim glfVlPrevisaoAno As Decimal
    Dim glfVlArrecadadoBim As Decimal
    Dim glfVlArrecadadoAno As Decimal
    Dim glfNivel As Decimal
    Dim glfVlPrevisaoIniR As Decimal
    Dim glfVlPrevisaoAnoR As Decimal
    Dim glfVlArrecadadoBimR As Decimal
    Dim glfVlArrecadadoAnoR As Decimal

    Dim glfVlPrevisaoIntraIni As Decimal
    Dim glfVlPrevisaoIntraAno As Decimal
    Dim glfVlArrecadadoIntraBim As Decimal
    Dim glfVlArrecadadoIntraAno As Decimal

    Dim glfTotalLiquidadoAno As Decimal
    Dim glfVlLiquidadoIntraAno As Decimal

    'Variáveis criadas para despesas
    Dim glfTotalNaoProcessado As Decimal
    Dim glfTotalOrcadoIni As Decimal
    Dim glfVlOrcadoIntraIni As Decimal
    Dim glfVlOrcadoAnoIntra As Decimal
    Dim glfVlEmpenhadoIntraBim As Decimal
    Dim glfVlEmpenhadoIntraAno As Decimal
    Dim glfVlLiquidadoIntraBim As Decimal

    Dim glfVlDespesasPagasIntra As Decimal
    Dim glfVlNaoProcessadoIntra As Decimal

    Dim glfTotalCredAdic As Decimal
    Dim glfVlCredAdicIntra As Decimal

    'Variáveis totalizadoras da despesa
    Dim glfTotalOrcadoAno As Decimal
    Dim glfTotalEmpenhadoBim As Decimal
    Dim glfTotalEmpenhadoAno As Decimal
    Dim glfTotalLiquidadoAno2015 As Decimal
    Dim glfTotalLiquidadoBim As Decimal
    Dim glfTotalDespesasPagas As Decimal

    Dim glfVlNaoProcessado As Decimal
    Dim glfVlNaoProcessadoR As Decimal
    'Apresentação desejada
    Dim glfVlOrcadoIni As Decimal
    Dim glfVlOrcadoAno As Decimal
    Dim glfVlEmpenhadoBim As Decimal
    Dim glfVlEmpenhadoAno As Decimal
    Dim glfVlLiquidadoBim As Decimal
    Dim glfVlLiquidadoAno As Decimal

    Dim glfRPPSVlOrcadoIni As Decimal
    Dim glfRPPSVlOrcadoAno As Decimal
    Dim glfRPPSVlEmpenhadoBim As Decimal
    Dim glfRPPSVlEmpenhadoAno As Decimal
    Dim glfRPPSVlLiquidadoBim As Decimal
    Dim glfRPPSVlLiquidadoAno As Decimal
    Dim glfRPPSVlDespesasPagas As Decimal
    Dim glfRPPSVlNaoProcessado As Decimal

    Dim glfVlOrcadoIniR As Decimal
    Dim glfVlOrcadoAnoR As Decimal
    Dim glfVlEmpenhadoBimR As Decimal
    Dim glfVlEmpenhadoAnoR As Decimal
    Dim glfVlLiquidadoBimR As Decimal
    Dim glfVlLiquidadoAnoR As Decimal

    Dim glfVlDespesasPagas As Decimal

    Dim glfVlCredAdic As Decimal
    Dim glfVlCredAdicR As Decimal
    Dim glfDeficitSuperavit As Decimal

    Dim snpReceita As DAORecordset
    Dim snpReceita211 As DAORecordset
    Dim snpReceita211Correcao As DAORecordset
    Dim snpDespesa As DAORecordset
    Dim snpDespesaReduz As DAORecordset
    Dim snpDespesa46 As DAORecordset
    Dim snpDespesa46Correcao As DAORecordset
    Dim snpReceitaRefinan As DAORecordset
    Dim snpDespesa76e77 As DAORecordset
    Dim snpReceitaInd As DAORecordset
    Dim snpReceitaIntra As DAORecordset
    Dim snpDespesaIntra As DAORecordset

    Dim glfPrevRec As New objPrevisaoOrcamento

    Dim glfValores As clsContainer
    Dim glfReceitasOrcamentarias As clsContainer
    Dim glfDespesasOrcamentarias As clsContainer
    Dim glfReceitasIntra As clsContainer
    Dim glfDespesasIntra As clsContainer
    Dim glfComentario As clsContainer

    Dim glfPeriodoAnual As Boolean

    '=== RREO ANEXO 1 2018 ===
    Dim glfValorTotalRealizado As Decimal

    Dim locLinhaDeficit, locColunaDeficitA, locColunaDeficitB, locColunaDeficitC As Short
    Dim locLinhaSuperavit, locColunaSuperavitA, locColunaSuperavitB, locColunaSuperavitC As Short
    Dim locLinhaGeralReceita As Short
    Dim locLinhaGeralDespesa As Short

    ''' <summary>
    ''' Holds the output rows. funMontaContainerIA replaces it with a new container on each call,
    ''' and the field still holds the last result after the method returns.
    ''' </summary>
    Private clsContainerIA As clsContainer
    ''' <summary>
    ''' These five containers are created once per instance. funMontaContainerIA passes them to the
    ''' year's generator and then reads the revenue and expense ones back.
    ''' </summary>
    Private clsReceitasOrcamentarias As New clsContainer
    Private clsDespesasOrcamentarias As New clsContainer
    Private clsReceitasIntra As New clsContainer
    Private clsDespesasIntra As New clsContainer
    Private clsComentario As New clsContainer


    '+----------------------------------------------------------------------------+
    '| Função.: funBuscaMetaReceita                                               |
    '+----------------------------------------------------------------------------+
    '| Objetivo.: Buscar a Meta
    '+----------------------------------------------------------------------------+
    '| Linguagem.: Visual Basic                        Criação.:        19/12/2018|
    '+----------------------------------------------------------------------------+
    Private Function funBuscaMetaReceita() As Decimal
        ' Returns the revenue target for the year, or -1 when the saldo service reports failure,
        ' and the caller stores that -1 in the output row as is.
        Dim objSaldoReceita As clsSaldoReceita


        ' From 2020 on, the value comes from clsSaldoReceita instead of the LDO tables, so 2018
        ' and 2019 both use the SQL branch.
        If glbExercicio >= 2020 Then
            objSaldoReceita = New clsSaldoReceita
            Dim vlPrevistoTotal As Decimal
            Dim vlRealizadoPeriodo As Decimal
            ' A False result gives -1; otherwise the result is whatever vlPrevistoTotal holds
            ' after the call, and vlRealizadoPeriodo is not used.
            If Not objSaldoReceita.ObterSaldoReceita(9999, vlPrevistoTotal, vlRealizadoPeriodo) Then
                funBuscaMetaReceita = -1
            Else
                funBuscaMetaReceita = vlPrevistoTotal
            End If
        Else
            ' Sums vlPrevisto for version 1 rows whose reference year and year both equal
            ' glbExercicio, with cdNivel1 = 1 and cdNivel2 = 0. The inner join on all eight level
            ' codes counts only result rows that have a matching description row. The subquery
            ' keeps only the highest sqApuracao for that version and year, so older calculations
            ' are left out, and COALESCE turns an empty match into 0 instead of NULL.
            funBuscaMetaReceita = _
            supValorSQL("SELECT COALESCE(SUM(vlPrevisto),0) AS vlPrevisto FROM LDOTabelaDescricao inner join LDOTabelaResultado" & _
            " ON LDOTabelaDescricao.dtAnoReferencia = LDOTabelaResultado.DtAnoReferencia" & _
            " AND LDOTabelaDescricao.cdNivel1 = LDOTabelaResultado.cdNivel1" & _
            " AND LDOTabelaDescricao.cdNivel2 = LDOTabelaResultado.cdNivel2" & _
            " AND LDOTabelaDescricao.cdNivel3 = LDOTabelaResultado.cdNivel3" & _
            " AND LDOTabelaDescricao.cdNivel4 = LDOTabelaResultado.cdNivel4" & _
            " AND LDOTabelaDescricao.cdNivel5 = LDOTabelaResultado.cdNivel5" & _
            " AND LDOTabelaDescricao.cdNivel6 = LDOTabelaResultado.cdNivel6" & _
            " AND LDOTabelaDescricao.cdNivel7 = LDOTabelaResultado.cdNivel7" & _
            " AND LDOTabelaDescricao.cdNivel8 = LDOTabelaResultado.cdNivel8" & _
            " WHERE LDOTabelaResultado.nrVersao = 1" & _
            " AND LDOTabelaResultado.DtAnoReferencia = " & glbExercicio & _
            " AND LDOTabelaResultado.DtAno = " & glbExercicio & _
            " AND LDOTabelaResultado.cdNivel1 = 1" & _
            " AND LDOTabelaResultado.cdNivel2 = 0" & _
            " AND LDOTabelaResultado.SqApuracao = (SELECT MAX(sqApuracao) from LDOTabelaResultado" & _
            " WHERE LDOTabelaResultado.nrVersao = 1" & _
            " AND LDOTabelaResultado.DtAnoReferencia = " & glbExercicio & _
            " AND LDOTabelaResultado.DtAno = " & glbExercicio & ")", 0, glbDataBasePAODBC, "vlPrevisto", 0)
        End If
    End Function

    '+----------------------------------------------------------------------------+
    '| Função.: funBuscaMetaDespesa                                               |
    '+----------------------------------------------------------------------------+
    '| Objetivo.: Buscar a Meta
    '+----------------------------------------------------------------------------+
    '| Linguagem.: Visual Basic                        Criação.:        19/12/2018|
    '+----------------------------------------------------------------------------+
    Private Function funBuscaMetaDespesa() As Decimal
        ' Mirrors funBuscaMetaReceita for the expense side: it returns the expense target, or -1
        ' when the service call reports failure.
        Dim objSaldoDespesa As SaldoDespesaServico

        ' The same 2020 threshold applies, so for 2019 the value still comes from the SQL branch
        ' below.
        If glbExercicio >= 2020 Then
            objSaldoDespesa = New SaldoDespesaServico
            Dim vlDotacaoAtualizada As Decimal
            Dim vlDespesasEmpenhadas As Decimal
            Dim vlDespesasLiquidadas As Decimal
            Dim vlDespesasPagas As Decimal
            ' Only vlDotacaoAtualizada is returned; the empenhadas, liquidadas and pagas values
            ' the call fills are dropped.
            If Not objSaldoDespesa.ObterSaldoDespesa(9999, vlDotacaoAtualizada, vlDespesasEmpenhadas, vlDespesasLiquidadas, vlDespesasPagas) Then
                funBuscaMetaDespesa = -1
            Else
                funBuscaMetaDespesa = vlDotacaoAtualizada
            End If
        Else
            ' This is the same query as the revenue target with cdNivel1 = 3 in place of 1, so it
            ' also takes only the latest sqApuracao and returns 0 when nothing matches.
            funBuscaMetaDespesa = _
            supValorSQL("SELECT COALESCE(SUM(vlPrevisto),0) AS vlPrevisto FROM LDOTabelaDescricao inner join LDOTabelaResultado" & _
            " ON LDOTabelaDescricao.dtAnoReferencia = LDOTabelaResultado.DtAnoReferencia" & _
            " AND LDOTabelaDescricao.cdNivel1 = LDOTabelaResultado.cdNivel1" & _
            " AND LDOTabelaDescricao.cdNivel2 = LDOTabelaResultado.cdNivel2" & _
            " AND LDOTabelaDescricao.cdNivel3 = LDOTabelaResultado.cdNivel3" & _
            " AND LDOTabelaDescricao.cdNivel4 = LDOTabelaResultado.cdNivel4" & _
            " AND LDOTabelaDescricao.cdNivel5 = LDOTabelaResultado.cdNivel5" & _
            " AND LDOTabelaDescricao.cdNivel6 = LDOTabelaResultado.cdNivel6" & _
            " AND LDOTabelaDescricao.cdNivel7 = LDOTabelaResultado.cdNivel7" & _
            " AND LDOTabelaDescricao.cdNivel8 = LDOTabelaResultado.cdNivel8" & _
            " WHERE LDOTabelaResultado.nrVersao = 1" & _
            " AND LDOTabelaResultado.DtAnoReferencia = " & glbExercicio & _
            " AND LDOTabelaResultado.DtAno = " & glbExercicio & _
            " AND LDOTabelaResultado.cdNivel1 = 3" & _
            " AND LDOTabelaResultado.cdNivel2 = 0" & _
            " AND LDOTabelaResultado.SqApuracao = (SELECT MAX(sqApuracao) from LDOTabelaResultado" & _
            " WHERE LDOTabelaResultado.nrVersao = 1" & _
            " AND LDOTabelaResultado.DtAnoReferencia = " & glbExercicio & _
            " AND LDOTabelaResultado.DtAno = " & glbExercicio & ")", 0, glbDataBasePAODBC, "vlPrevisto", 0)
        End If
    End Function

    '+----------------------------------------------------------------------------+
    '| Funcao - funMontaContainerIA
    '+----------------------------------------------------------------------------+
    '| Objetivo.: Carrega o container IA 
    '+----------------------------------------------------------------------------+
    '| Linguagem.: Visual Basic                        Criacao.:        03/03/2012|
    '+----------------------------------------------------------------------------+
    Public Function funMontaContainerIA(pardtMesInicial As Short, pardtMesFinal As Short) As ADODB.Recordset

        Dim clsContainerLinha As New clsContainer


        ' Recreated on every call, so rows from an earlier call are never carried into the new
        ' recordset.
        clsContainerIA = New clsContainer
        clsContainerIA.AddField("Linha", enuContainerDataType.PadString) 'Linha do tipo (PadString), para que não ocorra estouro no momento de converter o número da linha, visto que a ultima linha ultrapassa o intervalo permitido para o tipo (Long)
        ' The revenue columns come first (previsão through saldo a realizar), then the expense
        ' columns, and vlValorUnico serves the rows that carry a single figure, such as the
        ' deficit and the two targets.
        clsContainerIA.AddField("vlPrevisaoInicial", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlPrevisaoAtualizada", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlRecRealnoBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("percRecRealnoBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlRecRealAteoBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("percReceitaAteoBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlSaldoaRealizar", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlDotacaoInicial", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlCreditosAdicionais", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlDotacaoAtualizada", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlDespEmpBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("vldespEmpAteBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("vldespLiqBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("vldespLiqAteBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("percDespLiqAteBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlsaldoLiquidar", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlDespInscRAPNProcessados", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlValorUnico", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlDespPagaBim", enuContainerDataType.Currency)
        clsContainerIA.AddField("vlDespPagaAteBim", enuContainerDataType.Currency)

        ' Picks the generator by exact year: 2018 and 2019 have their own, and every other year,
        ' earlier or later, goes to GerarRelatorio2020. Each call gets the same 9999, months,
        ' title, institution type and containers; only the numeric argument after the title
        ' changes.
        If glbExercicio = 2018 Then
            GerarRelatorio2018(9999, pardtMesInicial, pardtMesFinal, "Anexo 1 - Balanço Orçamentário", 520, glbTipoInstituicao,
                               clsReceitasOrcamentarias, clsDespesasOrcamentarias, clsReceitasIntra, clsDespesasIntra, clsComentario)

        ElseIf glbExercicio = 2019 Then
            GerarRelatorio2019(9999, pardtMesInicial, pardtMesFinal, "Anexo 1 - Balanço Orçamentário", 521, glbTipoInstituicao,
                               clsReceitasOrcamentarias, clsDespesasOrcamentarias, clsReceitasIntra, clsDespesasIntra, clsComentario)
        Else
            GerarRelatorio2020(9999, pardtMesInicial, pardtMesFinal, "Anexo 1 - Balanço Orçamentário", 522, glbTipoInstituicao,
                               clsReceitasOrcamentarias, clsDespesasOrcamentarias, clsReceitasIntra, clsDespesasIntra, clsComentario)
        End If


        clsReceitasOrcamentarias.MoveFirst()
        clsDespesasOrcamentarias.MoveFirst()


        Dim containerLayout As clsContainer

        ' The layout is chosen by a different rule than the generator: 2019 and later use the 2019
        ' indices, so a 2020 generator is paired with the 2019 layout, while any year before 2019
        ' uses the 2018 layout.
        If glbExercicio >= 2019 Then
            containerLayout = funCarregarIndicesAnexo01_RREO_2019()
        Else
            containerLayout = funCarregarIndicesAnexo01_RREO_2018()
        End If

        ' The revenue container is rewound right before the loop so every row the generator
        ' produced is visited from the start.
        clsReceitasOrcamentarias.MoveFirst()

        ' A revenue row gets an output row only when its dsLinha text is found in the layout; rows
        ' whose text has no layout entry are left out without notice.
        Do While Not clsReceitasOrcamentarias.EOF

            If containerLayout.LocateWhere("dsLinha='" & clsReceitasOrcamentarias.FieldByName("dsLinha").AsString & "'", True) Then
                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = containerLayout.FieldByName("nrLinha").AsInteger

                ' The "DÉFICIT (VI)" row is matched by exact text. It takes only the
                ' realized-to-date amount into vlValorUnico, and its other revenue columns stay
                ' unset.
                If clsReceitasOrcamentarias.FieldByName("dsLinha").AsString = "DÉFICIT (VI)" Then
                    clsContainerIA.FieldByName("vlValorUnico").AsCurrency = clsReceitasOrcamentarias.FieldByName("vlReceitaRealizadaAteBimestre").AsCurrency
                Else
                    clsContainerIA.FieldByName("vlPrevisaoInicial").AsCurrency = clsReceitasOrcamentarias.FieldByName("vlPrevisaoInicial").AsCurrency
                    clsContainerIA.FieldByName("vlPrevisaoAtualizada").AsCurrency = clsReceitasOrcamentarias.FieldByName("vlPrevisaoAtualizada").AsCurrency
                    clsContainerIA.FieldByName("vlRecRealnoBimestre").AsCurrency = clsReceitasOrcamentarias.FieldByName("vlReceitaRealizadaNoBimestre").AsCurrency
                    ' vlPercentual_1 is the percentage for the bimester and vlPercentual_2 the
                    ' percentage up to the bimester, kept in Currency fields like the amounts.
                    clsContainerIA.FieldByName("percRecRealnoBimestre").AsCurrency = clsReceitasOrcamentarias.FieldByName("vlPercentual_1").AsCurrency
                    clsContainerIA.FieldByName("vlRecRealAteoBimestre").AsCurrency = clsReceitasOrcamentarias.FieldByName("vlReceitaRealizadaAteBimestre").AsCurrency
                    clsContainerIA.FieldByName("percReceitaAteoBimestre").AsCurrency = clsReceitasOrcamentarias.FieldByName("vlPercentual_2").AsCurrency
                    ' vlSaldo fills the remaining-to-collect column; the generator supplies the
                    ' number and nothing here recomputes it.
                    clsContainerIA.FieldByName("vlSaldoaRealizar").AsCurrency = clsReceitasOrcamentarias.FieldByName("vlSaldo").AsCurrency
                End If
            End If
            clsReceitasOrcamentarias.MoveNext()
        Loop

        ' The expense pass works like the revenue pass but has no special rows: every matched
        ' expense row fills the same nine columns.
        clsDespesasOrcamentarias.MoveFirst()

        Do While Not clsDespesasOrcamentarias.EOF

            If containerLayout.LocateWhere("dsLinha='" & clsDespesasOrcamentarias.FieldByName("dsLinha").AsString & "'", True) Then
                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = containerLayout.FieldByName("nrLinha").AsInteger
                clsContainerIA.FieldByName("vlDotacaoInicial").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlDotacaoInicial").AsCurrency
                clsContainerIA.FieldByName("vlDotacaoAtualizada").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlDotacaoAtualizada").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpBimestre").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlDespesasEmpenhadasNoBimestre").AsCurrency
                clsContainerIA.FieldByName("vldespEmpAteBimestre").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlDespesasEmpenhadasAteBimestre").AsCurrency
                clsContainerIA.FieldByName("vldespLiqBimestre").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlLiquidadasNoBimestre").AsCurrency
                clsContainerIA.FieldByName("vldespLiqAteBimestre").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlLiquidadasAteBimestre").AsCurrency
                ' vlSaldo_2 is the generator's balance still to be liquidated, and vlDespPagaBim
                ' is never set here, only the to-date paid column.
                clsContainerIA.FieldByName("vlsaldoLiquidar").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlSaldo_2").AsCurrency
                clsContainerIA.FieldByName("vlDespPagaAteBim").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlDespesasPagasAteBimestre").AsCurrency
                clsContainerIA.FieldByName("vlDespInscRAPNProcessados").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlInscritosEmRestosAPagarNaoProcessados").AsCurrency
            End If

            clsDespesasOrcamentarias.MoveNext()
        Loop

        ' The expense container is rewound because LocateWhere below moves its cursor, and the
        ' loop above left it at EOF.
        clsDespesasOrcamentarias.MoveFirst()

        ' A "3.3" expense row is copied again to a fixed line, 89 for 2018 and 88 for any other
        ' year. If the layout also lists "3.3", its values appear under both line numbers; if the
        ' generator produced no "3.3" row, nothing is added.
        If clsDespesasOrcamentarias.LocateWhere("dsLinha='3.3'", True) Then
            clsContainerIA.Insert()
            ' IIf evaluates both branches and returns an Object; since both are string literals,
            ' the field receives "89" or "88" directly.
            clsContainerIA.FieldByName("Linha").AsString = IIf(glbExercicio = 2018, "89", "88")
            clsContainerIA.FieldByName("vlDotacaoInicial").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlDotacaoInicial").AsCurrency
            clsContainerIA.FieldByName("vlDotacaoAtualizada").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlDotacaoAtualizada").AsCurrency
            clsContainerIA.FieldByName("vlDespEmpBimestre").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlDespesasEmpenhadasNoBimestre").AsCurrency
            clsContainerIA.FieldByName("vldespEmpAteBimestre").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlDespesasEmpenhadasAteBimestre").AsCurrency
            clsContainerIA.FieldByName("vldespLiqBimestre").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlLiquidadasNoBimestre").AsCurrency
            clsContainerIA.FieldByName("vldespLiqAteBimestre").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlLiquidadasAteBimestre").AsCurrency
            clsContainerIA.FieldByName("vlsaldoLiquidar").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlSaldo_2").AsCurrency
            clsContainerIA.FieldByName("vlDespPagaAteBim").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlDespesasPagasAteBimestre").AsCurrency
            clsContainerIA.FieldByName("vlDespInscRAPNProcessados").AsCurrency = clsDespesasOrcamentarias.FieldByName("vlInscritosEmRestosAPagarNaoProcessados").AsCurrency
        End If

        'Preencher as linhas com manuais
        clsContainerIA.Insert()
        ' For 2018 the revenue target goes to line "108" and for every other year to "107". For
        ' example, glbExercicio 2019 gives "107" with the SQL value, and 2021 gives "107" with the
        ' service value or -1.
        clsContainerIA.FieldByName("Linha").AsString = IIf(glbExercicio = 2018, "108", "107")
        clsContainerIA.FieldByName("vlValorUnico").AsCurrency = funBuscaMetaReceita()

        clsContainerIA.Insert()
        ' The expense target takes the next line: "109" in 2018 and "108" otherwise, so for 2019
        ' onward it shares no number with the 88 row for "3.3".
        clsContainerIA.FieldByName("Linha").AsString = IIf(glbExercicio = 2018, "109", "108")
        clsContainerIA.FieldByName("vlValorUnico").AsCurrency = funBuscaMetaDespesa()

        Dim clsContainerToADORecordSet As New clsContainerToADORecordSet

        ' Converts the finished container into the ADODB recordset the caller receives; the row
        ' order is insertion order, not sorted by line number, as far as this method goes.
        funMontaContainerIA = clsContainerToADORecordSet.Convert(clsContainerIA, False)


    End Function

End Class
