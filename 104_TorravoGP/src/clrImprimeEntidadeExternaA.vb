' Formats a 155-column text report of payments with their tax and withholding amounts. It produces
' a column header, one detail line per current row of snpRelatorio, and subtotal and grand-total
' lines built from accumulator fields. It also prints break output when the cargo or the
' organisational level changes. Every line builder starts from 155 spaces and places values with
' supMontaLinha at the same starting columns, so detail, subtotal and total amounts line up under
' the header. Break handling reads the current row of SnpControleQuebra and keeps running counts
' in glfTabNiveis, a stack indexed by glfIndNivel.
#Region "Imports" 
Imports GP.Comum

Imports VBLibrary

Imports SULibrary
Imports SULibrary.modSUDML
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUTELA
Imports SULibrary.modSUTools
Imports SUControls
#End Region
Partial Public Class clrImprimeEntidadeExternaA
    Inherits SUControlador
#Region "Constantes" 
#End Region
#Region " Variáveis " 
    Dim x As Short
    Dim glfDataInicio, glfDataFim As Object
    Dim glfNivelCabecalho As Short
    Dim glfIndNivel As Short
    ''' <summary>
    ''' Stack of per-level accumulators; slot glfIndNivel is the innermost open level and slot i-1
    ''' receives the rolled-up ValAtu and reglidos of slot i when that level closes.
    ''' </summary>
    Dim glfTabNiveis() As GlbTotais
    Dim glfTamanhoMascara As Short
    Dim glfImprimeCabecalho As Short

    Dim glfTotalVerba As Decimal
    Dim glfImprimeTotal As Short
    ''' <summary>
    ''' Cargo code of the previous row, compared against each new row to detect a cargo break.
    ''' </summary>
    Dim glfCdCargoAnterior As Short
    ''' <summary>
    ''' Count shown as Quantidade under a cargo total; it is reset to zero on every cargo change.
    ''' </summary>
    Dim glfVlrTotalCargo As Double
    Dim glfSaltarDePagina As Short
    Dim glfQuebrouCargo As Short


    Dim SnpEntidade As DAORecordset
    ''' <summary>
    ''' Current break row; its nrNivel, cdFilial and cdLotacao drive the cargo and level break
    ''' decisions.
    ''' </summary>
    Dim SnpControleQuebra As DAORecordset
    Dim snpRelato As DAORecordset

    Private snpRelatorio As DAORecordset
    Dim glfCdMat As Integer
    Dim glfContador As Short

    ''' <summary>
    ''' Grand-total accumulators, printed by GetMontaTotalGeral.
    ''' </summary>
    Dim glftotVlBase As Decimal
    Dim glftotVlIRRF As Decimal
    Dim glftotDesc As Decimal
    Dim glftotINSS As Decimal
    Dim glftotLiq As Decimal
    Dim glftotTxExp As Decimal

    Dim glftotRAT As Decimal
    Dim glftotISS As Decimal
    Dim glftotPIS As Decimal
    Dim glftotIRPJ As Decimal
    Dim glftotCofins As Decimal
    Dim glftotCSLL As Decimal
    Dim glfVlGeralOutras As Decimal

    ''' <summary>
    ''' Subtotal accumulators, printed by GetMontaSubTotal in the same columns as the grand totals.
    ''' </summary>
    Dim glfvlBase As Decimal
    Dim glfvlIRRF As Decimal
    Dim glfvlDesc As Decimal
    Dim glfvlINSS As Decimal
    Dim glfvlLiq As Decimal
    Dim glfvlwk As Decimal

    Dim glfvlRAT As Decimal
    Dim glfvlISS As Decimal
    Dim glfvlPIS As Decimal
    Dim glfvlIRPJ As Decimal
    Dim glfvlCofins As Decimal
    Dim glfvlCSLL As Decimal
    Dim glfvlOutras As Decimal

    Dim glfTxExp, glfVlTxExp As Decimal

    Dim glfvlRATFil As Decimal
    Dim glfvlISSFil As Decimal
    Dim glfvlPISFil As Decimal
    Dim glfvlIRPJFil As Decimal
    Dim glfvlCofinsFil As Decimal
    Dim glfvlCSLLFil As Decimal
    Dim glfvlBaseFil As Decimal
    Dim glfvlIRRFFil As Decimal
    Dim glfvlDescFil As Decimal
    Dim glfvlINSSFil As Decimal
    Dim glfvlLiqFil As Decimal
    Dim glfvlwkFil As Decimal
    Dim glfVlFilialOutras As Decimal

#End Region

#Region " Controles "
    Public WithEvents ChkFilial As SUControls.ISUCheckBox
#End Region

#Region " Métodos "
    ''' <summary>
    ''' Builds the grand-total line from the glftot* fields, so they must be accumulated before this
    ''' is called.
    ''' </summary>
    Private Function GetMontaTotalGeral() As String

        Dim glfLinha As String


        glfLinha = Space(155)

        ' The label is 25 spaces plus "TOTAL GERAL....." (41 characters), which fits the
        ' 42-character field starting at column 1.
        supMontaLinha(glfLinha, Space(25) & "TOTAL GERAL.....", 42, "E", 1)

        ' Each amount is placed by width and starting column: RAT takes 6 characters from 50, ISS
        ' 9 from 57, and so on up to the last field of 12 from 143. These positions match
        ' GetMontaLinha and GetMontaSubTotal exactly.
        supMontaLinha(glfLinha, VB6Methods.Format6(glftotRAT, "0.00", 0, 0), 6, "D", 50)
        supMontaLinha(glfLinha, VB6Methods.Format6(glftotISS, "0.00", 0, 0), 9, "D", 57)
        supMontaLinha(glfLinha, VB6Methods.Format6(glftotPIS, "0.00", 0, 0), 6, "D", 66)
        supMontaLinha(glfLinha, VB6Methods.Format6(glftotIRPJ, "0.00", 0, 0), 6, "D", 73)
        supMontaLinha(glfLinha, VB6Methods.Format6(glftotCofins, "0.00", 0, 0), 6, "D", 80)
        supMontaLinha(glfLinha, VB6Methods.Format6(glftotCSLL, "0.00", 0, 0), 6, "D", 86)
        supMontaLinha(glfLinha, VB6Methods.Format6(glftotVlBase, "0.00", 0, 0), 12, "D", 92)
        supMontaLinha(glfLinha, VB6Methods.Format6(glftotDesc, "0.00", 0, 0), 8, "D", 104)
        supMontaLinha(glfLinha, VB6Methods.Format6(glftotVlIRRF, "0.00", 0, 0), 8, "D", 112)
        supMontaLinha(glfLinha, VB6Methods.Format6(glftotINSS, "0.00", 0, 0), 10, "D", 120)
        supMontaLinha(glfLinha, VB6Methods.Format6(glftotLiq, "0.00", 0, 0), 12, "D", 130)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfVlGeralOutras, "0.00", 0, 0), 12, "D", 143)

        GetMontaTotalGeral = glfLinha

    End Function

    ''' <summary>
    ''' Builds the subtotal line from the glfvl* fields, using the same layout as the grand total.
    ''' </summary>
    Private Function GetMontaSubTotal() As String
        Dim glfLinha As String


        glfLinha = Space(155)

        ' 25 spaces plus "TOTAL....." is exactly 35 characters, the width given.
        supMontaLinha(glfLinha, Space(25) & "TOTAL.....", 35, "E", 1)

        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlRAT, "0.00", 0, 0), 6, "D", 50)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlISS, "0.00", 0, 0), 9, "D", 57)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlPIS, "0.00", 0, 0), 6, "D", 66)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlIRPJ, "0.00", 0, 0), 6, "D", 73)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlCofins, "0.00", 0, 0), 6, "D", 80)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlCSLL, "0.00", 0, 0), 6, "D", 86)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlBase, "0.00", 0, 0), 12, "D", 92)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlDesc, "0.00", 0, 0), 8, "D", 104)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlIRRF, "0.00", 0, 0), 8, "D", 112)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlINSS, "0.00", 0, 0), 10, "D", 120)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlLiq, "0.00", 0, 0), 12, "D", 130)
        supMontaLinha(glfLinha, VB6Methods.Format6(glfvlOutras, "0.00", 0, 0), 12, "D", 143)

        GetMontaSubTotal = glfLinha

    End Function


    ''' <summary>
    ''' Formats the current snpRelatorio row as a detail line; the caller positions the recordset,
    ''' and columns 1 to 26 are left as spaces here.
    ''' </summary>
    Private Function GetMontaLinha() As String
        Dim glfLinha As String

        glfLinha = Space(155)

        ' Date starts at column 27, the same column where "Dt.Pagto" begins in the header.
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("DtPagamento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 27)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("sqPagamento").Value, "00", 0, 0), 2, "D", 39)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("cdFilialPagamento").Value, "00", 0, 0), 2, "D", 42)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("cdlocal").Value, "000", 0, 0), 3, "D", 46)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vlDescRat").Value, "0.00", 0, 0), 6, "D", 50)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vlISS").Value, "0.00", 0, 0), 9, "D", 57)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vlPIS").Value, "0.00", 0, 0), 6, "D", 66)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vlIRPJ").Value, "0.00", 0, 0), 6, "D", 73)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vlCofins").Value, "0.00", 0, 0), 6, "D", 80)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vlCsll").Value, "0.00", 0, 0), 6, "D", 86)
        ' vlBruto falls under "BASE INSS", vlDescontoContribuicao under "INSS", vlIRRF under "IR"
        ' and vlINSSEmpresa under "INSS EMP.", by column position.
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vlBruto").Value, "0.00", 0, 0), 12, "D", 92)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vlDescontoContribuicao").Value, "0.00", 0, 0), 8, "D", 104)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vlIRRF").Value, "0.00", 0, 0), 8, "D", 112)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00", 0, 0), 10, "D", 120)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vlLiquido").Value, "0.00", 0, 0), 12, "D", 130)
        supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("vloutrasentidades").Value, "0.00", 0, 0), 12, "D", 143)

        GetMontaLinha = glfLinha

    End Function

    Private Sub MontaCabecalho()
        Dim glfLinha As String
        ' Header labels are spaced to sit over the columns used by the line builders.
        glfLinha = "Cód. Nome                 Dt.Pagto   Sq Fil  Loc    RAT       ISS   PIS   IRPJ COFINS  CSLL   BASE INSS    INSS      IR INSS EMP.         LIQ  OUTRAS ENT."
        supImprimeLinha(glfLinha, "")
        'Fim da impressão do cabeçalho

    End Sub

    ''' <summary>
    ''' Prints a cargo total when the cargo changes and decides whether the next output should start
    ''' a new page.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        Dim strLinha As String

        If glfCdCargoAnterior <> CargoLido Then
            ' A total is printed only when the closing cargo had a positive count, so the first
            ' change, with the count still zero, prints nothing.
            If glfVlrTotalCargo > 0 Then
                glfQuebrouCargo = -1
                strLinha = ""
                supImprimeLinha(strLinha, "")
                glfImprimeTotal = 0
                strLinha = "                   Total do Cargo "
                supImprimeLinha(strLinha, "<CR>")
                ' The count is padded with 61 leading spaces and formatted to four character
                ' positions by the "@@@@" placeholder.
                strLinha = VB6Methods.String6(61, " ") & "" & "Quantidade ==> " & VB6Methods.Format6(glfVlrTotalCargo, "@@@@", 0, 0)
                supImprimeLinha(strLinha, "")
            End If
            ' A page skip is requested when the break row's level is at or above the configured
            ' skip level, or when skipping on cargo is enabled. It is not requested if a page was
            ' already skipped.
            If (SnpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                glfSaltarDePagina = True
            End If

            ' Remembering the new cargo and clearing the count makes the next call compare against
            ' this cargo.
            glfCdCargoAnterior = CargoLido
            glfVlrTotalCargo = 0
        End If

    End Sub

    ''' <summary>
    ''' Maintains the level stack against the level of the row just read, printing and rolling up
    ''' totals for each level that closes.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim i As Short
        ' Same level as the open slot: a break happens only when its lotação (or filial) differs
        ' from the current row. This path needs glfIndNivel to be at least 1 because it writes to
        ' the parent slot.
        If glfTabNiveis(glfIndNivel).Nivel = NivelLido Then

            If ChkFilial.Value Then
                ' In filial mode the slot's cdLotacao is compared numerically with cdFilial
                ' instead of with the row's cdLotacao.
                If (Val(glfTabNiveis(glfIndNivel).cdLotacao) <> SnpControleQuebra!cdFilial.Value) Then
                    glfTabNiveis(glfIndNivel - 1).ValAtu = glfTabNiveis(glfIndNivel - 1).ValAtu + glfTabNiveis(glfIndNivel).ValAtu
                    glfTabNiveis(glfIndNivel - 1).reglidos = glfTabNiveis(glfIndNivel - 1).reglidos + glfTabNiveis(glfIndNivel).reglidos
                    Imprimir_Totais_Por_Nivel(glfIndNivel)
                    Inicializar_Array_De_Niveis(glfIndNivel, False)
                End If
            Else
                If glfTabNiveis(glfIndNivel).cdLotacao <> SnpControleQuebra!cdLotacao.Value Then
                    glfTabNiveis(glfIndNivel - 1).ValAtu = glfTabNiveis(glfIndNivel - 1).ValAtu + glfTabNiveis(glfIndNivel).ValAtu
                    glfTabNiveis(glfIndNivel - 1).reglidos = glfTabNiveis(glfIndNivel - 1).reglidos + glfTabNiveis(glfIndNivel).reglidos
                    Imprimir_Totais_Por_Nivel(glfIndNivel)
                    Inicializar_Array_De_Niveis(glfIndNivel, False)
                End If
            End If
        ElseIf glfTabNiveis(glfIndNivel).Nivel < NivelLido Then

            ' A deeper level opens a new slot on top of the stack without printing anything.
            glfIndNivel += 1
            Call Inicializar_Array_De_Niveis(glfIndNivel, False)
        Else

            ' A shallower level closes every slot from the top down to NivelLido. For example,
            ' with glfIndNivel 3 and NivelLido 1, slots 3, 2 and 1 are rolled into 2, 1 and 0 and
            ' printed, and the loop exits with i at 0.
            For i = glfIndNivel To NivelLido Step -1
                If i > 0 Then
                    glfTabNiveis(i - 1).ValAtu = glfTabNiveis(i - 1).ValAtu + glfTabNiveis(i).ValAtu
                    glfTabNiveis(i - 1).reglidos = glfTabNiveis(i - 1).reglidos + glfTabNiveis(i).reglidos
                End If
                Imprimir_Totais_Por_Nivel(i)
                ' Slots above NivelLido are reinitialised with True, while the slot at NivelLido
                ' is reinitialised with False.
                If i > NivelLido Then
                    Inicializar_Array_De_Niveis(i, True)
                Else : Inicializar_Array_De_Niveis(i, False)
                End If
            Next i
            ' After a full loop i equals NivelLido minus 1, so the index becomes NivelLido; in the
            ' example above it becomes 1.
            glfIndNivel = If(i >= 0, i + 1, 0)
        End If

    End Sub

    ''' <summary>
    ''' Appends each positive cdLocal of the organogram's Lotacao rows whose code starts with
    ''' cdLotacao to glfLocal, each followed by a comma.
    ''' </summary>
    Public Function funBuscaLocal(ByVal cdOrganograma As Short, ByVal nrNivelOrganograma As Short, ByVal cdLotacao As String) As Short
        Dim snpLocal As DAORecordset

        ' Single quotes in cdLotacao are doubled before being placed into the LIKE pattern, and
        ' the trailing % matches every code with that prefix. If the recordset cannot be created,
        ' the function exits and glfLocal is left unchanged.
        If Not supCreateRecordset(String.Format("SELECT cdLocal " & vbCrLf & _
                                                "                                   FROM Lotacao " & vbCrLf & _
                                                "                                  WHERE cdOrganograma = {0} " & vbCrLf & _
                                                "                                    AND cdLotacao     LIKE '{1}%' " & vbCrLf & _
                                                "                                    AND cdLocal       > 0", cdOrganograma, Replace(cdLotacao, "'", "''")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpLocal) Then Exit Function

        Do While Not snpLocal.EOF
            glfLocal &= CStr(snpLocal("cdlocal").Value) & ","
            snpLocal.MoveNext()
        Loop
        snpLocal.Close()

    End Function


#End Region

End Class
