Imports System.Data.OleDb

Imports Torravo.CP.modFuncoes
Imports Torravo.CP.ConstConsultas
Imports Torravo.CP.CPConsultas

<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RGF_ANEXO04"), _
VBLibrary.VB6Annotation(GlobalClass:=True), _
VBLibrary.VB6Object("CPRel.clsSICONFI_RGF_ANEXO04")> Partial Public Class clsSICONFI_RGF_ANEXO04

    ''' <summary>
    ''' InitDatabase is its only use in this class; it receives the INI path there.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals

    Private glfUG As Short

    ''' <summary>
    ''' Period months; GerarRelatorio assigns them only while they are still zero, so once filled
    ''' they keep the first call's months for the life of the object.
    ''' </summary>
    Private glfDtMesFinal As Short
    Private glfDtMesInicial As Short
    
    ''' <summary>
    ''' Switches the column headings in subImprimeTitulo2017 between semester and quadrimester
    ''' labels.
    ''' </summary>
    Private glfImprimeSemestral As Boolean


    Private glfGeracaoRelatorio As Boolean
    Private glfQuadroXLS As Short
    Private glfDSUnidadeGestora As String = ""
    Private glfCdRelatorio As Short
    Private glfMilhares As Boolean

    Private glfQuadrimestre As Short
    ''' <summary>
    ''' Divisor derived from glfMilhares in GerarRelatorio: 1000 in thousands mode, otherwise 1.
    ''' </summary>
    Private glfLocMilhares As Short

    Private glfVlCalculo As Decimal
    ''' <summary>
    ''' Reset to 0 at the start of every GerarRelatorio call.
    ''' </summary>
    Private glfContadorLinha As Short
    Private glfDsComentario1 As String = ""
    Private glfDsComentario2 As String = ""
    Private glfDsComentario3 As String = ""
    Private glfNrSaltoLinhas As Short
    Private glfIdImprimeRodape As String = ""

    ''' <summary>
    ''' GerarRelatorio loads the report rows into this container with LoadFromContainer, so the
    ''' object passed in must already exist for years from 2017; the rows are then printed or read
    ''' for the four credit totals.
    ''' </summary>
    Private glfGarantiasConcedidas As SULibrary.clsContainer    'Garantias Concedidas
    Private glfContraGarantiasConcedidas As SULibrary.clsContainer  'Contragarantias Concedidas
    Private glfDivergenciasRCL As SULibrary.clsContainer  'Divergencias RCL 
    Private clsDivergenciasRCL As SULibrary.clsContainer

    Private clsRREOAnexo03_Receitas As New SULibrary.clsContainer
    Private clsRREOAnexo03_Deducoes As New SULibrary.clsContainer
    
    Private locvlRCL() As Decimal
    Private locValor() As Decimal
    Private locPercentual() As Decimal

    Private locVlReceitaAtu As Decimal
    Private locVlReceitaAnt As Decimal
    Private locVlReceitaAno As Decimal

    Private locValor1 As Short
    ''' <summary>
    ''' Holds exactly 19 characters, which both masks assigned in GerarRelatorio fill:
    ''' "###,###,###,###,##0" and "####,###,###,##0.00" are each 19 characters long.
    ''' </summary>
    Private locMascara As New VBLibrary.VB6FixedString(19)

    ''' <summary>
    ''' Current sheet row for the Excel writers; subImprimeTitulo2017 writes relative to it and
    ''' moves it forward.
    ''' </summary>
    Private locLinhaXLS As Int32
    Private locMascaraXLS As Short
    Private locFonteXLS As Short

    ''' <summary>
    ''' Output of funMontaContainerIA; it is created at the start of each call and released before
    ''' the function returns, so it holds nothing between calls.
    ''' </summary>
    Private clsContainerIA As SULibrary.clsContainer
    ''' <summary>
    ''' When True, GerarRelatorio skips printing and fills the four credit totals instead.
    ''' funMontaContainerIA sets it and never clears it, so later GerarRelatorio calls on the same
    ''' instance also skip printing.
    ''' </summary>
    Private glfEhSistemaIARO As Boolean = False

    'Variaveis usadas no cálculo do Quadrimestre - Linha 25 do Anexo 4
    Private glfOperacoesCreditoValorCreditoInternaExterna As Decimal
    Private glfOperacoesCreditoValorAntecipacaoReceita As Decimal
    Private glfOperacoesCreditoValorLimiteSenadoInternaExterna As Decimal
    Private glfOperacoesCreditoValorLimiteSenadoAntecipacaoReceita As Decimal

    Private glfVlTransfObrigEmendasIndividuais As Decimal

    ''' <summary>
    ''' This and the three properties below return totals that GerarRelatorio sets only on its
    ''' non-printing branch for years from 2017; before such a call they read as zero.
    ''' </summary>
    Public ReadOnly Property ObterOperacoesCreditoValorCreditoInternaExterna() As Decimal
        Get
            Return glfOperacoesCreditoValorCreditoInternaExterna
        End Get
    End Property

    Public ReadOnly Property ObterOperacoesCreditoValorAntecipacaoReceita() As Decimal
        Get
            Return glfOperacoesCreditoValorAntecipacaoReceita
        End Get
    End Property

    Public ReadOnly Property ObterOperacoesCreditoValorLimiteSenadoInternaExterna() As Decimal
        Get
            Return glfOperacoesCreditoValorLimiteSenadoInternaExterna
        End Get
    End Property

    Public ReadOnly Property ObterOperacoesCreditoValorLimiteSenadoAntecipacaoReceita() As Decimal
        Get
            Return glfOperacoesCreditoValorLimiteSenadoAntecipacaoReceita
        End Get
    End Property

    ''' <summary>
    ''' Runs the report for a consolidated scope without printing and returns one recordset row per
    ''' numbered source line, followed by the derived total lines. Example: months 1 to 4 give a
    ''' difference of 3 and a final month of 4, so the quadrimester is 1 and values land in the
    ''' quadrimester columns. Months 7 to 12 give a difference of 5 and a final month of 12, so the
    ''' semester flag is set, the quadrimester becomes 5 and values land in the semester columns.
    ''' </summary>
    Public Function funMontaContainerIA(ByVal pardtMesInicial As Short,
                                        ByVal pardtMesFinal As Short) As Object

        Dim objContainer As New SULibrary.clsContainer  'Origem
        Dim locImprimeSemestral As Boolean = False
        Dim locQuadrimestre As Short

        ' Running sums for the derived lines. Indices 1 to 6 follow the order of the six currency
        ' fields of clsContainerIA, and index 0 is never used.
        Dim vlLinha21() As Decimal
        Dim vlLinha25() As Decimal
        Dim vlLinha31() As Decimal
        Dim vlLinha62() As Decimal

        'varificar se eh RREO semestral.
        If pardtMesFinal - pardtMesInicial = 5 And (pardtMesFinal = 6 Or pardtMesFinal = 12) Then
            locImprimeSemestral = True
        End If

        ' A difference of 3 means a four-month span: a final month of 4 maps to 1, 8 maps to 2,
        ' and any other to 3. Other spans map to 4 when they end in June and to 5 otherwise.
        If pardtMesFinal - pardtMesInicial = 3 Then 'Mensal
            If pardtMesFinal = 4 Then
                locQuadrimestre = 1
            ElseIf pardtMesFinal = 8 Then
                locQuadrimestre = 2
            Else
                locQuadrimestre = 3
            End If
        Else
            If pardtMesFinal = 6 Then
                locQuadrimestre = 4
            Else
                locQuadrimestre = 5
            End If
        End If

        ' Columns are declared before the first Insert, and these names become the field names of
        ' the returned recordset.
        clsContainerIA = New SULibrary.clsContainer
        clsContainerIA.AddField("Linha", SULibrary.enuContainerDataType.vbcFieldAsString)
        clsContainerIA.AddField("opcValorRealQuadrimestre", SULibrary.enuContainerDataType.vbcFieldAsCurrency)
        clsContainerIA.AddField("opcValorRealateQuadrimestre", SULibrary.enuContainerDataType.vbcFieldAsCurrency)
        clsContainerIA.AddField("opcValorRealSemestre", SULibrary.enuContainerDataType.vbcFieldAsCurrency)
        clsContainerIA.AddField("opcValorRealateSemestre", SULibrary.enuContainerDataType.vbcFieldAsCurrency)
        clsContainerIA.AddField("opcValorUnico", SULibrary.enuContainerDataType.vbcFieldAsCurrency)
        clsContainerIA.AddField("opcValorUnicoPerc", SULibrary.enuContainerDataType.vbcFieldAsCurrency)


        ' Must be set before the call below, so GerarRelatorio loads the data and computes the
        ' credit totals instead of writing the sheet.
        glfEhSistemaIARO = True
        ' objContainer is passed as the guarantees container and is filled in place by
        ' LoadFromContainer, which is why it is read right after this call. The fixed arguments
        ' give unit 9999, the label CONSOLIDADO, no thousands scaling and report code 528.
        GerarRelatorio((pardtMesInicial), (pardtMesFinal), (locImprimeSemestral), (9999), ("CONSOLIDADO"), (locQuadrimestre), False, (528), True, objContainer, Nothing, 0, "", "", "", "", Nothing)

        ' ReDim zero-fills the arrays, so every sum starts at 0 on each call.
        ReDim vlLinha21(6)
        ReDim vlLinha25(6)
        ReDim vlLinha31(6)
        ReDim vlLinha62(6)

        objContainer.MoveFirst()
        While objContainer.EOF = False
            ' Rows with an empty line number are skipped. The others must hold numeric text,
            ' because CDbl and CShort below convert it and would throw otherwise.
            If objContainer.FieldByName("NRLINHA").AsString <> "" Then
                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = objContainer.FieldByName("NRLINHA").AsString
                ' Semester runs put the period and cumulative values in the semester columns and
                ' zero the quadrimester ones; other runs do the reverse. The single-value columns
                ' start at zero either way.
                If locImprimeSemestral Then
                    clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency = 0#
                    clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency = 0#
                    clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency = objContainer.FieldByName("VLNOPERIODO").AsCurrency
                    clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency = objContainer.FieldByName("VLATEPERIODO").AsCurrency
                    clsContainerIA.FieldByName("opcValorUnico").AsCurrency = 0#
                    clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency = 0#
                Else
                    clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency = objContainer.FieldByName("VLNOPERIODO").AsCurrency
                    clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency = objContainer.FieldByName("VLATEPERIODO").AsCurrency
                    clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency = 0#
                    clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency = 0#
                    clsContainerIA.FieldByName("opcValorUnico").AsCurrency = 0#
                    clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency = 0#
                End If
                If CDbl(objContainer.FieldByName("NRLINHA").AsString) >= 46 And CDbl(objContainer.FieldByName("NRLINHA").AsString) <= 52 Then
                    clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency = 0#
                    clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency = 0#
                    clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency = 0#
                    clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency = 0#
                    clsContainerIA.FieldByName("opcValorUnico").AsCurrency = objContainer.FieldByName("VLNOPERIODO").AsCurrency
                    clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency = objContainer.FieldByName("VLATEPERIODO").AsCurrency
                End If


                'Soma linhas para gerar a linha 21
                If InInt(CShort(objContainer.FieldByName("NRLINHA").AsString), "22,23") Then
                    ' The sums read back the clsContainerIA fields just written, so the semester
                    ' choice and the 46 to 52 override are already applied to them.
                    vlLinha21(1) += clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency
                    vlLinha21(2) += clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency
                    vlLinha21(3) += clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency
                    vlLinha21(4) += clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency
                    vlLinha21(5) += clsContainerIA.FieldByName("opcValorUnico").AsCurrency
                    vlLinha21(6) += clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency
                End If

                If InInt(CShort(objContainer.FieldByName("NRLINHA").AsString), "26,27,28,29,30") Then
                    vlLinha25(1) += clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency
                    vlLinha25(2) += clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency
                    vlLinha25(3) += clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency
                    vlLinha25(4) += clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency
                    vlLinha25(5) += clsContainerIA.FieldByName("opcValorUnico").AsCurrency
                    vlLinha25(6) += clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency
                End If

                If InInt(CShort(objContainer.FieldByName("NRLINHA").AsString), "32,33,34,35,36") Then
                    vlLinha31(1) += clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency
                    vlLinha31(2) += clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency
                    vlLinha31(3) += clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency
                    vlLinha31(4) += clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency
                    vlLinha31(5) += clsContainerIA.FieldByName("opcValorUnico").AsCurrency
                    vlLinha31(6) += clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency
                End If

                If InInt(CShort(objContainer.FieldByName("NRLINHA").AsString), "63,64,65") Then
                    vlLinha62(1) += clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency
                    vlLinha62(2) += clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency
                    vlLinha62(3) += clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency
                    vlLinha62(4) += clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency
                    vlLinha62(5) += clsContainerIA.FieldByName("opcValorUnico").AsCurrency
                    vlLinha62(6) += clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency
                End If
            End If

            ' Without this step EOF would never turn True and the loop would not end.
            objContainer.MoveNext()
        End While

        'Cria a Linha 21 do Anexo4
        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "21"
        clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency = vlLinha21(1)
        clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency = vlLinha21(2)
        clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency = vlLinha21(3)
        clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency = vlLinha21(4)
        clsContainerIA.FieldByName("opcValorUnico").AsCurrency = vlLinha21(5)
        clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency = vlLinha21(6)

        'Cria a Linha 24 + 25 + 31 + 37 + 62 do Anexo 4
        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "24"
        clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency = vlLinha25(1) + vlLinha31(1)
        clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency = vlLinha25(2) + vlLinha31(2)
        clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency = vlLinha25(3) + vlLinha31(3)
        clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency = vlLinha25(4) + vlLinha31(4)
        clsContainerIA.FieldByName("opcValorUnico").AsCurrency = vlLinha25(5) + vlLinha31(5)
        clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency = vlLinha25(6) + vlLinha31(6)

        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "25"
        clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency = vlLinha25(1)
        clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency = vlLinha25(2)
        clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency = vlLinha25(3)
        clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency = vlLinha25(4)
        clsContainerIA.FieldByName("opcValorUnico").AsCurrency = vlLinha25(5)
        clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency = vlLinha25(6)

        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "31"
        clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency = vlLinha31(1)
        clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency = vlLinha31(2)
        clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency = vlLinha31(3)
        clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency = vlLinha31(4)
        clsContainerIA.FieldByName("opcValorUnico").AsCurrency = vlLinha31(5)
        clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency = vlLinha31(6)
        
        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "37"
        clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency = vlLinha21(1) + vlLinha25(1) + vlLinha31(1)
        clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency = vlLinha21(2) + vlLinha25(2) + vlLinha31(2)
        clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency = vlLinha21(3) + vlLinha25(3) + vlLinha31(3)
        clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency = vlLinha21(4) + vlLinha25(4) + vlLinha31(4)
        clsContainerIA.FieldByName("opcValorUnico").AsCurrency = vlLinha21(5) + vlLinha25(5) + vlLinha31(5)
        clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency = vlLinha25(6) + vlLinha31(6)

        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "62"
        clsContainerIA.FieldByName("opcValorRealQuadrimestre").AsCurrency = vlLinha62(1)
        clsContainerIA.FieldByName("opcValorRealateQuadrimestre").AsCurrency = vlLinha62(2)
        clsContainerIA.FieldByName("opcValorRealSemestre").AsCurrency = vlLinha62(3)
        clsContainerIA.FieldByName("opcValorRealateSemestre").AsCurrency = vlLinha62(4)
        clsContainerIA.FieldByName("opcValorUnico").AsCurrency = vlLinha62(5)
        clsContainerIA.FieldByName("opcValorUnicoPerc").AsCurrency = vlLinha62(6)


        'Converte clsCOntainer em RS - usado nas Alias do FLexCOntainer
        Dim ocConvert As New Torravo.CP.clsContainerToADORecordSet
        ' The recordset becomes the function's result as Object. The converter, clsContainerIA and
        ' objContainer are released right after, so the caller holds only the recordset.
        funMontaContainerIA = ocConvert.Convert(clsContainerIA, False)
        ocConvert = Nothing

        clsContainerIA = Nothing
        objContainer = Nothing

    End Function


    ''' <summary>
    ''' Passes the INI path to clsIAGlobals with False as the second argument, and returns Nothing
    ''' in every case.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String) As Object

        objIAGlobals.InitDatabaseGlobal(parINI, False)

        Return Nothing
    End Function

    ''' <summary>
    ''' Writes a three-row header starting at locLinhaXLS. The title is merged over columns 1 and 2
    ''' for all three rows, and columns 3 and 4 carry the realized-value heading with sub-labels
    ''' chosen by glfImprimeSemestral.
    ''' </summary>
    Private Sub subImprimeTitulo2017(ByVal parTitulo As String)
        'Imprime titulo; Imprime Colunas dos Resultados
        SULibrary.modSUEXCEL.supXLSImprimeCelula(parTitulo, locLinhaXLS, 1, "C", 8, SULibrary.XL_ESTILO.xls_TituloPlanilha, "", SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcPadrao, "C", SULibrary.XL_FORMATO.xls_Formato_Padrao, "", False, 0)
        SULibrary.modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 2, 0, False)

        SULibrary.modSUEXCEL.supXLSImprimeCelula("VALOR REALIZADO", locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.xls_Destaque_Todas_Linhas, "", SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcPadrao, "C", SULibrary.XL_FORMATO.xls_Formato_Padrao, "", False, 0)
        SULibrary.modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
        ' Puts a top border and inner borders on the merged heading over columns 3 and 4.
        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlsBordaCima, -4138, 0, SULibrary.XL_BORDAINTERNA.xlsBordaTodas, -4138, 0, SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcBranco)

        ' After this skip, the sub-labels are written at the new row and the rows below it.
        SULibrary.modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)

        'SEMESTRAL
        If glfImprimeSemestral = True Then
            ' In semester mode, each of columns 3 and 4 gets one label merged over two rows. In
            ' quadrimester mode, each gets two label rows plus an empty third cell in the integer
            ' result style.
            SULibrary.modSUEXCEL.supXLSImprimeCelula("No Semestre", locLinhaXLS + 1, 3, "C", 8, SULibrary.XL_ESTILO.xls_Destaque_Todas_Linhas, "", SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcPadrao, "C", SULibrary.XL_FORMATO.xls_Formato_Padrao, "", False, 0)
            SULibrary.modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS + 1, 3, 0, False)
        Else
            SULibrary.modSUEXCEL.supXLSImprimeCelula("No Quadrimestre", locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.xls_Destaque_Todas_Linhas, "", SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcPadrao, "C", SULibrary.XL_FORMATO.xls_Formato_Padrao, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula("de Referência", locLinhaXLS + 1, 3, "C", 8, SULibrary.XL_ESTILO.xls_Destaque_Todas_Linhas, "", SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcPadrao, "C", SULibrary.XL_FORMATO.xls_Formato_Padrao, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(vbNullString, locLinhaXLS + 2, 3, "C", 8, SULibrary.XL_ESTILO.xls_Resultado_Inteiro, "", SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcPadrao, "C", SULibrary.XL_FORMATO.xls_Formato_Padrao, "", False, 0)

        End If

        If glfImprimeSemestral = True Then
            SULibrary.modSUEXCEL.supXLSImprimeCelula("Até o Semestre", locLinhaXLS, 4, "C", 8, SULibrary.XL_ESTILO.xls_Destaque_Todas_Linhas, "", SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcPadrao, "C", SULibrary.XL_FORMATO.xls_Formato_Padrao, "", False, 0)
            SULibrary.modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS + 1, 4, 0, False)
        Else
            SULibrary.modSUEXCEL.supXLSImprimeCelula("Até o Quadrimestre", locLinhaXLS, 4, "C", 8, SULibrary.XL_ESTILO.xls_Destaque_Todas_Linhas, "", SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcPadrao, "C", SULibrary.XL_FORMATO.xls_Formato_Padrao, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula("de Referência (a)", locLinhaXLS + 1, 4, "C", 8, SULibrary.XL_ESTILO.xls_Destaque_Todas_Linhas, "", SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcPadrao, "C", SULibrary.XL_FORMATO.xls_Formato_Padrao, "", False, 0)
            SULibrary.modSUEXCEL.supXLSImprimeCelula(vbNullString, locLinhaXLS + 2, 4, "C", 8, SULibrary.XL_ESTILO.xls_Resultado_Inteiro, "", SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcPadrao, "C", SULibrary.XL_FORMATO.xls_Formato_Padrao, "", False, 0)
        End If

        ' With one row skipped earlier and two here, the row has moved three places, so the border
        ' range from locLinhaXLS - 3 to locLinhaXLS - 1 covers the whole header and the next write
        ' starts below it.
        SULibrary.modSUEXCEL.supXLSPulaLinha(2, locLinhaXLS)
        SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, 4, SULibrary.XL_BORDAEXTERNA.xlsBordaTodas, -4138, 0, SULibrary.XL_BORDAINTERNA.xlsBordaTodas, -4138, 0, SULibrary.enuIndiceCores.vbIcBranco, SULibrary.enuIndiceCores.vbIcBranco)
    End Sub

    ''' <summary>
    ''' Copies its arguments into fields, then chooses the loader by glbExercicio: exactly 2017,
    ''' 2018 to 2021, or 2022 onward. Years before 2017 go straight to ImprimeXLS without loading.
    ''' When printing is requested and glfEhSistemaIARO is False, ImprimeXLS_2017 writes the sheet;
    ''' otherwise four line values are read into the credit totals.
    ''' </summary>
    Public Sub GerarRelatorio(ByVal pardtMesInicial As Short,
                              ByVal pardtMesFinal As Short,
                              ByVal parImprimeSemestral As Boolean,
                              ByVal parUG As Short,
                              ByVal pardsUnidadegestora As String,
                              ByVal parQuadrimestre As Short,
                              ByVal parMilhares As Boolean,
                              ByVal parCdRelatorio As Short,
                              ByVal parGeraRelatorio As Boolean,
                              Optional ByVal parGarantiasConcedidas As SULibrary.clsContainer = Nothing,
                              Optional ByVal parContraGarantiasConcedidas As SULibrary.clsContainer = Nothing,
                              Optional ByVal parnrSaltoLinhas As Short = 0,
                              Optional ByVal pardsComentario1 As String = "",
                              Optional ByVal pardsComentario2 As String = "",
                              Optional ByVal pardsComentario3 As String = "",
                              Optional ByVal paridImprimeRodape As String = "",
                              Optional ByVal parDivergenciaRCL As SULibrary.clsContainer = Nothing)

        glfDsComentario1 = pardsComentario1
        glfDsComentario2 = pardsComentario2
        glfDsComentario3 = pardsComentario3
        glfNrSaltoLinhas = parnrSaltoLinhas
        glfIdImprimeRodape = paridImprimeRodape

        glfDSUnidadeGestora = pardsUnidadegestora

        ' Months come from the first call only: once non-zero, later arguments are ignored. For
        ' example, a first call for months 1 to 4 followed by one for 5 to 8 still loads 1 to 4,
        ' while glfQuadrimestre and glfImprimeSemestral follow the second call.
        If glfDtMesInicial = 0 Then
            glfDtMesInicial = pardtMesInicial
        End If
        If glfDtMesFinal = 0 Then
            glfDtMesFinal = pardtMesFinal
        End If
        glfImprimeSemestral = parImprimeSemestral
        glfUG = parUG
        glfGeracaoRelatorio = parGeraRelatorio
        glfCdRelatorio = parCdRelatorio

        glfMilhares = parMilhares
        glfQuadrimestre = parQuadrimestre

        glfGarantiasConcedidas = parGarantiasConcedidas
        glfContraGarantiasConcedidas = parContraGarantiasConcedidas
        glfDivergenciasRCL = parDivergenciaRCL


        'Inicia tratamento para 2017
        glfContadorLinha = 0
        locValor1 = 1

        ' Thousands mode uses divisor 1000 and an integer mask; otherwise the divisor is 1 and two
        ' decimals are kept.
        If glfMilhares = True Then
            glfLocMilhares = 1000
            locMascara.Value = "###,###,###,###,##0"
            locMascaraXLS = 1
        Else
            glfLocMilhares = 1
            locMascara.Value = "####,###,###,##0.00"
            locMascaraXLS = 3
        End If

        '================================================================================================
        'Verifica qual exercicio
        If glbExercicio >= 2017 Then
            If glbExercicio = 2017 Then
                ' The 2017 loader takes no fourth argument, while the later loaders are passed
                ' False.
                glfGarantiasConcedidas.LoadFromContainer(funCarregaDados_2017(glfUG, glfDtMesInicial, glfDtMesFinal), "", False)
            ElseIf glbExercicio >= 2022 Then
                glfGarantiasConcedidas.LoadFromContainer(FunCarregaDados_2022(glfUG, glfDtMesInicial, glfDtMesFinal, False), "", False)
            Else
                glfGarantiasConcedidas.LoadFromContainer(funCarregaDados_2018(glfUG, glfDtMesInicial, glfDtMesFinal, False), "", False)

            End If
            
            'Se gerar grid ou impresso normal, entra aqui
            If glfGeracaoRelatorio = True AndAlso glfEhSistemaIARO = False Then
                ' The printing path ends here, so the credit totals keep whatever values they held
                ' before.
                ImprimeXLS_2017()
                Return
            Else
                If glbExercicio < 2020 Then
                    glfOperacoesCreditoValorCreditoInternaExterna = funRetornaValorCalculado(glfGarantiasConcedidas, "vlNoPeriodo", "48")
                    glfOperacoesCreditoValorAntecipacaoReceita = funRetornaValorCalculado(glfGarantiasConcedidas, "vlNoPeriodo", "51")
                    glfOperacoesCreditoValorLimiteSenadoInternaExterna = funRetornaValorCalculado(glfGarantiasConcedidas, "vlNoPeriodo", "49")
                    glfOperacoesCreditoValorLimiteSenadoAntecipacaoReceita = funRetornaValorCalculado(glfGarantiasConcedidas, "vlNoPeriodo", "52")
                Else
                    glfOperacoesCreditoValorCreditoInternaExterna = funRetornaValorCalculado(glfGarantiasConcedidas, "vlNoPeriodo", "50")
                    glfOperacoesCreditoValorAntecipacaoReceita = funRetornaValorCalculado(glfGarantiasConcedidas, "vlNoPeriodo", "53")
                    glfOperacoesCreditoValorLimiteSenadoInternaExterna = funRetornaValorCalculado(glfGarantiasConcedidas, "vlNoPeriodo", "51")
                    glfOperacoesCreditoValorLimiteSenadoAntecipacaoReceita = funRetornaValorCalculado(glfGarantiasConcedidas, "vlNoPeriodo", "54")
                End If
            End If
        Else
            ' Years before 2017 bypass the loaders and leave the credit totals unchanged.
            ImprimeXLS()
        End If

    End Sub

End Class
