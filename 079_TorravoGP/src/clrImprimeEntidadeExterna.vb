' Builds a 155-column payment report from shared recordsets and fields: one detail line per
' record, a subtotal line and a grand-total line. All three put the same value columns at the same
' start positions, so totals line up under the detail columns. Analisar_Quebra_De_Nivel keeps a
' stack of per-level counters in locTabNiveis and rolls each finished level into its parent before
' its totals print. Analisar_Quebra_De_Cargo prints a quantity block when the cargo code changes
' and may raise the page-skip flag. Every line goes out through supImprimeLinha.
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL

Partial Public Class clrImprimeEntidadeExterna
    Inherits SULibrary.SUControlador

    Dim LocX As Short, x As Short
    Dim locTabItens() As String
    Dim LocDataInicio As Object
    Dim LocDataFim As Object
    Dim locTabelaCampo() As typQualquer
    Dim locNivelCabecalho As Short
    Dim locIndNivel As Short
    ''' <summary>
    ''' Stack of running totals, one entry per organogram level, with locIndNivel pointing at the
    ''' deepest open entry.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim LocTamanhoMascara As Short
    Dim locImprimeCabecalho As Short
    Dim locTotalVerba As Decimal
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Cargo code of the previous record, compared with each new code to detect a cargo break.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' -1 marks a pending page skip, following the VB6 True convention used throughout.
    ''' </summary>
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    Dim SnpEntidade As VBLibrary.DAORecordset
    ''' <summary>
    ''' Supplies nrNivel, cdFilial and cdLotacao for the level and cargo break tests.
    ''' </summary>
    Dim snpControleQuebra As VBLibrary.DAORecordset
    Dim snpRelato As VBLibrary.DAORecordset
    ''' <summary>
    ''' The current record whose columns GetMontaLinha reads, so a line must be built before the
    ''' recordset moves on.
    ''' </summary>
    Dim snpRelatorio As VBLibrary.DAORecordset


    ''' <summary>
    ''' Grand-total line built from the loctot accumulators at the same start columns as the detail
    ''' line.
    ''' </summary>
    Private Function GetMontaTotalGeral() As String
        Dim locLinha As String

        locLinha = Space(155)

        ' The 25 spaces plus the 16-character label take 41 of the 42 columns from position 1,
        ' leaving a gap before the first value column at 50.
        Call supMontaLinha(locLinha, Space(25) & "TOTAL GERAL.....", 42, "E", 1)
        Call supMontaLinha(locLinha, Format6(loctotRAT, "0.00", 0, 0), 6, "D", 50)   'RAT
        Call supMontaLinha(locLinha, Format6(loctotISS, "0.00", 0, 0), 9, "D", 57)    'ISS
        Call supMontaLinha(locLinha, Format6(loctotPIS, "0.00", 0, 0), 6, "D", 66)      'PIS
        Call supMontaLinha(locLinha, Format6(loctotIRPJ, "0.00", 0, 0), 6, "D", 73) 'IRPJ
        Call supMontaLinha(locLinha, Format6(loctotCofins, "0.00", 0, 0), 6, "D", 80)     'COFINS
        Call supMontaLinha(locLinha, Format6(loctotCSLL, "0.00", 0, 0), 6, "D", 86)     'CSLL
        Call supMontaLinha(locLinha, Format6(loctotVlBase, "0.00", 0, 0), 12, "D", 92)
        Call supMontaLinha(locLinha, Format6(loctotDesc, "0.00", 0, 0), 8, "D", 104)
        Call supMontaLinha(locLinha, Format6(LoctotVlIRRF, "0.00", 0, 0), 8, "D", 112)    'IRRF
        Call supMontaLinha(locLinha, Format6(loctotINSS, "0.00", 0, 0), 10, "D", 120)     'INSS
        Call supMontaLinha(locLinha, Format6(loctotLiq, "0.00", 0, 0), 12, "D", 130)      'LÍQ.
        ' This column starts at 143 with width 12 and ends at column 155, the full line width, so
        ' widening any column means shifting the ones after it and the header text.
        Call supMontaLinha(locLinha, Format6(LocVlGeralOutras, "0.00", 0, 0), 12, "D", 143)

        GetMontaTotalGeral = locLinha
    End Function

    ''' <summary>
    ''' Subtotal line from the locvl accumulators, laid out like the grand total with a shorter
    ''' label.
    ''' </summary>
    Private Function GetMontaSubTotal() As String
        Dim locLinha As String

        locLinha = Space(155)

        Call supMontaLinha(locLinha, Space(25) & "TOTAL.....", 35, "E", 1)
        Call supMontaLinha(locLinha, Format6(locvlRAT, "0.00", 0, 0), 6, "D", 50)   'RAT
        Call supMontaLinha(locLinha, Format6(locvlISS, "0.00", 0, 0), 9, "D", 57)    'ISS
        Call supMontaLinha(locLinha, Format6(locvlPIS, "0.00", 0, 0), 6, "D", 66)      'PIS
        Call supMontaLinha(locLinha, Format6(locvlIRPJ, "0.00", 0, 0), 6, "D", 73) 'IRPJ
        Call supMontaLinha(locLinha, Format6(locvlCofins, "0.00", 0, 0), 6, "D", 80)     'COFINS
        Call supMontaLinha(locLinha, Format6(locvlCSLL, "0.00", 0, 0), 6, "D", 86)     'CSLL
        Call supMontaLinha(locLinha, Format6(locvlBase, "0.00", 0, 0), 12, "D", 92)
        Call supMontaLinha(locLinha, Format6(locvlDesc, "0.00", 0, 0), 8, "D", 104)
        Call supMontaLinha(locLinha, Format6(locvlIRRF, "0.00", 0, 0), 8, "D", 112)    'IRRF
        Call supMontaLinha(locLinha, Format6(locvlINSS, "0.00", 0, 0), 10, "D", 120)     'INSS
        Call supMontaLinha(locLinha, Format6(locvlLiq, "0.00", 0, 0), 12, "D", 130)      'LÍQ.
        Call supMontaLinha(locLinha, Format6(locvlOutras, "0.00", 0, 0), 12, "D", 143)

        GetMontaSubTotal = locLinha
    End Function

    ''' <summary>
    ''' Detail line for the current snpRelatorio record: text fields use "E", numeric values use
    ''' "D".
    ''' </summary>
    Private Function GetMontaLinha() As String
        Dim locLinha As String

        locLinha = Space(155)

        ' Date and the sequence, filial and local codes take columns 27–36, 39–40, 42–43 and
        ' 46–48, all left of the first value column at 50.
        Call supMontaLinha(locLinha, Format6(snpRelatorio("dtPagamento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 27)
        Call supMontaLinha(locLinha, Format6(snpRelatorio("sqPagamento").Value, "00", 0, 0), 2, "D", 39)
        Call supMontaLinha(locLinha, Format6(snpRelatorio("cdFilialPagamento").Value, "00", 0, 0), 2, "D", 42)
        Call supMontaLinha(locLinha, Format6(snpRelatorio("cdlocal").Value, "000", 0, 0), 3, "D", 46)
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlDescRat").Value, "0.00", 0, 0), 6, "D", 50)
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlISS").Value, "0.00", 0, 0), 9, "D", 57)
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlPIS").Value, "0.00", 0, 0), 6, "D", 66)
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlIRPJ").Value, "0.00", 0, 0), 6, "D", 73)
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlCofins").Value, "0.00", 0, 0), 6, "D", 80)
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlCsll").Value, "0.00", 0, 0), 6, "D", 86)
        ' The gross value goes in the base column, where the total lines print locvlBase and
        ' loctotVlBase.
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlBruto").Value, "0.00", 0, 0), 12, "D", 92)
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlDescontoContribuicao").Value, "0.00", 0, 0), 8, "D", 104)
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlIRRF").Value, "0.00", 0, 0), 8, "D", 112)    'IRRF
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00", 0, 0), 10, "D", 120)     'INSS
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlLiquido").Value, "0.00", 0, 0), 12, "D", 130)      'LÍQ.
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vloutrasentidades").Value, "0.00", 0, 0), 12, "D", 143)

        GetMontaLinha = locLinha
    End Function

    ''' <summary>
    ''' The header is a literal whose labels are spaced by hand to sit over the start columns used
    ''' in the line builders.
    ''' </summary>
    Private Sub MontaCabecalho()
        Dim locLinha As String
        locLinha = "Cód. Nome                 Dt.Pagto   Sq Fil  Loc    RAT       ISS   PIS   IRPJ COFINS  CSLL   BASE INSS    INSS      IR INSS EMP.         LIQ  OUTRAS ENT."

        Call supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Prints a quantity block for the finished cargo and resets its counter when the cargo code
    ''' changes.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(CargoLido As Short)
        Dim locLinha As String

        If locCdCargoAnterior <> CargoLido Then

            ' A cargo whose count is zero prints no block. The first record, with previous code 0
            ' and total 0, therefore only records its code.
            If locVlrTotalCargo > 0 Then

                locQuebrouCargo = -1

                locLinha = ""

                Call supImprimeLinha(locLinha, "")

                locImprimeTotal = 0
                locLinha = "                   Total do Cargo "
                Call supImprimeLinha(locLinha, "<CR>")
                ' The quantity label starts after 61 spaces, so the value begins at column 77.
                locLinha = String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0)
                Call supImprimeLinha(locLinha, "")

            End If

            ' A skip is requested when the break level is at or above the configured page-break
            ' level, or cargo page breaks are on. glbSaltouPagina stops a second skip right after
            ' one has just happened.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or _
                dadosSelecaoFuncionario.inCargoSaltaPagina) And ((Not glbSaltouPagina)) Then

                locSaltarDePagina = -1

            End If

            ' Remember the new cargo and restart its count so the next break compares against it.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0

        End If

    End Sub

    ''' <summary>
    ''' Closes or opens levels in locTabNiveis so it matches the level of the record just read. Each
    ''' closed level adds its ValAtu and reglidos into its parent before its totals print.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(NivelLido As Short)

        Dim Ind As Short

        ' A deeper level opens a new stack entry with no totals printed.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then

            locIndNivel += 1

            Inicializar_Array_De_Niveis(locIndNivel, 0)

        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then

            If ChkFilial.Value Then
                ' In filial mode, Val turns the stored lotação text into a number for comparison
                ' with the record's cdFilial.
                If Val(locTabNiveis(locIndNivel).cdLotacao) <> snpControleQuebra("cdFilial").Value Then
                    ' Roll into the parent first so the parent's totals include this level when it
                    ' closes later.
                    locTabNiveis(locIndNivel - 1).ValAtu += locTabNiveis(locIndNivel).ValAtu
                    locTabNiveis(locIndNivel - 1).reglidos += locTabNiveis(locIndNivel).reglidos
                    Call Imprimir_Totais_Por_Nivel(locIndNivel)
                    Call Inicializar_Array_De_Niveis(locIndNivel, 0)
                End If

            Else
                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                    locTabNiveis(locIndNivel - 1).ValAtu += locTabNiveis(locIndNivel).ValAtu
                    locTabNiveis(locIndNivel - 1).reglidos += locTabNiveis(locIndNivel).reglidos
                    Call Imprimir_Totais_Por_Nivel(locIndNivel)
                    Call Inicializar_Array_De_Niveis(locIndNivel, 0)
                End If

            End If

        Else

            ' Example: locIndNivel 3, NivelLido 1. Indexes 3 and 2 roll up, print and are reset
            ' with -1. Index 1 rolls into 0, prints and is reset with 0.
            For Ind = locIndNivel To NivelLido Step -1

                If Ind > 0 Then
                    locTabNiveis(Ind - 1).ValAtu += locTabNiveis(Ind).ValAtu
                    locTabNiveis(Ind - 1).reglidos += locTabNiveis(Ind).reglidos
                End If

                Call Imprimir_Totais_Por_Nivel(Ind)

                If Ind > NivelLido Then
                    Call Inicializar_Array_De_Niveis(Ind, -1)
                Else
                    Call Inicializar_Array_De_Niveis(Ind, 0)
                End If

            Next

            ' A For loop leaves Ind one step past NivelLido, so Ind+1 equals NivelLido. In the
            ' example Ind ends at 0 and locIndNivel becomes 1.
            locIndNivel = CShort(If(Ind >= 0, Ind + 1, 0))

        End If

    End Sub

    ''' <summary>
    ''' Appends each positive cdLocal of the lotações under this organogram whose code starts with
    ''' cdLotacao to locLocal as a comma-separated list.
    ''' </summary>
    Function funBuscaLocal(ByVal cdOrganograma As Object, ByVal nrNivelOrganograma As Short, ByVal cdLotacao As String) As Short

        ' Single quotes are doubled before the code goes into the SQL literal, and the trailing %
        ' makes LIKE match every lotação code beginning with the given prefix.
        If supCreateRecordset("Select cdLocal from Lotacao where cdOrganograma = " & cdOrganograma & " and cdLotacao LIKE '" & Replace(cdLotacao, "'", "''") & "%'" & " and cdLocal > 0", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sndOpenForwardOnly, glbPlataforma, snpWork) = True Then

            Do While Not snpWork.EOF
                ' Every code is followed by a comma, so the list keeps a trailing comma after the
                ' last local.
                locLocal = locLocal & CStr(snpWork("cdlocal").Value) & ","
                snpWork.MoveNext()
            Loop

            snpWork.Close()
        End If

    End Function


    Dim locContador As Short


    '       Declaração das variáveis
    Dim LocCdMat As Integer
    Dim loctotVlBase As Decimal
    Dim LoctotVlIRRF As Decimal
    Dim loctotDesc As Decimal
    Dim loctotINSS As Decimal
    Dim loctotLiq As Decimal
    Dim loctotTxExp As Decimal
    Dim loctotRAT As Decimal
    Dim loctotISS As Decimal
    Dim loctotPIS As Decimal
    Dim loctotIRPJ As Decimal
    Dim loctotCofins As Decimal
    Dim loctotCSLL As Decimal
    Dim LocVlGeralOutras As Decimal

    Dim locvlBase As Decimal
    Dim LocvlIRRF As Decimal
    Dim locvlDesc As Decimal
    Dim locvlINSS As Decimal
    Dim locvlLiq As Decimal
    Dim locvlwk As Decimal
    Dim locvlRAT As Decimal
    Dim locvlISS As Decimal
    Dim locvlPIS As Decimal
    Dim locvlIRPJ As Decimal
    Dim locvlCofins As Decimal
    Dim locvlCSLL As Decimal
    Dim locvlOutras As Decimal

    Dim locTxExp As Decimal
    Dim locVlTxExp As Decimal

    Dim locvlRATFil As Decimal
    Dim locvlISSFil As Decimal
    Dim locvlPISFil As Decimal
    Dim locvlIRPJFil As Decimal
    Dim locvlCofinsFil As Decimal
    Dim locvlCSLLFil As Decimal
    Dim locvlBaseFil As Decimal
    Dim LocvlIRRFFil As Decimal
    Dim locvlDescFil As Decimal
    Dim locvlINSSFil As Decimal
    Dim locvlLiqFil As Decimal
    Dim locvlwkFil As Decimal
    Dim LocVlFilialOutras As Decimal

    ''' <summary>
    ''' When checked, same-level breaks compare filial codes instead of lotação codes.
    ''' </summary>
    Public WithEvents ChkFilial As SUControls.ISUCheckBox
End Class
