' Prints a listing of the registry table chosen in cboTabelas, reading rows from snpRelatorio and
' sending them to the report through supMontaLinha and supImprimeLinha. ImprimeTabela first picks
' a title from glbPortaria42 and loccdRelatorio and starts the report with supInicializaRelatorio,
' passing a tagged header string. It then dispatches on the combo entry's ItemData to one branch
' per table. Most branches fill a 132-column blank buffer for each row, place fields at fixed
' columns, print the buffer and advance the recordset until EOF or until glbRelatorioCancelado is
' set; several codes hand the whole job to other printing methods. Globals such as
' glbSaltouPagina, glbDtMovimento and glbUFPrefeitura drive page-break headers and the state- and
' year-specific layouts. The shared tail prints the closing comment and footer and finalizes the
' report, and any path that reaches the Saida label restores the mouse pointer.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dominio.ToleranciaContas
Imports VBLibrary.VB6Methods

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Expects snpRelatorio to be open on the rows of the selected table and loccdRelatorio to hold
    ''' the report number, because neither is set here. Each row loop in this method reads the
    ''' current record and calls MoveNext itself, so the recordset ends at EOF, or where
    ''' cancellation stopped it, when the loop finishes.
    ''' </summary>
    Private Sub ImprimeTabela()
        'Objetivo: Imprimir os dados da tabela selecionada

        Dim lococIdentificador As Short
        Dim locdsItemRelato As String
        Dim locnmRelatorio As String
        Dim loccdOrgao, loccdUnidade As Short
        Dim lococIdentificador1 As String
        Dim loccdOrgaoAntigo, loccdOrgaopart As Short
        Dim loccdUnidadeAntigo, loccdUnidadepart As Short
        Dim locAtuacao As String
        Dim loccdCodigoFontePadrao As Integer
        Dim locdsCodigoFontePadrao As String
        ' Starts empty because the campo gerador branch uses it as the last section caption and
        ' can reprint it at a page break before any section has been seen. The table 33 and table
        ' 36 branches reuse it as scratch text.
        Dim locTemp As String = ""

        ' Only the year of glbDtMovimento goes into this caption, not glbExercicio, so the header
        ' follows the movement date.
        locnmRelatorio = "Exercício de " & Year(glbDtMovimento)

        ' The busy cursor stays on for the whole print and is reset only at the Saida label.
        Screen6.MousePointer = vbHourglass

        '-- seleciona o título a imprimir - Portaria 42
        If glbPortaria42 = 1 Then
            If loccdRelatorio = 4 Then
                lococIdentificador1 = "Relação de Programas"
            End If
            If loccdRelatorio = 5 Then
                lococIdentificador1 = "Relação de Subprogramas"
            End If
        ElseIf glbPortaria42 = 2 Then
            If loccdRelatorio = 4 Then
                lococIdentificador1 = "Relação de Subfunções"
            End If
            If loccdRelatorio = 5 Then
                lococIdentificador1 = "Relação de Programas"
            End If
        End If


        '-- inicializa relatorio
        If loccdRelatorio = 4 Or loccdRelatorio = 5 Then
            If supInicializaRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@>" & "<@ " & lococIdentificador1 & "@>" & "<@ " & locnmRelatorio & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" & "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & "<1/6>" & IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""), Nothing) = False Then GoTo Saida

        ElseIf loccdRelatorio = 311 Or loccdRelatorio = 313 Then
            If supInicializaRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@>" & "<@ " & glbDtMovimento & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" & "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & "<1/6>" & IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""), Nothing) = False Then GoTo Saida

        ElseIf loccdRelatorio < 13 Or loccdRelatorio = 18 Or loccdRelatorio = 394 Or loccdRelatorio = 395 Then
            If supInicializaRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@>" & "<@ " & locnmRelatorio & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" & "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & "<1/6>" & IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""), Nothing) = False Then GoTo Saida

        ElseIf loccdRelatorio = 296 Then
            If supInicializaRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@>" & "<@ " & locdsTitulo1 & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" & "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & "<1/6>" & IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""), Nothing) = False Then GoTo Saida
        Else
            ' For report 24 with a movement year at or after the threshold, the empty Then branch
            ' starts no header here. Every other remaining report gets a header with only the
            ' state and prefecture lines.
            If (Year(glbDtMovimento) >= 2006) And loccdRelatorio = 24 Then
            Else
                If Not supInicializaRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" & "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & "<1/6>" & IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""), Nothing) Then
                    GoTo Saida
                End If
            End If
        End If


        ' For RJ the destination-source service is loaded once, before any row is read, because
        ' the fonte de recurso branch looks up each row's label through it. Day and month are both
        ' 01, so the built date string means the same date under day-first and month-first
        ' cultures.
        If glbUFPrefeitura = "RJ" Then
            glfFonteDestinacaoServico.Inicializar(CDate("01/01/" & (CStr(glbExercicio))), enuOrigemFonteDestinacao.MUNICIPIO)
        End If

        '-- imprime a tabela
        If cboTabelas.ItemData(cboTabelas.ListIndex) = 1 Then
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                ' Each row starts from 132 spaces, and the supMontaLinha calls place fields into
                ' this buffer at fixed columns. Resetting it per row keeps text from the previous
                ' row from showing through in columns that this row leaves empty.
                locLinha = String6(132, " ")

                Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 10)
                Call supMontaLinha(locLinha, snpRelatorio("dsOrgaoUnidade").Value, 50, "E", 15)

                ' The TCE entity code column is filled only when glbUsaAudesp is set; otherwise
                ' that part of the line stays blank.
                If glbUsaAudesp Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdTCE").Value, "###0", 0, 0), 4, "D", 75)
                End If

                Call supImprimeLinha(locLinha, "")
                snpRelatorio.MoveNext()
            Loop
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 2 Then
            '-- orgao
            loccdOrgaoAntigo = snpRelatorio("cdOrgao").Value
            loccdUnidadeAntigo = snpRelatorio("cdUnidade").Value

            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                '- imprime cabeçalho
                If glbSaltouPagina Then
                    If glbUsaAudesp Then
                        supImprimeLinha("    Órgão                                                                             Código da Entidade TCE", "<N>")
                    Else
                        supImprimeLinha("    Órgão", "<N>")
                    End If
                    supImprimeLinha("          Unidade Orçamentária", "<N>")

                    ' The department caption starts at the same base column the department rows
                    ' use, 17 for two-digit unit masks and 18 otherwise, so it lines up with the
                    ' department codes.
                    If glbUsaDepartamento Then
                        locLinha = String6(132, " ")
                        Call supMontaLinha(locLinha, locdsDepartamento, 30, "E", IIf(glbTamMascaraUnidade = 2, 17, 18))
                        supImprimeLinha(locLinha, "<N>")
                    End If
                    supImprimeLinha(locLinha, "")

                    locLinha = String6(132, " ")
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 8)
                    ' The orgão name comes from funBuscaOrgaoUnidade, not from the row's own
                    ' description, because the row may describe a unit or department under that
                    ' orgão.
                    Call supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpRelatorio("cdOrgao").Value, 0, 9999, False), 40, "E", 11)
                    If glbUsaAudesp Then
                        Call supMontaLinha(locLinha, funBuscaEntidadeExecutoraTCE(snpRelatorio("cdOrgao").Value, 0, 0, 0, True, -1), 4, "D", 105)
                    End If
                    supImprimeLinha(locLinha, "")
                    locLinha = String6(132, " ")
                End If
                ' The buffer is cleared again because the page header block can leave text in it.
                locLinha = String6(132, " ")

                ' This is the control break on orgão. A blank separator is printed first only when
                ' the previous code is nonzero, because that numeric value is tested as a Boolean.
                ' Going from orgão 1 to 2 prints a gap; going from 0 to 1 does not.
                If snpRelatorio("cdOrgao").Value <> loccdOrgaoAntigo Then
                    If loccdOrgaoAntigo Then
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                    End If

                    ' The break value is updated before the orgão line is built, so later rows of
                    ' the same orgão fall through to the unit and department layout.
                    loccdOrgaoAntigo = snpRelatorio("cdOrgao").Value

                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 8)
                    Call supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpRelatorio("cdOrgao").Value, 0, 9999, False), 40, "E", 11)
                    If glbUsaAudesp Then
                        Call supMontaLinha(locLinha, funBuscaEntidadeExecutoraTCE(snpRelatorio("cdOrgao").Value, 0, 0, 0, True, -1), 4, "D", 105)
                    End If
                    supImprimeLinha(locLinha, "")

                    locLinha = String6(132, " ")
                End If

                ' Department rows lay out orgão, dot, unit, dot, department and description one
                ' after another from a base column. With glbTamMascaraUnidade 2 and
                ' glbTamMascaraDepartamento 3, the base is 17: orgão at 17, dot at 19, unit at 20,
                ' dot at 22, department at 23 and description at 17+5+2+3 = 27. With a three-digit
                ' unit mask, everything shifts right from base 18.
                If glbUsaDepartamento And snpRelatorio("cdDepartamento").Value > 0 Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", IIf(glbTamMascaraUnidade = 2, 17, 18))
                    Call supMontaLinha(locLinha, ".", 1, "D", (IIf(glbTamMascaraUnidade = 2, 17, 18) + 2))
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidade").Value, IIf(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", (IIf(glbTamMascaraUnidade = 2, 17, 18) + 3))
                    Call supMontaLinha(locLinha, ".", 1, "D", (IIf(glbTamMascaraUnidade = 2, 17, 18) + 3 + glbTamMascaraUnidade))
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdDepartamento").Value, IIf(glbTamMascaraDepartamento = 2, "00", IIf(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "D", (IIf(glbTamMascaraUnidade = 2, 17, 18) + 4 + glbTamMascaraUnidade))
                    Call supMontaLinha(locLinha, snpRelatorio("dsOrgaoUnidade").Value, 50, "E", (IIf(glbTamMascaraUnidade = 2, 17, 18) + 5 + glbTamMascaraUnidade + glbTamMascaraDepartamento))

                Else
                    '-- imprime unidade
                    If snpRelatorio("cdUnidade").Value > 0 Then
                        Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 11)
                        Call supMontaLinha(locLinha, ".", 1, "D", 13)
                        Call supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidade").Value, IIf(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 14)
                        Call supMontaLinha(locLinha, snpRelatorio("dsOrgaoUnidade").Value, 50, "E", IIf(glbTamMascaraUnidade = 2, 17, 18))
                    End If
                End If

                ' The TCE code goes at column 105, the same column the page header and orgão lines
                ' use for it.
                If glbUsaAudesp Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdTCE").Value, "###0", 0, 0), 4, "D", 105)
                End If

                supImprimeLinha(locLinha, "")

                snpRelatorio.MoveNext()
            Loop

        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 3 Or cboTabelas.ItemData(cboTabelas.ListIndex) = 4 Then
            '-- funcao
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' Code 3 lists functions. Code 4 lists programs, and the program code width
                ' follows glbPortaria42: two digits from column 10 in scheme 1, three digits from
                ' column 9 in scheme 2, so both end at column 11. With any other glbPortaria42
                ' value a code-4 row is printed blank.
                If cboTabelas.ItemData(cboTabelas.ListIndex) = 3 Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdFuncao").Value, "00", 0, 0), 2, "D", 10)
                    Call supMontaLinha(locLinha, snpRelatorio("dsFuncao").Value, 50, "E", 15)
                ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 4 And glbPortaria42 = 1 Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdPrograma").Value, "00", 0, 0), 2, "D", 10)
                    Call supMontaLinha(locLinha, snpRelatorio("dsPrograma").Value, 50, "E", 15)
                ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 4 And glbPortaria42 = 2 Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdPrograma").Value, "000", 0, 0), 3, "D", 9)
                    Call supMontaLinha(locLinha, snpRelatorio("dsPrograma").Value, 50, "E", 15)
                End If
                supImprimeLinha(locLinha, "")

                snpRelatorio.MoveNext()
            Loop

        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 5 Then
            '-- subfuncao
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' The subprogram code is three digits from column 9 in scheme 1 and four digits
                ' from column 8 in scheme 2, so it ends at column 11 either way. Only scheme 2
                ' prints the objective under each entry. With any other scheme value the row is
                ' skipped but the recordset still advances.
                If glbPortaria42 = 1 Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdSubprograma").Value, "000", 0, 0), 3, "D", 9)
                    Call supMontaLinha(locLinha, snpRelatorio("dsSubprograma").Value, 50, "E", 15)
                    supImprimeLinha(locLinha, "")
                ElseIf glbPortaria42 = 2 Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdSubprograma").Value, "0000", 0, 0), 4, "D", 8)
                    Call supMontaLinha(locLinha, snpRelatorio("dsSubprograma").Value, 50, "E", 15)
                    supImprimeLinha(locLinha, "")

                    ' Objectives under 120 characters are placed on one line at column 10. Longer
                    ' non-blank ones go to funWordWrapString with width 120 from position 9, and a
                    ' positive return is followed by one more print of the buffer.
                    If Len6(snpRelatorio("dsObjetivo").Value) < 120 Then
                        Call supMontaLinha(locLinha, snpRelatorio("dsObjetivo").Value, 120, "E", 10)
                        supImprimeLinha(locLinha, "")
                    Else
                        If Not IsNull(snpRelatorio("dsObjetivo").Value) And Len6(Trim(snpRelatorio("dsObjetivo").Value)) > 0 Then
                            If funWordWrapString(snpRelatorio("dsObjetivo").Value, 120, 9, -1) > 0 Then
                                supImprimeLinha(locLinha, "")
                            End If
                        End If
                    End If
                End If

                snpRelatorio.MoveNext()
            Loop

        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 12 Or cboTabelas.ItemData(cboTabelas.ListIndex) = 34 Or cboTabelas.ItemData(cboTabelas.ListIndex) = 35 Then
            '-- fonte de recurso
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' On a new page this branch delegates its column captions to ImprimeCabecalho
                ' instead of printing them inline.
                If glbSaltouPagina Then ImprimeCabecalho()

                ' The code is formatted with the configurable glbMascaraFonteRecurso and placed in
                ' a 5-wide field at column 6.
                Call supMontaLinha(locLinha, Format6(snpRelatorio("cdFonteRecurso").Value, glbMascaraFonteRecurso, 0, 0), 5, "D", 6)

                ' A description of up to 40 trimmed characters goes inline at column 13. A longer
                ' one is left out here and wrapped after the row is printed, in the wrap step
                ' further down.
                If Not IsNull(snpRelatorio("dsFonteRecurso").Value) Then
                    If Len6(Trim(snpRelatorio("dsFonteRecurso").Value)) <= 40 Then
                        Call supMontaLinha(locLinha, Mid(snpRelatorio("dsFonteRecurso").Value, 1, 40), 40, "E", 13)
                    End If
                End If
                ' The newer link wording is used for PR from the earlier threshold year and for
                ' every state from the later one. idTipoVinculo 0 and 1 both print Próprio, while
                ' 2 and 3 split into federal and state links. The convenio code is added at column
                ' 88 only for SP and PR within their year ranges.
                If (glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2008) Or Year(glbDtMovimento) >= 2009 Then
                    If snpRelatorio("idTipoVinculo").Value = 1 Or snpRelatorio("idTipoVinculo").Value = 0 Then
                        Call supMontaLinha(locLinha, "Próprio", 19, "E", 66)
                    ElseIf snpRelatorio("idTipoVinculo").Value = 2 Or snpRelatorio("idTipoVinculo").Value = 3 Then
                        If snpRelatorio("idTipoVinculo").Value = 2 Then
                            Call supMontaLinha(locLinha, "Vinculado Federal", 19, "E", 66)
                        Else
                            Call supMontaLinha(locLinha, "Vinculado Estadual", 19, "E", 66)
                        End If
                        If (glbUFPrefeitura = "SP" And Year(glbDtMovimento) >= 2003) Or (glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2007) Then
                            Call supMontaLinha(locLinha, Trim(snpRelatorio("cdConvenio").Value), 30, "E", 88)
                        End If
                    ElseIf snpRelatorio("idTipoVinculo").Value = 3 Then
                        Call supMontaLinha(locLinha, "Outros", 19, "E", 66)
                        If (glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2007) Then
                            Call supMontaLinha(locLinha, Trim(snpRelatorio("cdConvenio").Value), 9, "E", 88)
                        End If
                    End If
                Else
                    ' The older wording uses a 15-wide label. Here only type 2 can carry the
                    ' 30-wide convenio code for SP or PR, and type 3 gets a 9-wide convenio field,
                    ' for PR only.
                    If snpRelatorio("idTipoVinculo").Value = 1 Or snpRelatorio("idTipoVinculo").Value = 0 Then
                        Call supMontaLinha(locLinha, "Recurso Próprio", 15, "E", 66)
                    ElseIf snpRelatorio("idTipoVinculo").Value = 2 Then
                        Call supMontaLinha(locLinha, "Vinculado", 15, "E", 66)
                        If (glbUFPrefeitura = "SP" And Year(glbDtMovimento) >= 2003) Or (glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2007) Then
                            Call supMontaLinha(locLinha, Trim(snpRelatorio("cdConvenio").Value), 30, "E", 88)
                        End If
                    ElseIf snpRelatorio("idTipoVinculo").Value = 3 Then
                        Call supMontaLinha(locLinha, "Outros", 15, "E", 66)
                        If (glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2007) Then
                            Call supMontaLinha(locLinha, Trim(snpRelatorio("cdConvenio").Value), 9, "E", 88)
                        End If
                    End If
                End If


                ' For SC the court source label comes from a fixed list. A null cdFonteRecursoTC
                ' becomes 999, which matches no case, and because the "00" mask does not cut
                ' digits the column reads "999 - Não Cadastrado".
                If glbUFPrefeitura = "SC" And (Year(glbDtMovimento) >= 2003 And Year(glbDtMovimento) < 2005) Then
                    Dim loccdFonteRecursoTC As Integer
                    loccdFonteRecursoTC = IIf(IsNull(snpRelatorio("cdFonteRecursoTC").Value), 999, snpRelatorio("cdFonteRecursoTC").Value)
                    Select Case loccdFonteRecursoTC
                        Case 80
                            Call supMontaLinha(locLinha, "80 - Recursos Ordinários - Orçam. Municipais", 49, "E", 83)
                        Case 91
                            Call supMontaLinha(locLinha, "91 - Alienação de Bens", 49, "E", 83)
                        Case 92
                            Call supMontaLinha(locLinha, "92 - Recursos do FUNDEF", 49, "E", 83)
                        Case 93
                            Call supMontaLinha(locLinha, "93 - Operações de Crédito", 49, "E", 83)
                        Case 94
                            Call supMontaLinha(locLinha, "94 - Recursos Vinculados Federais", 49, "E", 83)
                        Case 95
                            Call supMontaLinha(locLinha, "95 - Recursos Vinculados Estaduais", 49, "E", 83)
                        Case 99
                            Call supMontaLinha(locLinha, "99 - Outros", 49, "E", 83)
                        Case Else
                            Call supMontaLinha(locLinha, Format6(loccdFonteRecursoTC, "00", 0, 0) & " - Não Cadastrado", 49, "E", 83)
                    End Select

                End If
                If glbUFPrefeitura = "RJ" Then
                    Dim locCodigo As Integer
                    ' Each of the SC, RJ and RO blocks declares its own loccdFonteRecursoTC, and
                    ' block scope keeps these declarations separate.
                    Dim loccdFonteRecursoTC As Integer
                    Dim locDescricao As String
                    Dim locCodigoTribunal As String
                    loccdFonteRecursoTC = IIf(IsNull(snpRelatorio("cdFonteRecursoTC").Value), 999, snpRelatorio("cdFonteRecursoTC").Value)
                    ' portaria nova do RJ, vale a partir de 2016. valida com o ano de 2017 somente do relatório.
                    glfFonteDestinacaoServico.ObterFonteDestinacaoPorID(loccdFonteRecursoTC, locCodigoTribunal, locDescricao)
                    If locDescricao <> "" Then
                        Call supMontaLinha(locLinha, locCodigoTribunal & " - " & locDescricao, 49, "E", 84)
                    Else
                        Call supMontaLinha(locLinha, locCodigoTribunal & " - Não Cadastrado", 49, "E", 84)
                    End If

                End If

                ' RO uses a fixed list of codes 1 to 9 and 99. Unlike SC, any other code,
                ' including the 999 used for null, leaves the column empty.
                If glbUFPrefeitura = "RO" And Year(glbDtMovimento) >= 2006 Then
                    Dim loccdFonteRecursoTC As Integer
                    loccdFonteRecursoTC = IIf(IsNull(snpRelatorio("cdFonteRecursoTC").Value), 999, snpRelatorio("cdFonteRecursoTC").Value)
                    Select Case loccdFonteRecursoTC
                        Case 1
                            Call supMontaLinha(locLinha, "01-Educação Recursos Fundef 40%", 49, "E", 83)
                        Case 2
                            Call supMontaLinha(locLinha, "02-Educação Recursos Fundef 60%", 49, "E", 83)
                        Case 3
                            Call supMontaLinha(locLinha, "03-Educ.Rec.Fundef 40%-Rec.Arrec.Exerc.Subseq.", 49, "E", 83)
                        Case 4
                            Call supMontaLinha(locLinha, "04-Educ.Rec.Fundef 60%-Rec.Arrec.Exerc.Subseq.", 49, "E", 83)
                        Case 5
                            Call supMontaLinha(locLinha, "05-Educação - Excluído Fundef", 49, "E", 83)
                        Case 6
                            Call supMontaLinha(locLinha, "06-Educ.-Excluído Fundef-Rec.Arrec.Exerc.Subseq.", 49, "E", 83)
                        Case 7
                            Call supMontaLinha(locLinha, "07-Saúde Recursos Próprios", 49, "E", 83)
                        Case 8
                            Call supMontaLinha(locLinha, "08-Saúde Rec.Próprios-Rec.Arrec.Exerc.Subseq.", 49, "E", 83)
                        Case 9
                            Call supMontaLinha(locLinha, "09-Saúde Recursos Vinculados", 49, "E", 83)
                        Case 99
                            Call supMontaLinha(locLinha, "99-Não se Aplica", 49, "E", 83)
                        Case Else
                    End Select
                End If

                ' A long description is printed with the "<CR>" option and then wrapped at width
                ' 40 from position 12, so its lines follow the code and link columns. Short or
                ' null descriptions just print the row as built.
                If Not IsNull(snpRelatorio("dsFonteRecurso").Value) Then
                    If Len6(Trim(snpRelatorio("dsFonteRecurso").Value)) > 40 Then
                        supImprimeLinha(locLinha, "<CR>")
                        If funWordWrapString(snpRelatorio("dsFonteRecurso").Value, 40, 12, -1) > 0 Then
                        End If
                    Else
                        supImprimeLinha(locLinha, "")
                    End If
                Else
                    supImprimeLinha(locLinha, "")
                End If

                ' A non-blank finalidade is wrapped at width 80 from position 20, and a blank line
                ' follows when the wrap reports output.
                If Not IsNull(snpRelatorio("dsFinalidade").Value) And Len6(Trim(snpRelatorio("dsFinalidade").Value)) > 0 Then
                    If funWordWrapString(snpRelatorio("dsFinalidade").Value, 80, 20, -1) > 0 Then
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                    End If
                End If
                snpRelatorio.MoveNext()
            Loop

        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 13 Or cboTabelas.ItemData(cboTabelas.ListIndex) = 16 Then
            '-- orgao gestor
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                If cboTabelas.ItemData(cboTabelas.ListIndex) = 5 And glbPortaria42 = 2 Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio(0).Value, "0000", 0, 0), 4, "D", 8)
                Else
                    ' In this branch the code comes out as six digits from column 6, ending at
                    ' column 11 like the other code lists.
                    Call supMontaLinha(locLinha, Format6(snpRelatorio(0).Value, "000000", 0, 0), 6, "D", 6)
                End If
                ' Tables 13 and 16 are read by column position, so the query behind snpRelatorio
                ' must return the code first and the description second.
                Call supMontaLinha(locLinha, snpRelatorio(1).Value, 50, "E", 15)

                supImprimeLinha(locLinha, "")

                snpRelatorio.MoveNext()
            Loop


        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 6 Or cboTabelas.ItemData(cboTabelas.ListIndex) = 7 Or cboTabelas.ItemData(cboTabelas.ListIndex) = 29 Then
            '-- projeto atividade
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' PR rows from the threshold year on add a link label at column 20. The year bands
                ' are checked newest first: in the newest band, codes 2 to 4 are labelled and code
                ' 1 is not; in the middle band, codes 1 and 2 are labelled. Before that, only
                ' value 1 is marked, as SIM.
                If (glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2004) Then
                    ' The destination character goes at column 7 and the three-digit project code
                    ' at 12. A dot and the three-digit sub-code are added only when the sub-code
                    ' is nonzero, so project 12 with sub-code 3 prints as 012.003 and sub-code 0
                    ' prints just 012.
                    Call supMontaLinha(locLinha, snpRelatorio("cdDestino").Value, 1, "E", 7)
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdProjetoAtividade").Value, "000", 0, 0), 3, "D", 12)
                    If snpRelatorio("cdSubprojetoSubatividade").Value <> 0 Then
                        Call supMontaLinha(locLinha, ".", 1, "E", 15)
                        Call supMontaLinha(locLinha, Format6(snpRelatorio("cdSubprojetoSubatividade").Value, "000", 0, 0), 3, "D", 16)
                    End If
                    If Year(glbDtMovimento) >= 2010 Then
                        Select Case snpRelatorio("cdvinculacao").Value
                            Case 2
                                Call supMontaLinha(locLinha, "FUNDEB", 6, "E", 20)
                            Case 3
                                Call supMontaLinha(locLinha, "FMS", 3, "E", 20)
                            Case 4
                                Call supMontaLinha(locLinha, "FMDCA", 5, "E", 20)
                        End Select
                    ElseIf Year(glbDtMovimento) >= 2007 Then
                        Select Case snpRelatorio("cdvinculacao").Value
                            Case 1
                                Call supMontaLinha(locLinha, "FUNDEF", 6, "E", 20)
                            Case 2
                                Call supMontaLinha(locLinha, "FUNDEB", 6, "E", 20)
                        End Select
                    ElseIf snpRelatorio("cdvinculacao").Value = 1 Then
                        Call supMontaLinha(locLinha, "SIM", 3, "E", 20)
                    End If

                    supImprimeLinha(locLinha, "<CR>")

                    ' The description is wrapped at width 98 from position 26 after the code line
                    ' is printed. The buffer is reset only when the wrap reports output.
                    If funWordWrapString(snpRelatorio("dsProjetoAtividade").Value, 98, 26, -1) > 0 Then
                        locLinha = String6(132, " ")
                    End If

                Else
                    ' Other states use the same code layout without the link column and wrap the
                    ' description at width 100 from position 21.
                    Call supMontaLinha(locLinha, snpRelatorio("cdDestino").Value, 1, "E", 7)
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdProjetoAtividade").Value, "000", 0, 0), 3, "D", 12)
                    If snpRelatorio("cdSubprojetoSubatividade").Value <> 0 Then
                        Call supMontaLinha(locLinha, ".", 1, "E", 15)
                        Call supMontaLinha(locLinha, Format6(snpRelatorio("cdSubprojetoSubatividade").Value, "000", 0, 0), 3, "D", 16)
                    End If

                    supImprimeLinha(locLinha, "<CR>")

                    If funWordWrapString(snpRelatorio("dsProjetoAtividade").Value, 100, 21, -1) > 0 Then
                        locLinha = String6(132, " ")
                    End If
                End If

                snpRelatorio.MoveNext()
            Loop

        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 8 Or cboTabelas.ItemData(cboTabelas.ListIndex) = 9 Or cboTabelas.ItemData(cboTabelas.ListIndex) = 30 Then
            '-- acao prioritaria
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' This uses the same code layout as projeto atividade. The description always
                ' wraps at width 110 from position 20, and its return value is not used. A
                ' non-blank objective wraps at 108 from 22 and is followed by a blank line.
                Call supMontaLinha(locLinha, snpRelatorio("cdDestino").Value, 1, "E", 7)
                Call supMontaLinha(locLinha, Format6(snpRelatorio("cdProjetoAtividade").Value, "000", 0, 0), 3, "D", 12)
                If snpRelatorio("cdSubprojetoSubatividade").Value <> 0 Then
                    Call supMontaLinha(locLinha, ".", 1, "E", 15)
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdSubprojetoSubatividade").Value, "000", 0, 0), 3, "D", 16)
                End If
                supImprimeLinha(locLinha, "<CR>")

                funWordWrapString(snpRelatorio("dsProjetoAtividade").Value, 110, 20, -1)

                If Not IsNull(snpRelatorio("dsObjetivo").Value) And Len6(Trim(snpRelatorio("dsObjetivo").Value)) > 0 Then
                    If funWordWrapString(snpRelatorio("dsObjetivo").Value, 108, 22, -1) > 0 Then
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                    End If
                End If

                snpRelatorio.MoveNext()
            Loop

        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 14 Then
            '-- grupo contabil
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' Group codes are placed right-aligned in a 10-wide field at column 5, with the
                ' description from column 20.
                Call supMontaLinha(locLinha, snpRelatorio("cdGrupoContabil").Value, 10, "D", 5)
                Call supMontaLinha(locLinha, snpRelatorio("DsGrupoContabil").Value, 40, "E", 20)
                supImprimeLinha(locLinha, "")

                snpRelatorio.MoveNext()
            Loop

        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 15 Then
            '-- banco/agencia
            Dim loccdbanco As Short
            ' The bank break starts at 0, so the first row prints its bank header unless its
            ' cdBanco is itself 0.
            loccdbanco = 0
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' When the bank changes, a blank line and the bank caption with code and name are
                ' printed before the agency rows. The new cdBanco is then stored, so the following
                ' agencies of the same bank print without a header.
                If loccdbanco <> snpRelatorio("cdBanco").Value Then
                    locLinha = String6(132, " ")
                    supImprimeLinha(locLinha, "")
                    Call supMontaLinha(locLinha, "Banco : ", 8, "E", 5)
                    Call supMontaLinha(locLinha, snpRelatorio("cdBanco").Value, 5, "D", 13)
                    Call supMontaLinha(locLinha, snpRelatorio("nmBanco").Value, 100, "E", 20)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    loccdbanco = snpRelatorio("cdBanco").Value
                End If
                Call supMontaLinha(locLinha, "Ag. : ", 6, "E", 14)
                Call supMontaLinha(locLinha, snpRelatorio("cdAgencia").Value, 5, "D", 20)
                Call supMontaLinha(locLinha, snpRelatorio("dgAgencia").Value, 2, "E", 29)
                Call supMontaLinha(locLinha, snpRelatorio("nmAgencia").Value, 40, "E", 33)

                ' PR adds municipality, state and the court agency code at columns 80, 122 and
                ' 126; the last 7-wide field runs to column 132, the end of the buffer.
                If glbUFPrefeitura = "PR" Then
                    Call supMontaLinha(locLinha, snpRelatorio("nmMunicipio").Value, 40, "E", 80)
                    Call supMontaLinha(locLinha, snpRelatorio("nmUF").Value, 2, "E", 122)
                    Call supMontaLinha(locLinha, snpRelatorio("cdAgenciaTC").Value, 7, "E", 126)
                End If

                supImprimeLinha(locLinha, "")

                snpRelatorio.MoveNext()
            Loop
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 17 Then
            '-- fonte popular
            Dim locTexto As String
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' The fonte popular columns are read by position: column 0 is the code at 2,
                ' column 1 is the amount with a thousands mask and two decimals at 8, and column 2
                ' is a 3-wide field at 20. Columns 3 and 4 are joined and wrapped at width 35 from
                ' 24.
                Call supMontaLinha(locLinha, snpRelatorio(0).Value, 4, "D", 2)
                Call supMontaLinha(locLinha, Format6(snpRelatorio(1).Value, "###,##0.00", 0, 0), 10, "D", 8)
                Call supMontaLinha(locLinha, snpRelatorio(2).Value, 3, "E", 20)
                locTexto = snpRelatorio(3).Value & snpRelatorio(4).Value

                supImprimeLinha(locLinha, "<CR>")

                funWordWrapString(locTexto, 35, 24, -1)
                ' A single-space line separates one entry from the next.
                locLinha = " "
                supImprimeLinha(locLinha, "")

                snpRelatorio.MoveNext()
            Loop


        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 18 Then
            '-- historicos
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                Call supMontaLinha(locLinha, snpRelatorio("cdHistoricoPadrao").Value, 3, "D", 5)
                Call supMontaLinha(locLinha, snpRelatorio("dsHistoricoRelato").Value, 25, "E", 12)
                Call supMontaLinha(locLinha, snpRelatorio("dsHistoricoTela").Value, 12, "E", 42)
                supImprimeLinha(locLinha, "")

                snpRelatorio.MoveNext()
            Loop

        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 19 Or cboTabelas.ItemData(cboTabelas.ListIndex) = 20 Then
            '-- funcao programatica
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' Tables 19 and 20 are read by position: column 0 is the code in a 5-wide field at
                ' 10, and column 1 is the description from 17.
                Call supMontaLinha(locLinha, snpRelatorio(0).Value, 5, "D", 10)
                Call supMontaLinha(locLinha, snpRelatorio(1).Value, 40, "E", 17)
                supImprimeLinha(locLinha, "")

                snpRelatorio.MoveNext()
            Loop

        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 21 Then
            '-- evento
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' The event code is built as two-digit group, class and three-digit event, then
                ' masked. Group 5, class 1 and event 23 give 051023, which prints as 05.1.023 and
                ' fills the 8-wide field.
                Call supMontaLinha(locLinha, Format6(Format6(snpRelatorio("cdGrupoEvento").Value, "00", 0, 0) & snpRelatorio("idClasseEvento").Value & Format6(snpRelatorio("cdEvento").Value, "000", 0, 0), "&&.&.&&&", 0, 0), 8, "E", 10)
                ' The row is printed only when its description is non-blank, so events without a
                ' description produce no output.
                If Not IsNull(snpRelatorio("dsEvento").Value) And Len6(Trim(snpRelatorio("dsEvento").Value)) > 0 Then
                    supImprimeLinha(locLinha, "<CR>")
                    funWordWrapString(snpRelatorio("dsEvento").Value, 60, 19, -1)
                End If

                snpRelatorio.MoveNext()
            Loop
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 22 Then

            ' At or after the threshold year the event listing is delegated by glbUsaAudesp and
            ' year, and then the code jumps to Saida, which skips the closing comment, footer and
            ' supFinalizaRelatorio here. The older ImprimeEventoLancto path falls through to those
            ' closing steps.
            If Year(glbDtMovimento) >= 2006 Then
                If glbUsaAudesp Then
                    If Year(glbDtMovimento) >= 2009 Then
                        ImprimeEventoXLSAudesp()
                    Else
                        ImprimeEventoXLSAudespAnterior()
                    End If
                Else
                    ImprimeEventoLanctoGrafico()
                End If
                GoTo Saida
            Else
                ImprimeEventoLancto()
            End If



        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 23 Then
            '-- campo
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' Field codes go right-aligned in 5 columns at 5, and names in 30 columns from 12.
                Call supMontaLinha(locLinha, snpRelatorio("cdCampo").Value, 5, "D", 5)
                Call supMontaLinha(locLinha, snpRelatorio("dsCampo").Value, 30, "E", 12)
                supImprimeLinha(locLinha, "")

                snpRelatorio.MoveNext()
            Loop

        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 24 Then
            '-- campo gerador
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                ' Codes 432 to 436 and 600 to 649 are left out of the main walk. They appear only
                ' as detail rows, fetched when the walk reaches code 32 (432 to 434) or code 50
                ' (600 to 650, plus 435 and 436 for PR).
                If snpRelatorio("cdCampoGerador").Value <> 432 And snpRelatorio("cdCampoGerador").Value <> 433 And snpRelatorio("cdCampoGerador").Value <> 434 And snpRelatorio("cdCampoGerador").Value <> 435 And snpRelatorio("cdCampoGerador").Value <> 436 And Not (snpRelatorio("cdCampoGerador").Value > 599 And snpRelatorio("cdCampoGerador").Value < 650) Then
                    locLinha = String6(132, " ")
                    '-- detalha campos
                    If snpRelatorio("cdCampoGerador").Value = 32 Or snpRelatorio("cdCampoGerador").Value = 50 Then
                        If snpRelatorio("cdCampoGerador").Value = 32 Then
                            glbSQL = "SELECT * FROM CampoGerador WHERE cdCampoGerador IN(432,433,434) Order By cdCampoGerador"
                        ElseIf glbUFPrefeitura = "PR" Then
                            glbSQL = "SELECT * FROM CampoGerador WHERE cdCampoGerador IN(435,436) OR cdCampoGerador BETWEEN 600 AND 650 Order By cdCampoGerador"
                        Else
                            glbSQL = "SELECT * FROM CampoGerador WHERE cdCampoGerador BETWEEN 600 AND 650 Order By cdCampoGerador"
                        End If
                        ' The detail rows are read into glbSnapShot through supCreateRecordset and
                        ' printed before the section caption and before the parent row itself. If
                        ' the query cannot be opened, the method returns at once.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, snpForwardOnly, glbPlataforma) Then
                            Exit Sub
                        End If

                        Do While Not glbSnapShot.EOF
                            ' Detail rows use the same columns as the main rows: number 9,
                            ' description 16, type 58, default size 76, mask 91, minimum 111,
                            ' maximum 124.
                            Call supMontaLinha(locLinha, glbSnapShot("cdCampoGerador").Value, 3, "D", 9)
                            Call supMontaLinha(locLinha, glbSnapShot("dsCampoGerador").Value, 40, "E", 16)
                            ' Type 1 prints Caracter, 2 prints Numérico, and any other value
                            ' prints Data.
                            If glbSnapShot("idCampoGerador").Value = 1 Then
                                Call supMontaLinha(locLinha, "Caracter", 8, "E", 58)
                            ElseIf glbSnapShot("idCampoGerador").Value = 2 Then
                                Call supMontaLinha(locLinha, "Numérico", 8, "E", 58)
                            Else
                                Call supMontaLinha(locLinha, "Data", 8, "E", 58)
                            End If
                            Call supMontaLinha(locLinha, glbSnapShot("nrTamanhoPadraoCampo").Value, 3, "D", 76)
                            ' Character fields leave the mask column blank. Numeric fields map
                            ' mask ids 1 to 6 and use a catch-all pattern for any other id; date
                            ' fields map ids 1 to 3 and use a four-digit-year pattern otherwise.
                            If glbSnapShot("idCampoGerador").Value <> 1 Then
                                If glbSnapShot("idCampoGerador").Value = 2 Then
                                    If glbSnapShot("idMascaraCampo").Value = 1 Then
                                        Call supMontaLinha(locLinha, "ZZZZZZZZZZZZZ", 13, "E", 91)
                                    ElseIf glbSnapShot("idMascaraCampo").Value = 2 Then
                                        Call supMontaLinha(locLinha, "ZZZZZZZZZZZZ9", 13, "E", 91)
                                    ElseIf glbSnapShot("idMascaraCampo").Value = 3 Then
                                        Call supMontaLinha(locLinha, "ZZ.ZZZ.ZZZ,ZZ", 13, "E", 91)
                                    ElseIf glbSnapShot("idMascaraCampo").Value = 4 Then
                                        Call supMontaLinha(locLinha, "ZZ.ZZZ.ZZZ,Z9", 13, "E", 91)
                                    ElseIf glbSnapShot("idMascaraCampo").Value = 5 Then
                                        Call supMontaLinha(locLinha, "9999999999999", 13, "E", 91)
                                    ElseIf glbSnapShot("idMascaraCampo").Value = 6 Then
                                        Call supMontaLinha(locLinha, "9999999999,99", 13, "E", 91)
                                    Else
                                        Call supMontaLinha(locLinha, "Z.ZZZ.ZZZ.ZZ9", 13, "E", 91)
                                    End If
                                Else
                                    If glbSnapShot("idMascaraCampo").Value = 1 Then
                                        Call supMontaLinha(locLinha, "99.99.99", 13, "E", 91)
                                    ElseIf glbSnapShot("idMascaraCampo").Value = 2 Then
                                        Call supMontaLinha(locLinha, "99.99.9999", 13, "E", 91)
                                    ElseIf glbSnapShot("idMascaraCampo").Value = 3 Then
                                        Call supMontaLinha(locLinha, "99/99/99", 13, "E", 91)
                                    Else
                                        Call supMontaLinha(locLinha, "99/99/9999", 13, "E", 91)
                                    End If

                                End If

                            End If
                            Call supMontaLinha(locLinha, glbSnapShot("nrTamanhoMinCampo").Value, 3, "D", 111)
                            Call supMontaLinha(locLinha, glbSnapShot("nrTamanhoMaxCampo").Value, 3, "D", 124)
                            supImprimeLinha(locLinha, "")
                            glbSnapShot.MoveNext()
                        Loop
                        ' glbSnapShot is a shared recordset, so it is closed as soon as the detail
                        ' rows are printed.
                        glbSnapShot.Close()

                    End If
                    ' Codes 1, 9, 50, 120, 150, 180, 276, 320, 350, 380, 500, 701, 801 and 901
                    ' open a section. The caption is printed and also kept in locTemp so that a
                    ' page break can repeat it. Most captions are preceded by a blank line, but
                    ' code 1 is not.
                    If snpRelatorio("cdCampoGerador").Value = 1 Then
                        ' Dados de Recursos Humanos
                        Call supMontaLinha(locLinha, "Dados do Usuário", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        locTemp = "Dados do Usuário"

                    ElseIf snpRelatorio("cdCampoGerador").Value = 9 Then
                        ' Dados de Empenho
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        Call supMontaLinha(locLinha, "Dados de Empenho", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        locTemp = "Dados de Empenho"

                    ElseIf snpRelatorio("cdCampoGerador").Value = 50 Then
                        ' Dados de Despesa
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Dados de Despesa", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        locTemp = "Dados de Despesa"
                    ElseIf snpRelatorio("cdCampoGerador").Value = 120 Then
                        ' Dados de Conta Contábil
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Dados de Conta Contábil", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        locTemp = "Dados de Conta Contábil"
                    ElseIf snpRelatorio("cdCampoGerador").Value = 150 Then
                        ' Dados de Credor
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Dados de Credor", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        locTemp = "Dados de Credor"
                    ElseIf snpRelatorio("cdCampoGerador").Value = 180 Then
                        ' Dados de Receita
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Dados de Receita", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        locTemp = "Dados de Receita"
                    ElseIf snpRelatorio("cdCampoGerador").Value = 276 Then
                        ' Dados de Valores
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Valores", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        locTemp = "Valores"
                    ElseIf snpRelatorio("cdCampoGerador").Value = 320 Then
                        ' Dados de Data
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Datas", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        locTemp = "Datas"
                    ElseIf snpRelatorio("cdCampoGerador").Value = 350 Then
                        ' Dados de Constantes
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Constantes", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        locTemp = "Constantes"
                    ElseIf snpRelatorio("cdCampoGerador").Value = 380 Then
                        ' Dados de Retenções
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Retenções", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                        locTemp = "Retenções"
                    ElseIf snpRelatorio("cdCampoGerador").Value = 500 Then
                        ' Dados de Lançamentos de Eventos
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Dados de Lanctos. Eventos", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locTemp = "Dados de Lanctos. Eventos"
                    ElseIf snpRelatorio("cdCampoGerador").Value = 701 Then
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Dados de Responsáveis", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locTemp = "Dados de Responsáveis"
                    ElseIf snpRelatorio("cdCampoGerador").Value = 801 Then
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Dados do Precatório", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locTemp = "Dados do Precatório"
                    ElseIf snpRelatorio("cdCampoGerador").Value = 901 Then
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Dados do Operador", 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locTemp = "Dados do Operador"
                    End If
                    ' After a page break the last section caption is repeated before the row, so a
                    ' section split across pages keeps its label on the new page.
                    If glbSaltouPagina Then
                        Call supMontaLinha(locLinha, locTemp, 25, "E", 7)
                        supImprimeLinha(locLinha, "")
                        locLinha = String6(132, " ")
                    End If
                    ' The main row uses the same columns and type and mask rules as the detail
                    ' rows above.
                    Call supMontaLinha(locLinha, snpRelatorio("cdCampoGerador").Value, 3, "D", 9)
                    Call supMontaLinha(locLinha, snpRelatorio("dsCampoGerador").Value, 40, "E", 16)
                    If snpRelatorio("idCampoGerador").Value = 1 Then
                        Call supMontaLinha(locLinha, "Caracter", 8, "E", 58)
                    ElseIf snpRelatorio("idCampoGerador").Value = 2 Then
                        Call supMontaLinha(locLinha, "Numérico", 8, "E", 58)
                    Else
                        Call supMontaLinha(locLinha, "Data", 8, "E", 58)
                    End If
                    Call supMontaLinha(locLinha, snpRelatorio("nrTamanhoPadraoCampo").Value, 3, "D", 76)
                    If snpRelatorio("idCampoGerador").Value <> 1 Then
                        If snpRelatorio("idCampoGerador").Value = 2 Then
                            If snpRelatorio("idMascaraCampo").Value = 1 Then
                                Call supMontaLinha(locLinha, "ZZZZZZZZZZZZZ", 13, "E", 91)
                            ElseIf snpRelatorio("idMascaraCampo").Value = 2 Then
                                Call supMontaLinha(locLinha, "ZZZZZZZZZZZZ9", 13, "E", 91)
                            ElseIf snpRelatorio("idMascaraCampo").Value = 3 Then
                                Call supMontaLinha(locLinha, "ZZ.ZZZ.ZZZ,ZZ", 13, "E", 91)
                            ElseIf snpRelatorio("idMascaraCampo").Value = 4 Then
                                Call supMontaLinha(locLinha, "ZZ.ZZZ.ZZZ,Z9", 13, "E", 91)
                            ElseIf snpRelatorio("idMascaraCampo").Value = 5 Then
                                Call supMontaLinha(locLinha, "9999999999999", 13, "E", 91)
                            ElseIf snpRelatorio("idMascaraCampo").Value = 6 Then
                                Call supMontaLinha(locLinha, "9999999999,99", 13, "E", 91)
                            Else
                                Call supMontaLinha(locLinha, "Z.ZZZ.ZZZ.ZZ9", 13, "E", 91)
                            End If
                        Else
                            If snpRelatorio("idMascaraCampo").Value = 1 Then
                                Call supMontaLinha(locLinha, "99.99.99", 13, "E", 91)
                            ElseIf snpRelatorio("idMascaraCampo").Value = 2 Then
                                Call supMontaLinha(locLinha, "99.99.9999", 13, "E", 91)
                            ElseIf snpRelatorio("idMascaraCampo").Value = 3 Then
                                Call supMontaLinha(locLinha, "99/99/99", 13, "E", 91)
                            Else
                                Call supMontaLinha(locLinha, "99/99/9999", 13, "E", 91)
                            End If

                        End If

                    End If
                    Call supMontaLinha(locLinha, snpRelatorio("nrTamanhoMinCampo").Value, 3, "D", 111)
                    Call supMontaLinha(locLinha, snpRelatorio("nrTamanhoMaxCampo").Value, 3, "D", 124)
                    supImprimeLinha(locLinha, "")
                End If
                snpRelatorio.MoveNext()
            Loop
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 25 Then
            '-- ToleranciaContas
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' On a new page the column captions for code, description and validity are printed
                ' bold, followed by a blank line, at the same columns as the data.
                If glbSaltouPagina Then
                    Call supMontaLinha(locLinha, "Código", 6, "D", 7)
                    Call supMontaLinha(locLinha, "Descrição", 80, "E", 14)
                    Call supMontaLinha(locLinha, "Vigência", 10, "E", 96)
                    supImprimeLinha(locLinha, "<N>")
                    supImprimeLinha(locLinha, "")

                End If
                ' The validity start date goes into a 10-wide field at column 96, as returned by
                ' the recordset.
                Call supMontaLinha(locLinha, snpRelatorio("CD_IGUALDADE_CONTABIL").Value, 3, "D", 7)
                Call supMontaLinha(locLinha, snpRelatorio("Descricao").Value, 80, "E", 14)
                Call supMontaLinha(locLinha, snpRelatorio("DATA_INICIO_VIGENCIA").Value, 10, "E", 96)
                supImprimeLinha(locLinha, "")

                snpRelatorio.MoveNext()
            Loop
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 26 Then
            ImprimeLanctoIgualdade()
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 31 Then
            'UnidadeGestora
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' The caption line is a single fixed string whose spacing lines up with the data
                ' columns below: 1, 7, 49, 74, 93, 120 and 130.
                If glbSaltouPagina Then
                    supImprimeLinha("Unidade Gestora                                 Tipo Instituição         Contabilização     Sequencia de Empenho   Prest.Cons.  RPPS", "<N>")
                    supImprimeLinha(locLinha, "")
                End If

                ' Each coded value is shown as a literal padded to its field width (23, 17 or 22)
                ' so it fills the whole column, and codes outside the listed ones leave the column
                ' blank. idRPPS is compared with "S" and "N" strings, while the other flags are
                ' numeric.
                Call supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 1)
                Call supMontaLinha(locLinha, snpRelatorio("dsUnidadeGestora").Value, 40, "E", 7)
                If snpRelatorio("idTipoInstituicao").Value = 1 Then
                    Call supMontaLinha(locLinha, "1-Adm.Direta-Prefeitura", 23, "E", 49)
                ElseIf snpRelatorio("idTipoInstituicao").Value = 2 Then
                    Call supMontaLinha(locLinha, "2-Câmara Municipal     ", 23, "E", 49)
                ElseIf snpRelatorio("idTipoInstituicao").Value = 3 Then
                    Call supMontaLinha(locLinha, "3-Autarquia            ", 23, "E", 49)
                ElseIf snpRelatorio("idTipoInstituicao").Value = 4 Then
                    Call supMontaLinha(locLinha, "4-Fundação             ", 23, "E", 49)
                ElseIf snpRelatorio("idTipoInstituicao").Value = 5 Then
                    Call supMontaLinha(locLinha, "5-Empresa Pública      ", 23, "E", 49)
                ElseIf snpRelatorio("idTipoInstituicao").Value = 6 Then
                    Call supMontaLinha(locLinha, "6-Soc.Economia Mista   ", 23, "E", 49)
                ElseIf snpRelatorio("idTipoInstituicao").Value = 7 Then
                    Call supMontaLinha(locLinha, "7-Fundo                ", 23, "E", 49)
                ElseIf snpRelatorio("idTipoInstituicao").Value = 8 Then
                    Call supMontaLinha(locLinha, "8-Órgão Estadual       ", 23, "E", 49)
                ElseIf snpRelatorio("idTipoInstituicao").Value = 9 Then
                    Call supMontaLinha(locLinha, "9-Órgão Federal        ", 23, "E", 49)
                End If

                If snpRelatorio("idFormaContabilizacao").Value = 1 Then
                    Call supMontaLinha(locLinha, "1-Centralizada   ", 17, "E", 74)
                ElseIf snpRelatorio("idFormaContabilizacao").Value = 2 Then
                    Call supMontaLinha(locLinha, "2-Descentralizada", 17, "E", 74)
                ElseIf snpRelatorio("idFormaContabilizacao").Value = 3 Then
                    Call supMontaLinha(locLinha, "3-Autônoma       ", 17, "E", 74)
                End If

                If snpRelatorio("idSequenciaEmpenhoUG").Value = 1 Then
                    Call supMontaLinha(locLinha, "1-Administração Direta", 22, "E", 93)
                ElseIf snpRelatorio("idSequenciaEmpenhoUG").Value = 2 Then
                    Call supMontaLinha(locLinha, "2-Própria             ", 22, "E", 93)
                End If

                If snpRelatorio("idPrestacaoContas").Value = 1 Then
                    Call supMontaLinha(locLinha, "Sim", 3, "E", 120)
                ElseIf snpRelatorio("idPrestacaoContas").Value = 2 Then
                    Call supMontaLinha(locLinha, "Não", 3, "E", 120)
                End If

                If snpRelatorio("idRPPS").Value = "S" Then
                    Call supMontaLinha(locLinha, "Sim", 3, "E", 130)
                ElseIf snpRelatorio("idRPPS").Value = "N" Then
                    Call supMontaLinha(locLinha, "Não", 3, "E", 130)
                End If

                supImprimeLinha(locLinha, "")

                snpRelatorio.MoveNext()
            Loop
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 32 Then
            'UnidadeGestoraOrgao
            Dim loccdUnidadeGestora As Short
            ' Both break values start at 0, so the first row prints its unit gestora and orgão,
            ' unless the page-header block has already printed them.
            loccdUnidadeGestora = 0
            loccdOrgaoAntigo = 0
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' The page header repeats the captions and the current unit gestora and orgão, and
                ' records both as current, so the break checks below don't print them a second
                ' time.
                If glbSaltouPagina Then
                    supImprimeLinha("  Unidade Gestora", "<N>")
                    supImprimeLinha("    Órgão", "<N>")
                    supImprimeLinha("          Unidade Orçamentária", "<N>")

                    If glbUsaDepartamento Then
                        locLinha = String6(132, " ")
                        Call supMontaLinha(locLinha, locdsDepartamento, 30, "E", IIf(glbTamMascaraUnidade = 2, 17, 18))
                        supImprimeLinha(locLinha, "<N>")
                    End If

                    supImprimeLinha(locLinha, "")

                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 3)
                    Call supMontaLinha(locLinha, snpRelatorio("dsUnidadeGestora").Value, 40, "E", 8)
                    supImprimeLinha(locLinha, "")
                    loccdUnidadeGestora = snpRelatorio("cdUnidadeGestora").Value
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 8)
                    Call supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpRelatorio("cdOrgao").Value, 0, 9999, False), 40, "E", 11)
                    supImprimeLinha(locLinha, "")
                    loccdOrgaoAntigo = snpRelatorio("cdOrgao").Value
                End If
                ' A change of unit gestora prints a gap and the new unit gestora, then resets the
                ' orgão break to 0. Without that reset, a unit gestora 3 whose first orgão is 2
                ' would not show orgão 2 if the previous unit gestora also ended with orgão 2.
                If loccdUnidadeGestora <> snpRelatorio("cdUnidadeGestora").Value Then
                    supImprimeLinha(locLinha, "")
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 3)
                    Call supMontaLinha(locLinha, snpRelatorio("dsUnidadeGestora").Value, 40, "E", 8)
                    supImprimeLinha(locLinha, "")
                    loccdUnidadeGestora = snpRelatorio("cdUnidadeGestora").Value
                    loccdOrgaoAntigo = 0
                End If
                If loccdOrgaoAntigo <> snpRelatorio("cdOrgao").Value Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 8)
                    Call supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpRelatorio("cdOrgao").Value, 0, 9999, False), 40, "E", 11)
                    supImprimeLinha(locLinha, "")
                    loccdOrgaoAntigo = snpRelatorio("cdOrgao").Value
                End If
                ' This is the same department and unit layout as the orgão listing, except that
                ' here each branch prints its own line.
                If glbUsaDepartamento And snpRelatorio("cdDepartamento").Value > 0 Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", IIf(glbTamMascaraUnidade = 2, 17, 18))
                    Call supMontaLinha(locLinha, ".", 1, "D", (IIf(glbTamMascaraUnidade = 2, 17, 18) + 2))
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidade").Value, IIf(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", (IIf(glbTamMascaraUnidade = 2, 17, 18) + 3))
                    Call supMontaLinha(locLinha, ".", 1, "D", (IIf(glbTamMascaraUnidade = 2, 17, 18) + 3 + glbTamMascaraUnidade))
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdDepartamento").Value, IIf(glbTamMascaraDepartamento = 2, "00", IIf(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "D", (IIf(glbTamMascaraUnidade = 2, 17, 18) + 4 + glbTamMascaraUnidade))
                    Call supMontaLinha(locLinha, snpRelatorio("dsOrgaoUnidade").Value, 50, "E", (IIf(glbTamMascaraUnidade = 2, 17, 18) + 5 + glbTamMascaraUnidade + glbTamMascaraDepartamento))
                    supImprimeLinha(locLinha, "")
                Else
                    '-- imprime unidade
                    If snpRelatorio("cdUnidade").Value > 0 Then
                        Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 11)
                        Call supMontaLinha(locLinha, ".", 1, "D", 13)
                        Call supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidade").Value, IIf(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 14)
                        Call supMontaLinha(locLinha, snpRelatorio("dsOrgaoUnidade").Value, 50, "E", IIf(glbTamMascaraUnidade = 2, 17, 18))
                        supImprimeLinha(locLinha, "")
                    End If
                End If
                snpRelatorio.MoveNext()
            Loop
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 33 Then
            ' Table 33 lists units by orgão with their field of activity and legislation, using
            ' the same orgão break as the other listings.
            loccdOrgaoAntigo = 0
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                '-- imprime cabeçalho
                If glbSaltouPagina Then
                    supImprimeLinha("    Órgão", "<N>")
                    supImprimeLinha("          Unidade Orçamentária", "<N>")
                    supImprimeLinha(locLinha, "")
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 8)
                    Call supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpRelatorio("cdOrgao").Value, 0, 9999, False), 40, "E", 11)
                    supImprimeLinha(locLinha, "")
                    loccdOrgaoAntigo = snpRelatorio("cdOrgao").Value
                    supImprimeLinha(locLinha, "")
                End If
                locLinha = String6(132, " ")
                If loccdOrgaoAntigo <> snpRelatorio("cdOrgao").Value Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 8)
                    Call supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpRelatorio("cdOrgao").Value, 0, 9999, False), 40, "E", 11)
                    supImprimeLinha(locLinha, "")
                    loccdOrgaoAntigo = snpRelatorio("cdOrgao").Value
                End If
                If snpRelatorio("cdUnidade").Value > 0 Then
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 11)
                    Call supMontaLinha(locLinha, ".", 1, "D", 13)
                    Call supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidade").Value, IIf(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 14)
                    Call supMontaLinha(locLinha, snpRelatorio("dsOrgaoUnidade").Value, 50, "E", IIf(glbTamMascaraUnidade = 2, 17, 18))
                    supImprimeLinha(locLinha, "")
                    ' Prefixing "" turns the column value into a string before Trim and Len6. Both
                    ' texts wrap at width 100 from 12 plus the unit and department mask widths,
                    ' one position left of their captions. With masks 2 and 3, the captions sit at
                    ' 18 and the text starts at 17.
                    locTemp = "" & snpRelatorio("dsCampoAtuacao").Value
                    If Len6(Trim(locTemp)) > 0 Then
                        Call supMontaLinha(locLinha, "Campo de Atuação", 16, "E", 13 + glbTamMascaraUnidade + glbTamMascaraDepartamento)
                        supImprimeLinha(locLinha, "")
                        funWordWrapString(locTemp, 100, (12 + glbTamMascaraUnidade + glbTamMascaraDepartamento), -1)
                    End If

                    locTemp = "" & snpRelatorio("dsLegislacao").Value
                    If Len6(Trim(locTemp)) > 0 Then
                        locLinha = String6(132, " ")
                        supImprimeLinha(locLinha, "")
                        Call supMontaLinha(locLinha, "Legislação", 10, "E", 13 + glbTamMascaraUnidade + glbTamMascaraDepartamento)
                        supImprimeLinha(locLinha, "")
                        funWordWrapString(locTemp, 100, (12 + glbTamMascaraUnidade + glbTamMascaraDepartamento), -1)
                    End If
                    ' A blank line closes each unit entry.
                    locLinha = String6(132, " ")
                    supImprimeLinha(locLinha, "")
                End If

                snpRelatorio.MoveNext()
            Loop
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 36 Then
            'UnidadeGestoraGrupoUG 
            Dim locItemSelect As Object
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")
                ' The group code, padded to four digits, and its name are printed bold as the
                ' group heading.
                locTemp = Format6(snpRelatorio("cdGrupoUnidadeGestora").Value, "0000", 0, 0) & " " & snpRelatorio("dsGrupoUnidadeGestora").Value
                supImprimeLinha(locTemp, "<N>")

                glbItemSelect = snpRelatorio("inGrupoUnidadeGestora").Value & ""
                ' The stored member list is turned into @-terminated tokens, so "(1,5,12)" becomes
                ' "1@5@12@". Nothing inside this inner loop changes glbItemSelect except
                ' supRetiraRetorno, so the loop relies on that call to shorten it to empty.
                glbItemSelect = Replace(Replace(Replace(glbItemSelect, "(", ""), ")", ""), ",", "@") & "@"
                Do While glbItemSelect <> ""
                    ' If a group runs onto a new page, a continuation note and the group heading
                    ' are printed again before its next member.
                    If glbSaltouPagina Then
                        supImprimeLinha("Continuação...", "")
                        supImprimeLinha("", "")
                        locTemp = Format6(snpRelatorio("cdGrupoUnidadeGestora").Value, "0000", 0, 0) & " " & snpRelatorio("dsGrupoUnidadeGestora").Value
                        supImprimeLinha(locTemp, "<N>")
                    End If

                    locItemSelect = supRetiraRetorno()
                    ' Each member unit gestora is printed as a four-digit code at column 5, with
                    ' its name from funBuscaUG at column 10.
                    Call supMontaLinha(locLinha, Format6(locItemSelect, "0000", 0, 0), 4, "D", 5)
                    Call supMontaLinha(locLinha, funBuscaUG(locItemSelect, False, ""), 40, "E", 10)
                    supImprimeLinha(locLinha, "")
                Loop

                supImprimeLinha(locLinha, "")


                snpRelatorio.MoveNext()
            Loop
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 37 Then
            ' Codes 37 to 44 hand printing to their own methods without any row loop here, and
            ' then share the closing steps below.
            funImprimeGastosEducacao()
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 38 Then
            funImprimeGastosSaude()
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 39 Then
            subImprimeGastosAlienacaoAtivos()
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 40 Then
            subImprimePrecatorios()
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 41 Then
            subImprimeGastosPessoal()
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 42 Then
            subImprimeGrupoFonteRecurso()
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 43 Then
            subImprimeGrupoDetalhamentoFonteRecurso()
        ElseIf cboTabelas.ItemData(cboTabelas.ListIndex) = 44 Then
            funImprimeAplicacaoFinanceira()
        End If

        ' The closing steps run in a fixed order: the final comment, then the footer, then
        ' supFinalizaRelatorio. Cancelled loops also reach them.
        Call ImprimeComentarioFinal()

        Call ImprimeRodapeRelatorioRel()

        '-- finaliza relatório
        Call supFinalizaRelatorio(Nothing)

' Failed initialization and the delegated event listing jump here and skip the closing calls,
' while the normal path arrives after finalizing. All of them restore the default cursor.
Saida:
        Screen6.MousePointer = vbDefault

    End Sub

End Class
