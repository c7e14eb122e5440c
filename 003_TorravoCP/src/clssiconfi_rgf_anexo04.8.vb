' Wraps the spreadsheet output helpers and fills the data containers for the report class. The
' wrappers check glfGeracaoRelatorio before calling the shared supXLS routines, so a pass with
' output turned off still walks the same layout. ImprimeComentarioFinal writes up to three footer
' comments at the current row, locLinhaXLS. subInsereContainer adds rows to the guarantee and
' counter-guarantee containers one cell at a time: a text column opens a record and later columns
' fill currency fields on it. The other routines set the field layout of containers before any
' rows are added to them.
Option Explicit On

Imports SULibrary

Partial Public Class clsSICONFI_RGF_ANEXO04

    ''' <summary>
    ''' Merges the given cell range only when a report is being generated. Otherwise it does
    ''' nothing, and the optional orientation and auto-height flags are passed through unchanged.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas(parLinhaInicial As Integer, _
                                    parColunaInicial As Short, _
                                    parLinhaFinal As Integer, _
                                    parColunaFinal As Short, _
                                    Optional parOrientacao As Short = 0, _
                                    Optional parAutoAjustarAltura As Boolean = False _
                                    )
        If glfGeracaoRelatorio = True Then

            supXLSAgrupaCelulas(parLinhaInicial, _
                                parColunaInicial, _
                                parLinhaFinal, _
                                parColunaFinal, _
                                parOrientacao, _
                                parAutoAjustarAltura _
                                )

        End If
    End Sub

    ''' <summary>
    ''' Advances parLinha by parIncremento in both modes, so row numbers stay the same whether or
    ''' not the sheet is written.
    ''' </summary>
    Private Sub subXLSPulaLinha(parIncremento As Short, ByRef parLinha As Integer)
        'Neste relatório, a não ser quando realmente necessário (durante o preenchimento), 

        If glfGeracaoRelatorio = True Then
            ' Lets the shared helper both write the skip and update the row counter through ByRef.
            supXLSPulaLinha(parIncremento, parLinha)
        Else
            ' When nothing is written, the counter is moved here. Later cell positions then match
            ' what a generating pass would produce, for example row 10 plus 2 gives 12 in both
            ' modes.
            parLinha = parLinha + parIncremento
        End If
    End Sub

    ''' <summary>
    ''' Starts a new spreadsheet page at parLinha. parLinha is passed ByVal and is never changed
    ''' here.
    ''' </summary>
    Public Sub subXLSNovaPagina(parLinha As Integer)
        ' When the report is not being generated, no page break is made.
        If glfGeracaoRelatorio = True Then
            supXLSNovaPagina(parLinha)
        End If
    End Sub

    'b<comentarios RGF - no rodape>

    Private Sub ImprimeComentarioFinal()

        ' A flag value of "N" turns off the whole footer block, including the blank rows before
        ' it.
        If glfIdImprimeRodape = "N" Then
            Exit Sub
        End If

        ' The test uses trimmed text, so comments made only of spaces count as empty. The
        ' untrimmed text is still what gets printed.
        If Trim(glfDsComentario1) <> "" OrElse Trim(glfDsComentario2) <> "" OrElse Trim(glfDsComentario3) <> "" Then

            ' Inserts glfNrSaltoLinhas blank rows before the first comment. A value of zero or
            ' less adds none.
            For x As Short = 1 To glfNrSaltoLinhas
                supXLSPulaLinha(1, locLinhaXLS)
            Next

            ' Each comment calls supXLS directly, not the glfGeracaoRelatorio-guarded wrappers. A
            ' skipped comment leaves no gap, so comments 1 and 3 alone fall on adjacent rows.
            If Trim(glfDsComentario1) <> "" Then
                supXLSImprimeCelula(glfDsComentario1, locLinhaXLS, 1, "E", 8)
                ' The merge runs from column 1 to column 5 on the semestral layout and to column 6
                ' otherwise, so the text spans the table width.
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral = True, 5, 6))
                supXLSPulaLinha(1, locLinhaXLS)
            End If

            If Trim(glfDsComentario2) <> "" Then
                supXLSImprimeCelula(glfDsComentario2, locLinhaXLS, 1, "E", 8)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral = True, 5, 6))
                supXLSPulaLinha(1, locLinhaXLS)
            End If

            If Trim(glfDsComentario3) <> "" Then
                supXLSImprimeCelula(glfDsComentario3, locLinhaXLS, 1, "E", 8)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral = True, 5, 6))
                supXLSPulaLinha(1, locLinhaXLS)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Routes one parsed cell into the container chosen by parQuadroXML. Only values 1 and 2 are
    ''' handled, and any other value is ignored. Columns 1 and 2 each insert a new record, and
    ''' columns above 2 write into the record that is currently positioned.
    ''' </summary>
    Private Sub subInsereContainer(parQuadroXML As Short, ByRef parConteudo As Object, parColuna As Short, paridRegistro As String)

        Select Case parQuadroXML

            Case 1

                ' A text column starts a record and stores parConteudo in dsLinha.
                If parColuna <= 2 Then

                    ' Insert runs before any field is set, so the field writes below land on the
                    ' new record.
                    glfGarantiasConcedidas.Insert()
                    glfGarantiasConcedidas.FieldByName("dsLinha").AsString = parConteudo

                    'Se for a coluna 1, guarda a linha
                    If parColuna = 1 Then
                        ' Column 1 also records the running glfContadorLinha in field 2 and the
                        ' caller's id in field 5. Column 2 rows leave those fields unset.
                        glfGarantiasConcedidas.Field(2).AsInteger = glfContadorLinha
                    End If

                    If parColuna = 1 Then
                        glfGarantiasConcedidas.Field(5).AsString = paridRegistro
                    End If

                Else

                    ' Percent signs are removed in place, and because parConteudo is ByRef, the
                    ' caller sees the stripped value. For example "12,5%" becomes "12,5" before
                    ' the numeric test.
                    parConteudo = Replace(parConteudo, "%", "")

                    ' Text that does not pass IsNumeric6, such as an empty cell or a dash, is
                    ' stored as 0 so that no failed conversion is attempted.
                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfGarantiasConcedidas.Field(parColuna).AsCurrency = 0
                    Else
                        glfGarantiasConcedidas.Field(parColuna).AsCurrency = parConteudo
                    End If

                End If

            ' Follows the same rules as case 1, but writes to glfContraGarantiasConcedidas.
            Case 2

                If parColuna <= 2 Then

                    glfContraGarantiasConcedidas.Insert()
                    glfContraGarantiasConcedidas.FieldByName("dsLinha").AsString = parConteudo

                    'Se for a coluna 1, guarda a linha
                    If parColuna = 1 Then
                        glfContraGarantiasConcedidas.Field(2).AsInteger = glfContadorLinha
                    End If

                    If parColuna = 1 Then
                        glfContraGarantiasConcedidas.Field(5).AsString = paridRegistro
                    End If

                Else

                    parConteudo = Replace(parConteudo, "%", "")

                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfContraGarantiasConcedidas.Field(parColuna).AsCurrency = 0
                    Else
                        glfContraGarantiasConcedidas.Field(parColuna).AsCurrency = parConteudo
                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Sets the field layout of the receipts and deductions containers. Both get the same layout: a
    ''' string key, a row number, the MR11 to MR currency columns, a total and a forecast column.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo03()

        clsRREOAnexo03_Receitas.AddField("chave", SULibrary.enuContainerDataType.cduString)
        clsRREOAnexo03_Receitas.AddField("nrLinha", SULibrary.enuContainerDataType.cduInteger)
        clsRREOAnexo03_Receitas.AddField("MR11", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR11", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR10", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR09", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR08", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR07", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR06", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR05", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR04", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR03", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR02", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR01", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("MR", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("TotalUltimos12Meses", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Receitas.AddField("PrevisaoAtualizadaAnoCorrente", SULibrary.enuContainerDataType.cduCurrency)

        ' The deductions container follows the same field order as receipts, so the two can be
        ' read with the same field positions.
        clsRREOAnexo03_Deducoes.AddField("chave", SULibrary.enuContainerDataType.cduString)
        clsRREOAnexo03_Deducoes.AddField("nrLinha", SULibrary.enuContainerDataType.cduInteger)
        clsRREOAnexo03_Deducoes.AddField("MR11", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR11", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR10", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR09", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR08", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR07", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR06", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR05", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR04", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR03", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR02", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR01", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("MR", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("TotalUltimos12Meses", SULibrary.enuContainerDataType.cduCurrency)
        clsRREOAnexo03_Deducoes.AddField("PrevisaoAtualizadaAnoCorrente", SULibrary.enuContainerDataType.cduCurrency)

    End Sub

    ''' <summary>
    ''' Rebuilds the RCL divergence container from scratch with a type string, an annex string and
    ''' four currency values.
    ''' </summary>
    Public Sub subInicializaContainerDivergenciaRCL()
        ' A new instance replaces any earlier container, so rows collected before this call are
        ' dropped.
        clsDivergenciasRCL = New SULibrary.clsContainer
        clsDivergenciasRCL.DeleteFields()
        clsDivergenciasRCL.AddField("TipoDado", enuContainerDataType.cduString)
        clsDivergenciasRCL.AddField("TipoAnexo", enuContainerDataType.cduString)
        clsDivergenciasRCL.AddField("Valor1", enuContainerDataType.cduCurrency)
        clsDivergenciasRCL.AddField("Valor2", enuContainerDataType.cduCurrency)
        clsDivergenciasRCL.AddField("Valor3", enuContainerDataType.cduCurrency)
        clsDivergenciasRCL.AddField("Valor4", enuContainerDataType.cduCurrency)
    End Sub

    ''' <summary>
    ''' Reads pcIndice from RelLRFGestaoFiscalIndice for the given cdConta, with idPoder fixed at 1.
    ''' </summary>
    Private Function FunRetornaPercentual(ByVal parConta As Integer) As Decimal
        ' parConta is an Integer, so only a number is joined into the SQL text. The other
        ' arguments are passed unchanged to supValorSQL along with the ODBC movement database.
        Return supValorSQL("SELECT pcIndice FROM RelLRFGestaoFiscalIndice WHERE idPoder = 1 AND cdConta = " & parConta, 512, glbDatabaseMvtoODBC, "pcIndice", 0)
    End Function

End Class
