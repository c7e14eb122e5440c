' Builds the subtotal rows of a budgeted-versus-realized expense report by reading ahead in the
' recordset snpValores, whose rows must be sorted so that each group's rows sit next to each
' other. Each totalizing routine sums the group that starts at the current row. It then returns to
' that row through a saved bookmark, so the caller's own pass still sees every detail row. The
' sums and group keys are form-level fields shared with the rest of the class, and output is
' assembled in the shared buffer locLinha with supMontaLinha before it is printed.
' funWordWrapString prints long descriptions over several lines and returns how many lines it
' produced.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class frmComparativoDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Sums every consecutive row that shares the current organ, unit, function, program and
    ''' subprogram (and department, when used), then prints a code line, a value line and the
    ''' subprogram description. Only locSubprograma is taken from the row here, so locOrgao,
    ''' locUnidade, locFuncao, locPrograma and locDepartamento must already hold the current row's
    ''' keys. If any of them is stale, the loop test fails before the first pass and the totals stay
    ''' zero.
    ''' </summary>
    Private Sub funTotalizaSubPrograma()
        Dim locdsSubprograma As String

        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0
        If Not snpValores.EOF Then
            'Guarda chave para voltar para linha
            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)

            locSubprograma = snpValores("cdSubprograma").Value

            ' Department joins the group key only when the option is on and the row has a positive
            ' department code; otherwise rows of different departments are summed together.
            If glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
                Do Until locOrgao <> snpValores("cdOrgao").Value Or
                     locUnidade <> snpValores("cdUnidade").Value Or
                     locDepartamento <> snpValores("cdDepartamento").Value Or
                     locFuncao <> snpValores("cdFuncao").Value Or
                     locPrograma <> snpValores("cdPrograma").Value Or
                     locSubprograma <> snpValores("cdSubprograma").Value
                    locVlOrcado += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    locVlEspecial += If(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)
                    ' Realized is net of the secondary realized column, with Null read as 0:
                    ' ValorRealizado 500 and ValorRealizadoSecund 120 add 380.
                    locVlRealizado += If(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) _
                                    - If(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value)
                    snpValores.MoveNext()
                    ' Leaving at EOF keeps the loop test from reading fields past the last row.
                    If snpValores.EOF Then
                        Exit Do
                    End If
                Loop
            Else
                Do Until locOrgao <> snpValores("cdOrgao").Value Or
                     locUnidade <> snpValores("cdUnidade").Value Or
                     locFuncao <> snpValores("cdFuncao").Value Or
                     locPrograma <> snpValores("cdPrograma").Value Or
                     locSubprograma <> snpValores("cdSubprograma").Value
                    locVlOrcado += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    locVlEspecial += If(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)
                    locVlRealizado += If(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) _
                                    - If(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value)
                    snpValores.MoveNext()
                    If snpValores.EOF Then
                        Exit Do
                    End If
                Loop

            End If

            ' Restoring the bookmark puts the cursor back on the group's first row, so the codes
            ' printed below come from that row and the outer pass still walks every detail row.
            snpValores.Bookmark = VB6Support.CloneArray6(Of Byte)(locChavePrev, False)
        End If

        ' After the restore this is false only when the routine was entered at EOF.
        If Not snpValores.EOF Then

            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdOrgao").Value, "00", 0, 0), 2, "D", 1)
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 3)

            If glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
                ' Columns shift with the mask widths: with a 3-digit unit and a 4-digit
                ' department, the department starts at 6, the dot at 10, the function at 11, the
                ' program at 13 and the subprogram at 15 under glbPortaria42 = 1.
                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "E", 5 + (glbTamMascaraUnidade - 2))
                supMontaLinha(locLinha, ".", 1, "D", 7 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", 8 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                If glbPortaria42 = 1 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "00", 0, 0), 2, "D", 10 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2)) 'cdPrograma
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdSubprograma").Value, "000", 0, 0), 3, "D", 12 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2)) 'cdSubprograma
                ElseIf glbPortaria42 = 2 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0), 3, "D", 10 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2)) 'cdPrograma
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdSubprograma").Value, "0000", 0, 0), 4, "D", 13 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2)) 'cdSubprograma
                End If
            Else
                ' Without a department, a 2-digit unit puts the dot at 5, the function at 6 and
                ' the program at 8; glbPortaria42 = 2 widens the program to 3 digits and the
                ' subprogram to 4, moving the subprogram from 10 to 11.
                supMontaLinha(locLinha, ".", 1, "D", 5 + (glbTamMascaraUnidade - 2))
                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", 6 + (glbTamMascaraUnidade - 2))
                If glbPortaria42 = 1 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "00", 0, 0), 2, "D", 8 + (glbTamMascaraUnidade - 2)) 'cdPrograma
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdSubprograma").Value, "000", 0, 0), 3, "D", 10 + (glbTamMascaraUnidade - 2)) 'cdSubprograma
                ElseIf glbPortaria42 = 2 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0), 3, "D", 8 + (glbTamMascaraUnidade - 2)) 'cdPrograma
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdSubprograma").Value, "0000", 0, 0), 4, "D", 11 + (glbTamMascaraUnidade - 2)) 'cdSubprograma
                End If
            End If

            supImprimeLinha(locLinha, "")
            ' If printing the codes moved to a new page, the header is printed before the values.
            If glbSaltouPagina Then
                funImprimeCabecalho()
            End If
            Dim locLinhaTemp As String = ""
            If glbSaltouPagina Then
                ' locLinha is saved and restored around the header call so its contents survive
                ' it.
                locLinhaTemp = locLinha
                funImprimeCabecalho()
                locLinha = locLinhaTemp
            End If

            'Calcula saldos (Suplementacao)
            Dim locVlDotacao As Decimal
            Dim locVlSaldo As Decimal

            ' Dotação is orçado plus especial, and saldo is what remains after realized: 1000 +
            ' 200 with 900 realized gives dotação 1200 and saldo 300.
            locVlDotacao = locVlOrcado + locVlEspecial
            locVlSaldo = locVlDotacao - locVlRealizado

            ' The values go right-aligned in 18-wide columns at 42, 60, 78, 96 and 114; when
            ' locTipo1 is false only realized is printed, still at 96, so it lines up with the
            ' full layout.
            If locTipo1 Then
                supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcado, "#######,###,##0.00", 0, 0), 18, "D", 42)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlEspecial, "#######,###,##0.00", 0, 0), 18, "D", 60)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlDotacao, "#######,###,##0.00", 0, 0), 18, "D", 78)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlRealizado, "#######,###,##0.00", 0, 0), 18, "D", 96)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlSaldo, "#######,###,##0.00", 0, 0), 18, "D", 114)
            Else
                supMontaLinha(locLinha, VB6Methods.Format6(locVlRealizado, "#######,###,##0.00", 0, 0), 18, "D", 96)
            End If
            supImprimeLinha(locLinha, "<CR>")

            'Imprime Subprograma
            locdsSubprograma = ""
            ' The subprogram code is concatenated into the SQL text, and the query is filtered by
            ' the current glbPortaria42 scheme.
            glbSQL = "SELECT dsObjetivo FROM SubPrograma WHERE cdSubPrograma = " & snpValores("cdSubprograma").Value &
                         " AND idPortaria42 = " & glbPortaria42
            ' If the query fails, the mouse pointer is reset and the routine returns without
            ' printing the description or clearing locImprimiuLinhaDetalhe.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma, snpSubprograma) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpSubprograma.EOF Then
                supMontaLinha(locLinha, "SubPrograma não Cadastrado", 30, "E", 1)
            Else
                locdsSubprograma = "" & snpSubprograma("dsObjetivo").Value
                ' Up to 40 characters fit in locLinha; longer text is printed directly by
                ' funWordWrapString in lines of at most 40 characters with no margin.
                If VB6Methods.Len6(locdsSubprograma) < 40 + 1 Then
                    supMontaLinha(locLinha, locdsSubprograma, 40, "E", 1)
                Else
                    funWordWrapString(locdsSubprograma, 40, 0)
                End If
            End If
            snpSubprograma.Close()

            ' Only the single-line case still has text waiting in locLinha. An unregistered
            ' subprogram leaves locdsSubprograma empty, so its message is printed here as well.
            If VB6Methods.Len6(locdsSubprograma) < 40 + 1 Then
                funImprimeLinha("")
            End If
            locImprimiuLinhaDetalhe = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the same read-ahead summation, keyed only on organ and unit, and copies the sums into
    ''' the locTotal*Unidade fields, which get zeros when entered at EOF. It prints the organ and
    ''' unit codes and the unit name, but no values.
    ''' </summary>
    Private Sub funTotalizaUnidade()
        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0
        If Not snpValores.EOF Then
            'Guarda chave para voltar para linha
            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)

            ' Only the unit key is taken from the row; locOrgao must already match it, or nothing
            ' is summed.
            locUnidade = snpValores("cdUnidade").Value

            Do Until locOrgao <> snpValores("cdOrgao").Value Or
                     locUnidade <> snpValores("cdUnidade").Value
                locVlOrcado += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                locVlEspecial += If(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)
                locVlRealizado += If(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) _
                                - If(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value)

                snpValores.MoveNext()
                If snpValores.EOF Then
                    Exit Do
                End If
            Loop

            snpValores.Bookmark = VB6Support.CloneArray6(Of Byte)(locChavePrev, False)
        End If


        locTotalOrcadoUnidade = locVlOrcado
        locTotalEspecialUnidade = locVlEspecial
        locTotalRealizadoUnidade = locVlRealizado

        If Not snpValores.EOF Then

            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdOrgao").Value, "00", 0, 0), 2, "D", 1)
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 3)

            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                funImprimeCabecalho()
            End If

            locdsOrgaoUnidade = funBuscaOrgaoUnidade(snpValores("cdOrgao").Value, snpValores("cdUnidade").Value, 9999, False)
            ' An empty name from funBuscaOrgaoUnidade prints a not-registered message; otherwise
            ' only the first 30 characters of the name are used.
            If locdsOrgaoUnidade = "" Then
                supMontaLinha(locLinha, "Unidade não Cadastrada", 30, "E", 1)
            Else
                supMontaLinha(locLinha, Mid(locdsOrgaoUnidade, 1, 30), 30, "E", 1)
            End If

            funImprimeLinha("")
            locImprimiuLinhaDetalhe = False
        End If
    End Sub


    ''' <summary>
    ''' Splits pString at carriage returns and breaks each piece into lines of at most pTamanho
    ''' characters. Each line gets parMargemEsquerda leading spaces and is printed when
    ''' parDeveImprimir is nonzero. The function returns the line count; lines are counted even when
    ''' not printed, and an empty string returns 0.
    ''' </summary>
    Private Function funWordWrapString(pString As String, pTamanho As Short, parMargemEsquerda As Short, Optional parDeveImprimir As Short = True) As Short
        Dim locString As String = ""
        Dim locStringCortado As String = ""
        Dim locPosEspaco As Short
        Dim iCnt As Short
        Dim locQuantImpressa As Short

        locQuantImpressa = 0
        Do Until pString = ""

            If InStr(pString, Chr(13)) > 0 Then
                '     Para corrigir o bug de desalinhamento quando o objetivo possui CR no inicio 
                If InStr(pString, Chr(13)) = 1 Then
                    ' A piece that starts with CR becomes a single space, so a blank line is still
                    ' emitted.
                    locString = " "
                Else
                    locString = Strings.Left(pString, InStr(pString, Chr(13)) - 1)
                End If

                If VB6Methods.Len6(pString) = InStr(pString, Chr(13)) Then
                    pString = ""
                Else
                    ' Keeps the text after the CR minus one more character, the LF of a CR LF
                    ' pair: "ab" CR LF "cd" has CR at 3 and length 6, so Right takes 6-3-1 = 2
                    ' characters, "cd".
                    pString = Strings.Right(pString, VB6Methods.Len6(pString) - InStr(pString, Chr(13)) - 1)
                End If
            Else
                locString = pString
                pString = ""
            End If

            Do While locString <> ""
                If VB6Methods.Len6(locString) > pTamanho Then
                    locPosEspaco = 0
                    ' Verifica posição do último espaço
                    If InStr(locString, Chr(32)) > 0 Then
                        ' Scans from the end and records each space, stopping at the first one
                        ' within pTamanho, so locPosEspaco ends as the last space that fits. If
                        ' every space lies beyond the width, the value stays too large and is
                        ' reset to 0, which forces a hard cut.
                        For iCnt = VB6Methods.Len6(locString) To 1 Step -1
                            If Mid(locString, iCnt, 1) = " " Then
                                locPosEspaco = iCnt
                                If iCnt <= pTamanho Then
                                    Exit For
                                End If
                            End If
                        Next iCnt
                        If locPosEspaco > pTamanho Then
                            locPosEspaco = 0
                        End If
                    End If
                    If locPosEspaco > 0 Then
                        ' The break falls after the space: "abc def ghi" at width 8 cuts "abc def
                        ' " and keeps "ghi"; the cut part then passes through
                        ' fugWordWrapCompletaBrancos with the width.
                        locStringCortado = Strings.Left(locString, locPosEspaco)
                        locString = Strings.Right(locString, VB6Methods.Len6(locString) - locPosEspaco)
                        locStringCortado = fugWordWrapCompletaBrancos(locStringCortado, pTamanho)
                    Else
                        ' With no usable space, the text is cut at exactly pTamanho: "abcdefghij"
                        ' at width 4 gives "abcd", then "efgh", then "ij".
                        locStringCortado = Strings.Left(locString, pTamanho)
                        locString = Strings.Right(locString, VB6Methods.Len6(locString) - pTamanho)
                    End If
                Else
                    locStringCortado = locString
                    locString = ""
                End If
                ''RTrim de ULTIMA linha ignorado para o ERRO de exibição de espaços se houver múltiplas linhas
                locString = RTrim(locString)
                If parDeveImprimir Then
                    supImprimeLinha(VB6Methods.String6(parMargemEsquerda, " ") & locStringCortado, "")
                End If
                locQuantImpressa = locQuantImpressa + 1
                ' The page-break flag is checked after every line, whether or not the line was
                ' printed.
                If glbSaltouPagina Then
                    funImprimeCabecalho()
                End If
            Loop
        Loop
        funWordWrapString = locQuantImpressa
    End Function
End Class
