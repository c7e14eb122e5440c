' Wraps the shared spreadsheet helpers so that one report routine can either draw an Excel sheet
' or fill in-memory data containers. The shared flag glfGeracaoRelatorio chooses the mode. When it
' is set, each wrapper forwards its arguments unchanged to the matching supXLS helper. When it is
' clear, layout calls do nothing, row skipping only updates the counter, and cell prints go
' through subInsereContainer into the container picked by glfQuadroXLS. In container mode the
' order of cell calls matters, because the call that inserts a record must come before the calls
' that fill its amount fields.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class clsSICONFI_RGF_ANEXO01

    ''' <summary>
    ''' In both modes parLinha moves forward by the same amount, so the row numbers later passed to
    ''' subXLSImprimeCelula match in either mode. For example, parLinha 10 with an increment of 2
    ''' becomes 12.
    ''' </summary>
    Private Sub subXLSPulaLinha(ByVal parIncremento As Short, ByRef parLinha As Integer)

        If (glfGeracaoRelatorio) Then
            supXLSPulaLinha(parIncremento, parLinha)
        Else
            parLinha = parLinha + parIncremento
        End If

    End Sub

    ''' <summary>
    ''' Merging is layout only, so in container mode this does nothing.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas( _
                ByVal parLinhaInicial As Integer, _
                ByVal parColunaInicial As Short, _
                ByVal parLinhaFinal As Integer, _
                ByVal parColunaFinal As Short, _
                Optional ByVal parOrientacao As Short = 0, _
                Optional ByVal parAutoAjustarAltura As Boolean = False)

        If (glfGeracaoRelatorio) Then

            supXLSAgrupaCelulas( _
                        parLinhaInicial, _
                        parColunaInicial, _
                        parLinhaFinal, _
                        parColunaFinal, _
                        parOrientacao, _
                        parAutoAjustarAltura)

        End If

    End Sub

    ''' <summary>
    ''' Every optional border setting defaults to 0 and is passed through as is, leaving its meaning
    ''' to supXLSPoeBordas.
    ''' </summary>
    Private Sub subXLSPoeBordas( _
                ByVal parLinhaInicial As Integer, _
                ByVal parColunaInicial As Short, _
                ByVal parLinhaFinal As Integer, _
                ByVal parColunaFinal As Short, _
                Optional ByVal parBeirada As XL_BORDAEXTERNA = 0, _
                Optional ByVal parEspessura As Short = 0, _
                Optional ByVal parEstiloBorda As Short = 0, _
                Optional ByVal parInterna As XL_BORDAINTERNA = 0, _
                Optional ByVal parEspessuraInterna As Short = 0, _
                Optional ByVal parEstiloBordaInterna As Short = 0, _
                Optional ByVal parCorBorda As enuIndiceCores = 0, _
                Optional ByVal parCorBordaInterna As enuIndiceCores = 0)

        If (glfGeracaoRelatorio) Then

            supXLSPoeBordas( _
                        parLinhaInicial, _
                        parColunaInicial, _
                        parLinhaFinal, _
                        parColunaFinal, _
                        parBeirada, _
                        parEspessura, _
                        parEstiloBorda, _
                        parInterna, _
                        parEspessuraInterna, _
                        parEstiloBordaInterna, _
                        parCorBorda, _
                        parCorBordaInterna)

        End If

    End Sub

    ''' <summary>
    ''' Column width only matters for the sheet, so nothing happens when containers are being
    ''' filled.
    ''' </summary>
    Private Sub subXLSAjustaColuna(ByVal parColuna As Short, Optional ByVal parLargura As Double = 0)

        If (glfGeracaoRelatorio) Then

            supXLSAjustaColuna(parColuna, parLargura)

        End If

    End Sub

    Private Sub subXLSAjustaPagina( _
                Optional ByVal parMargemEsquerda As Double = 0, _
                Optional ByVal parMargemDireita As Double = 0, _
                Optional ByVal parMargemSuperior As Double = 0, _
                Optional ByVal parMargemInferior As Double = 0, _
                Optional ByVal parMargemCabecSuperior As Double = 0, _
                Optional ByVal parMargemCabecInferior As Double = 0, _
                Optional ByVal parOrientacao As Short = 0, _
                Optional ByVal parReduzTamanho As Short = 0)

        If (glfGeracaoRelatorio) Then

            supXLSAjustaPagina( _
                        parMargemEsquerda, _
                        parMargemDireita, _
                        parMargemSuperior, _
                        parMargemInferior, _
                        parMargemCabecSuperior, _
                        parMargemCabecInferior, _
                        parOrientacao, _
                        parReduzTamanho)

        End If

    End Sub

    ''' <summary>
    ''' Finishing, page breaks and header printing apply only to the sheet, so in container mode no
    ''' final step runs here.
    ''' </summary>
    Private Sub subXLSFinalizaRelatorio( _
                Optional ByVal parQuebraPagina As String = "", _
                Optional ByVal parTitulo As String = "", _
                Optional ByVal parNomeCliente As String = "", _
                Optional ByVal parCentralizarPagina As Boolean = False, _
                Optional ByVal parImprimirCabecalho As Boolean = True)


        If (glfGeracaoRelatorio) Then

            supXLSFinalizaRelatorio( _
                        parQuebraPagina, _
                        parTitulo, _
                        parNomeCliente, _
                        parCentralizarPagina, _
                        parImprimirCabecalho)

        End If

    End Sub

    ''' <summary>
    ''' Unlike the other wrappers this one is Public, so other code can shade cells, still only when
    ''' the sheet is being generated.
    ''' </summary>
    Public Sub subXLSPintaCelulas( _
                    ByVal parLinhaInicial As Integer, _
                    ByVal parColunaInicial As Short, _
                    ByVal parLinhaFinal As Integer, _
                    ByVal parColunaFinal As Short, _
                    Optional ByVal parCorFundo As enuIndiceCores = 0, _
                    Optional ByVal parSombreamento As Short = 0)

        If (glfGeracaoRelatorio) Then

            Call supXLSPintaCelulas( _
                            parLinhaInicial, _
                            parColunaInicial, _
                            parLinhaFinal, _
                            parColunaFinal, _
                            parCorFundo, _
                            parSombreamento)

        End If

    End Sub

    ''' <summary>
    ''' paridRegistro is not forwarded to supXLSImprimeCelula. It reaches only the container path,
    ''' where it tags the record that the row belongs to.
    ''' </summary>
    Private Sub subXLSImprimeCelula( _
                ByVal parConteudo As Object, _
                ByVal parLinha As Integer, _
                ByVal parColuna As Short, _
                Optional ByVal parAlinhamento As String = "", _
                Optional ByVal parTamFonte As Short = 0, _
                Optional ByVal parEstiloFonte As XL_ESTILO = 0, _
                Optional ByVal parNomeFonte As String = "", _
                Optional ByVal parCorFonte As enuIndiceCores = 0, _
                Optional ByVal parCorFundo As enuIndiceCores = 0, _
                Optional ByVal parAlinhaVertical As String = "", _
                Optional ByVal parFormato As XL_FORMATO = 0, _
                Optional ByVal parFormatoPersonalizado As String = "", _
                Optional ByVal parRetornoAutomatico As Boolean = False, _
                Optional ByVal parRecuo As Short = 0, _
                Optional ByVal paridRegistro As String = "")

        If (glfGeracaoRelatorio) Then

            supXLSImprimeCelula( _
                        parConteudo, _
                        parLinha, _
                        parColuna, _
                        parAlinhamento, _
                        parTamFonte, _
                        parEstiloFonte, _
                        parNomeFonte, _
                        parCorFonte, _
                        parCorFundo, _
                        parAlinhaVertical, _
                        parFormato, _
                        parFormatoPersonalizado, _
                        parRetornoAutomatico, _
                        parRecuo)
        Else
            ' glfQuadroXLS must already name the target section (1 to 4). Any other value matches
            ' no case, and the cell is dropped.
            Call subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna, paridRegistro)
        End If


    End Sub

    ''' <summary>
    ''' Columns 1 to 3 carry the row description and columns above 3 carry amounts. An amount goes
    ''' into field parColuna - 1, so column 4 fills field 3. parColuna is ByRef, but the remapping
    ''' in case 4 only changes the copy held by subXLSImprimeCelula.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parQuadroXML As Short, ByVal parConteudo As Object, ByVal parLinha As Integer, ByRef parColuna As Short, ByVal paridRegistro As String)

        Select Case parQuadroXML

            Case 1
                ' A text column opens a new record, so every amount for a row must arrive after
                ' its description. Otherwise the amounts land on the previous record.
                If parColuna <= 3 Then
                    glfClsDespesa.Insert()
                    glfClsDespesa.FieldByName("dsLinha").AsString = parConteudo

                    ' Only column 1 stores the row id, in field 5. A description printed at column
                    ' 2 or 3 leaves that field unset.
                    If parColuna = 1 Then
                        glfClsDespesa.Field(5).AsString = paridRegistro
                    End If

                Else

                    ' Content that is not numeric, such as a dash or an empty string, is stored as
                    ' 0 so the currency field always holds a number.
                    If VB6Methods.IsNumeric6(parConteudo) = False Then
                        glfClsDespesa.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfClsDespesa.Field(parColuna - 1).AsCurrency = parConteudo
                    End If

                End If

            Case 2
                If parColuna <= 3 Then
                    glfClsApuracao.Insert()
                    glfClsApuracao.FieldByName("dsLinha").AsString = parConteudo

                    If parColuna = 1 Then
                        glfClsApuracao.Field(5).AsString = paridRegistro
                    End If

                Else

                    ' Same zero rule as section 1, applied to the apuration container.
                    If VB6Methods.IsNumeric6(parConteudo) = False Then
                        glfClsApuracao.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfClsApuracao.Field(parColuna - 1).AsCurrency = parConteudo
                    End If

                End If

            Case 3
                ' In this section a record starts at the first amount column, not at the
                ' description. Text printed at columns 1 to 3 is therefore written into whichever
                ' record is current at that moment.
                If parColuna = 4 Then
                    glfClsAnalitico.Insert()
                End If

                If parColuna <= 3 Then
                    glfClsAnalitico.FieldByName("dsLinha").AsString = parConteudo

                    ' Here the row id goes to field 17, from column 1 or column 2.
                    If (parColuna = 1) Or (parColuna = 2) Then
                        glfClsAnalitico.Field(17).AsString = paridRegistro
                    End If

                Else

                    ' Non-numeric amounts become 0. For example, column 9 with "abc" sets field 8
                    ' to 0.
                    If VB6Methods.IsNumeric6(parConteudo) = False Then
                        glfClsAnalitico.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfClsAnalitico.Field(parColuna - 1).AsCurrency = parConteudo
                    End If

                End If

            Case 4
                ' This section shares the apuration container but uses a wider sheet, so sheet
                ' columns are folded onto its fields. Column 7 becomes 4 (field 3). Columns 10 and
                ' 11 both become 5 (field 4), so whichever of them is printed later for a row
                ' keeps its value.
                If parColuna = 7 Then parColuna = 4
                If (parColuna = 10) Or (parColuna = 11) Then parColuna = 5

                If parColuna <= 3 Then
                    glfClsApuracao.Insert()
                    glfClsApuracao.FieldByName("dsLinha").AsString = parConteudo

                    If parColuna = 1 Then
                        glfClsApuracao.Field(5).AsString = paridRegistro
                    End If

                Else

                    If VB6Methods.IsNumeric6(parConteudo) = False Then
                        glfClsApuracao.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfClsApuracao.Field(parColuna - 1).AsCurrency = parConteudo
                    End If

                End If

        End Select

    End Sub
    ''' <summary>
    ''' Advances the caller's counter by 10 and returns the new value as text. For example, 20
    ''' becomes 30 and "30" is returned.
    ''' </summary>
    Private Function funAtualizaParId(ByRef parId As Short) As String

        parId = parId + 10
        Return parId.ToString

    End Function

    ''' <summary>
    ''' Row height is sheet-only formatting, ignored when filling containers.
    ''' </summary>
    Private Sub subXLSAjustaLinha(ByVal parLinha As Integer, Optional ByVal parAltura As Double = 0)

        If (glfGeracaoRelatorio) Then

            supXLSAjustaLinha(parLinha, parAltura)

        End If

    End Sub

End Class
