' Builds the function/subfunction expense table (the "Demonstrativo da Execução das Despesas por
' Função/Subfunção" lines) and returns it as an ADODB recordset. funMontaContainerIA resets the
' two shared containers and defines their columns. It then hands them to GerarRelatorio with the
' caller's month range and matches the rows that come back against a fixed list of labelled lines
' numbered for SIGAP. Matching compares a normalized copy of each label, and each matched line's
' values are copied into clsContainerIA, which is converted at the end. InitDatabase forwards an
' ini path to the shared globals object, and the two read-only properties expose totals held in
' class fields.
Imports VBLibrary

Imports SULibrary
Imports CP.Geral
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports System.Data.OleDb
<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RREO_ANEXO02")>
<VBLibrary.VB6Annotation(GlobalClass:=True)>
<VBLibrary.VB6Object("CPRel.clsSICONFI_RREO_ANEXO02")>
Partial Public Class clsSICONFI_RREO_ANEXO02

    ' Containers da Funções orçamentárias
    Private Container_DespesaExcetoIntra As clsContainer
    ''' <summary>
    ''' Declared beside Container_DespesaExcetoIntra as part of the same group of budget-function
    ''' containers; none of these four is read or written by the methods shown here.
    ''' </summary>
    Private Container_DespesaCorrecaoExcetoIntra As clsContainer
    Private Container_DespesaSomenteIntra As clsContainer
    Private Container_DespesaCorrecaoSomenteIntra As clsContainer

    ''' <summary>
    ''' Shared globals object that InitDatabase initializes from the ini path; it is created
    ''' together with the class instance.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals

    ' Variáveis globais do XLS (utilizada para geração do relatório em XLS)
    Private glfMilhares As Short
    ''' <summary>
    ''' Fixed-length strings of 18 and 11 characters, following VB6 fixed-length string semantics
    ''' for the values they hold.
    ''' </summary>
    Private glfMascara As New VB6FixedString(18)
    Private glfNrSerie As New VB6FixedString(11)
    Private glfIdImprimeRodape As String = ""
    Private glfDsComentario1 As String = ""
    Private glfDsComentario2 As String = ""
    Private glfDsComentario3 As String = ""
    Private glfDsUG As String = ""
    Private glfCdUG As Integer
    Private glfDtMesInicial As Short
    Private glfDtMesFinal As Short
    Private glfChkMilharesValue As Short
    Private glfCdRelatorio As Short
    Private glfCdPrograma As Short
    Private glfCdFuncao As Short
    Private glfQuadroXLS As Short
    Private glfLinXLS As Integer
    Private glfNrSaltoLinhas As Short

    ''' <summary>
    ''' Recordsets kept at class level; the methods shown here never open or read them.
    ''' </summary>
    Private snfDespesa As DAORecordset
    Private snfDespesaReduz As DAORecordset
    Private snfDespesaCorrecao As DAORecordset
    Private snfDespesaReduzCorrecao As DAORecordset

    Private glfDespesaIntra As Boolean
    Private glfGeracaoRelatorio As Boolean

    ''' <summary>
    ''' Per-line value accumulators; the Intra and R groups below repeat the same set of measures
    ''' with a suffix.
    ''' </summary>
    Private glfVlCalculo As Decimal
    Private glfVlOrcadoIni As Decimal
    Private glfVlOrcadoAno As Decimal
    Private glfVlEmpenhadoBim As Decimal
    Private glfVlEmpenhadoAno As Decimal
    Private glfVlLiquidadoBim As Decimal
    Private glfVlLiquidadoAno As Decimal
    Private glfPercentualEmpenhado As Decimal
    Private glfPercentualLiquidado As Decimal

    Private glfVlOrcadoIniIntra As Decimal
    Private glfVlOrcadoAnoIntra As Decimal
    Private glfVlEmpenhadoBimIntra As Decimal
    Private glfVlEmpenhadoAnoIntra As Decimal
    Private glfVlLiquidadoBimIntra As Decimal
    Private glfVlLiquidadoAnoIntra As Decimal
    Private glfVlNaoProcessadoIntra As Decimal

    Private glfVlOrcadoIniR As Decimal
    Private glfVlOrcadoAnoR As Decimal
    Private glfVlEmpenhadoBimR As Decimal
    Private glfVlEmpenhadoAnoR As Decimal
    Private glfVlLiquidadoBimR As Decimal
    Private glfVlLiquidadoAnoR As Decimal

    Private glfVlNaoProcessado As Decimal
    Private glfVlNaoProcessadoR As Decimal

    ''' <summary>
    ''' Report-wide totals; only glfTotalGeralEmpenhadoAno and glfTotalGeralLiquidadoAno are
    ''' exposed, through the two read-only properties at the end of the class.
    ''' </summary>
    Private glfTotalOrcadoIni As Decimal
    Private glfTotalOrcadoAno As Decimal
    Private glfTotalEmpenhadoBim As Decimal
    Private glfTotalEmpenhadoAno As Decimal
    Private glfTotalLiquidadoBim As Decimal
    Private glfTotalLiquidadoAno As Decimal
    Private glfTotalNaoProcessado As Decimal
    Private glfTotalGeralEmpenhadoAno As Decimal
    Private glfTotalGeralLiquidadoAno As Decimal
    Private glfPercen As Decimal
    Private glfProgramaReservaRPPS As Short

    ''' <summary>
    ''' Long-lived containers that subMontaContainer_RREO_Anexo02 empties and re-columns and that
    ''' GerarRelatorio fills; funMontaContainerIA reads glfFuncoesOrcamentarias afterwards.
    ''' </summary>
    Private glfFuncoesOrcamentarias As New clsContainer
    Private glfFuncoesINTRA As New clsContainer

    ''' <summary>
    ''' Output container, replaced with a new instance on every call to funMontaContainerIA.
    ''' </summary>
    Private clsContainerIA As clsContainer

    ''' <summary>
    ''' Call order matters: the shared containers must be reset and given columns before
    ''' GerarRelatorio fills them, and dsProcura can only be filled once rows exist. The result
    ''' holds one row per index line whose normalized label is found among the generated rows, kept
    ''' in index order; index lines with no match add nothing, so if no rows are generated the
    ''' recordset is empty.
    ''' </summary>
    Public Function funMontaContainerIA(ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short) As ADODB.Recordset

        Dim clscontainerTemp As New clsContainer
        ' Recreated on each call so rows from an earlier call never carry over; the AddField order
        ' below fixes the recordset's column order.
        clsContainerIA = New clsContainer


        clsContainerIA.AddField("Linha", enuContainerDataType.String)
        clsContainerIA.AddField("dsCatEconomica", enuContainerDataType.String)
        clsContainerIA.AddField("dotacaoInicial", enuContainerDataType.Currency)
        clsContainerIA.AddField("dotacaoAtualizada", enuContainerDataType.Currency)
        clsContainerIA.AddField("DespEmpnoBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("DespEmpateBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("DespLiqnoBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("DespLiqateBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("Perc1DespLiqateBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("Perc2DespLiqateBimestre", enuContainerDataType.Currency)
        clsContainerIA.AddField("SaldoaLiquidar", enuContainerDataType.Currency)
        clsContainerIA.AddField("RestosaPagarNaoProces", enuContainerDataType.Currency)

        ' Added last, so this is the final column even though it is filled between the committed
        ' and settled values.
        clsContainerIA.AddField("PercDespEmpateBim", enuContainerDataType.Currency)


        subMontaContainer_RREO_Anexo02()
        ' Only glfFuncoesOrcamentarias is read back by this method after the call; glfFuncoesINTRA
        ' is passed along but not consulted here.
        GerarRelatorio(521, 9999, "", pardtMesInicial, pardtMesFinal, "", 0, "", False,
                       glfFuncoesOrcamentarias, glfFuncoesINTRA)

        clscontainerTemp = funCarregarIndicesAnexo02_RREO_2018()

        '-- Percorre o container e remove os acentos
        glfFuncoesOrcamentarias.AddField("dsProcura", enuContainerDataType.String)
        ' dsProcura is added after GerarRelatorio has filled the rows, and each row gets its
        ' trimmed, accent-stripped label, computed the same way as in subclsLinha so both sides
        ' compare equal.
        glfFuncoesOrcamentarias.MoveFirst()
        While glfFuncoesOrcamentarias.EOF = False
            glfFuncoesOrcamentarias.FieldByName("dsProcura").AsString = "" & Trim(fugTiraAcentoLinha(glfFuncoesOrcamentarias.FieldByName("dsLinha").AsString))
            glfFuncoesOrcamentarias.MoveNext()
        End While
        ' Rewound before the lookup loop begins.
        glfFuncoesOrcamentarias.MoveFirst()

        clscontainerTemp.MoveFirst()
        While clscontainerTemp.EOF = False

            ' The filter embeds the normalized label between single quotes, which works because
            ' none of the fixed labels contain a quote. Example: the index row "Saúde" numbered 13
            ' searches for its normalized text, and on a match a row with Linha "13" is added.
            If glfFuncoesOrcamentarias.LocateWhere("dsProcura='" & clscontainerTemp.FieldByName("dsProcura").AsString & "'", True) = True Then

                clsContainerIA.Insert()

                ' Linha carries the SIGAP number as text, and the description comes from the fixed
                ' index label rather than from the generated row's own label.
                clsContainerIA.FieldByName("Linha").AsString = clscontainerTemp.FieldByName("nrLinhaSIGAP").AsString
                clsContainerIA.FieldByName("dsCatEconomica").AsString = Trim(clscontainerTemp.FieldByName("dsLinha").AsString)
                ' The amounts are read from the glfFuncoesOrcamentarias row that LocateWhere
                ' positioned on.
                clsContainerIA.FieldByName("dotacaoInicial").AsCurrency = glfFuncoesOrcamentarias.FieldByName("vlDotacaoInicial").AsCurrency
                clsContainerIA.FieldByName("dotacaoAtualizada").AsCurrency = glfFuncoesOrcamentarias.FieldByName("vlDotacaoAtualizada").AsCurrency

                clsContainerIA.FieldByName("DespEmpnoBimestre").AsCurrency = glfFuncoesOrcamentarias.FieldByName("vlDespesasEmpenhadasNoBimestre").AsCurrency
                clsContainerIA.FieldByName("DespEmpateBimestre").AsCurrency = glfFuncoesOrcamentarias.FieldByName("vlDespesasEmpenhadasAteBimestre").AsCurrency
                clsContainerIA.FieldByName("PercDespEmpateBim").AsCurrency = glfFuncoesOrcamentarias.FieldByName("vlPercentual_1").AsCurrency
                clsContainerIA.FieldByName("DespLiqnoBimestre").AsCurrency = glfFuncoesOrcamentarias.FieldByName("vlDespesasLiquidadasNoBimestre").AsCurrency
                clsContainerIA.FieldByName("DespLiqateBimestre").AsCurrency = glfFuncoesOrcamentarias.FieldByName("vlDespesasLiquidadasAteBimestre").AsCurrency
                clsContainerIA.FieldByName("Perc1DespLiqateBimestre").AsCurrency = glfFuncoesOrcamentarias.FieldByName("vlPercentual_2").AsCurrency

                clsContainerIA.FieldByName("Perc2DespLiqateBimestre").AsCurrency = glfFuncoesOrcamentarias.FieldByName("vlPercentual_2").AsCurrency
                ' SaldoaLiquidar takes vlSaldo_2; vlSaldo_1 is never copied into the output.
                clsContainerIA.FieldByName("SaldoaLiquidar").AsCurrency = glfFuncoesOrcamentarias.FieldByName("vlSaldo_2").AsCurrency
                clsContainerIA.FieldByName("RestosaPagarNaoProces").AsCurrency = glfFuncoesOrcamentarias.FieldByName("vlInscritosEmRestosAPagarNaoProcessados").AsCurrency
            End If

            clscontainerTemp.MoveNext()
        End While



        ' The converted recordset is the only result; clsContainerIA still holds the same rows
        ' after the call.
        funMontaContainerIA = New clsContainerToADORecordSet().Convert(clsContainerIA)

    End Function

    ''' <summary>
    ''' Returns 34 fixed rows numbered 1 to 32, then 34 and 35, with no row 33. The heading rows 1
    ''' and 2 only reach the output if a generated row carries the same normalized label.
    ''' </summary>
    Private Function funCarregarIndicesAnexo02_RREO_2018() As clsContainer

        Dim clscontainer As New clsContainer

        '//cria container
        clscontainer.AddField("dsLinha", enuContainerDataType.String)
        clscontainer.AddField("nrLinhaSIGAP", enuContainerDataType.String)
        clscontainer.AddField("dsProcura", enuContainerDataType.String)

        subclsLinha(clscontainer, "Demonstrativo da Execução das Despesas por Função/Subfunção", 1)

        subclsLinha(clscontainer, "Função/Subfunção", 2)

        subclsLinha(clscontainer, "Despesas(Exceto Intraorçamentárias)(I)", 3)

        subclsLinha(clscontainer, "Legislativa", 4)

        subclsLinha(clscontainer, "Judiciária", 5)

        subclsLinha(clscontainer, "Essencial a Justiça", 6)

        subclsLinha(clscontainer, "Administração", 7)

        subclsLinha(clscontainer, "Defesa Nacional", 8)

        subclsLinha(clscontainer, "Segurança Publica", 9)

        subclsLinha(clscontainer, "Relações Exteriores", 10)

        subclsLinha(clscontainer, "Assistência Social", 11)

        subclsLinha(clscontainer, "Previdência Social", 12)

        subclsLinha(clscontainer, "Saúde", 13)

        subclsLinha(clscontainer, "Trabalho", 14)

        subclsLinha(clscontainer, "Educação", 15)

        subclsLinha(clscontainer, "Cultura", 16)

        subclsLinha(clscontainer, "Direitos da Cidadania", 17)

        subclsLinha(clscontainer, "Urbanismo", 18)

        subclsLinha(clscontainer, "Habitação", 19)

        subclsLinha(clscontainer, "Saneamento", 20)

        subclsLinha(clscontainer, "Gestão Ambiental", 21)

        subclsLinha(clscontainer, "Ciência e Tecnologia", 22)

        subclsLinha(clscontainer, "Agricultura", 23)

        subclsLinha(clscontainer, "Organização Agrária", 24)

        subclsLinha(clscontainer, "Indústria", 25)

        subclsLinha(clscontainer, "Comércio e Serviços", 26)

        subclsLinha(clscontainer, "Comunicações", 27)

        subclsLinha(clscontainer, "Energia", 28)

        subclsLinha(clscontainer, "Transporte", 29)

        subclsLinha(clscontainer, "Desporto e Lazer", 30)

        subclsLinha(clscontainer, "Encargos Especiais", 31)

        subclsLinha(clscontainer, "Reserva de Contingência", 32)

        subclsLinha(clscontainer, "Despesas (Intra-Orçamentárias) (II)", 34)

        subclsLinha(clscontainer, "Total (III)=(I+II)", 35)

        funCarregarIndicesAnexo02_RREO_2018 = clscontainer

    End Function

    ''' <summary>
    ''' Callers pass integers, which VB converts to String for the parameter and back again for
    ''' AsInteger; dsProcura is derived here from the label so lookups never depend on accents or
    ''' surrounding spaces in the source text.
    ''' </summary>
    Private Sub subclsLinha(ByVal parclsLinha As clsContainer,
                                ByVal pardsLinha As String,
                                ByVal parnrLinhaSIGAP As String)

        parclsLinha.Insert()
        parclsLinha.FieldByName("dsLinha").AsString = pardsLinha
        parclsLinha.FieldByName("nrLinhaSIGAP").AsInteger = parnrLinhaSIGAP
        parclsLinha.FieldByName("dsProcura").AsString = Trim(fugTiraAcentoLinha(pardsLinha))

    End Sub

    ''' <summary>
    ''' DeleteAll empties any previous rows before the columns are declared, and both containers get
    ''' the identical column set, so the same field names can be read from either.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo02()

        glfFuncoesOrcamentarias.DeleteAll()
        glfFuncoesOrcamentarias.AddField("dsLinha", enuContainerDataType.String)
        glfFuncoesOrcamentarias.AddField("vlDotacaoInicial", enuContainerDataType.Currency)
        glfFuncoesOrcamentarias.AddField("vlDotacaoAtualizada", enuContainerDataType.Currency)
        glfFuncoesOrcamentarias.AddField("vlDespesasEmpenhadasNoBimestre", enuContainerDataType.Currency)
        glfFuncoesOrcamentarias.AddField("vlDespesasEmpenhadasAteBimestre", enuContainerDataType.Currency)
        glfFuncoesOrcamentarias.AddField("vlPercentual_1", enuContainerDataType.Currency)
        glfFuncoesOrcamentarias.AddField("vlSaldo_1", enuContainerDataType.Currency)
        glfFuncoesOrcamentarias.AddField("vlDespesasLiquidadasNoBimestre", enuContainerDataType.Currency)
        glfFuncoesOrcamentarias.AddField("vlDespesasLiquidadasAteBimestre", enuContainerDataType.Currency)
        glfFuncoesOrcamentarias.AddField("vlPercentual_2", enuContainerDataType.Currency)
        glfFuncoesOrcamentarias.AddField("vlSaldo_2", enuContainerDataType.Currency)
        glfFuncoesOrcamentarias.AddField("vlInscritosEmRestosAPagarNaoProcessados", enuContainerDataType.Currency)

        glfFuncoesINTRA.DeleteAll()
        glfFuncoesINTRA.AddField("dsLinha", enuContainerDataType.String)
        glfFuncoesINTRA.AddField("vlDotacaoInicial", enuContainerDataType.Currency)
        glfFuncoesINTRA.AddField("vlDotacaoAtualizada", enuContainerDataType.Currency)
        glfFuncoesINTRA.AddField("vlDespesasEmpenhadasNoBimestre", enuContainerDataType.Currency)
        glfFuncoesINTRA.AddField("vlDespesasEmpenhadasAteBimestre", enuContainerDataType.Currency)
        glfFuncoesINTRA.AddField("vlPercentual_1", enuContainerDataType.Currency)
        glfFuncoesINTRA.AddField("vlSaldo_1", enuContainerDataType.Currency)
        glfFuncoesINTRA.AddField("vlDespesasLiquidadasNoBimestre", enuContainerDataType.Currency)
        glfFuncoesINTRA.AddField("vlDespesasLiquidadasAteBimestre", enuContainerDataType.Currency)
        glfFuncoesINTRA.AddField("vlPercentual_2", enuContainerDataType.Currency)
        glfFuncoesINTRA.AddField("vlSaldo_2", enuContainerDataType.Currency)
        glfFuncoesINTRA.AddField("vlInscritosEmRestosAPagarNaoProcessados", enuContainerDataType.Currency)

    End Sub

    ''' <summary>
    ''' Forwards the ini path to objIAGlobals with the fixed flags and system value shown; no return
    ''' value is assigned, so the function yields Nothing.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)

        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.CardapioLocal, True)

    End Function

    ''' <summary>
    ''' Only reads glfTotalGeralEmpenhadoAno, so it reports whatever the last generation left there,
    ''' or zero if nothing has set it.
    ''' </summary>
    Public ReadOnly Property ObterValorTotalDespesaEmpenhadaAteBimestre() As Decimal

        Get
            ObterValorTotalDespesaEmpenhadaAteBimestre = glfTotalGeralEmpenhadoAno
        End Get

    End Property

    ''' <summary>
    ''' Mirrors the property above for glfTotalGeralLiquidadoAno, and is likewise zero until
    ''' something assigns that field.
    ''' </summary>
    Public ReadOnly Property ObterValorTotalDespesaLiquidadaAteBimestre() As Decimal

        Get
            ObterValorTotalDespesaLiquidadaAteBimestre = glfTotalGeralLiquidadoAno
        End Get

    End Property

End Class
