' Prints a RAIS employee listing for one chosen CGC. The OK handler builds a Jet-style SQL query
' over one of two table pairs. With the adjustments-only option checked it reads RaisAcerto joined
' to RaisAcertoValor; otherwise it reads Rais joined to the table named in LocNometabelaRAIS. The
' query is narrowed by the range picked in cboFiltro and ordered by cboClassImp. It then opens the
' report and walks the rows, looks up each employee's adjustment row, and prints a nine-line
' block, taking values from the adjustment row when one exists. Fields such as locInAcerto,
' locLinha, locDtInicioTrab and locdtFimTrab are set for each row before the MontaSalario calls
' for that row's months. ValorNumericoSQL turns numeric text from the controls into the literal
' embedded in the SQL.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Partial Public Class clrAcertoRais
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Builds and runs the selection query, then prints one block per returned row until the rows
    ''' run out or the report is cancelled. Validation failures and empty results leave before the
    ''' report is started.
    ''' </summary>
    Public Sub cmdOK_Click()
        ' snp starts as Nothing so the Finally block can tell whether a recordset was ever opened.
        Dim SQL As String, snp As DAORecordset = Nothing

        Try

            ' locNrCGC remembers the CGC of the previous row so the company header is printed only
            ' when it changes. locLinhaImp counts how many more employee blocks fit before a form
            ' feed.
            Dim locNrCGC As Double, locLinhaImp As Short

            locNrCGC = 0
            locLinhaImp = 0

            SQL = ""

            ' An empty CGC stops the handler at once and returns focus to the combo. A non-empty
            ' CGC is therefore guaranteed before ValorNumericoSQL parses it below.
            If cboCGCImp.Text = "" Then
                supSMsgBox("Informe o CGC!", vbExclamation)
                supVoltaCampo(cboCGCImp)
                Exit Sub
            End If

            ' A checked box (value 1) limits the listing to employees that have adjustment rows
            ' for the base year.
            If chkSoAcerto.Value = 1 Then

                SQL = "SELECT RaisAcerto.*, RaisAcertoValor.VlSalarioContratual, "
                SQL = SQL & " RaisAcertoValor.VlDecimoAdiantamento, RaisAcertoValor.VlDecimoFinal, "
                SQL = SQL & " RaisAcertoValor.VlRemuneracaoMes1, RaisAcertoValor.VlRemuneracaoMes2, "
                SQL = SQL & " RaisAcertoValor.VlRemuneracaoMes3, RaisAcertoValor.VlRemuneracaoMes4, "
                SQL = SQL & " RaisAcertoValor.VlRemuneracaoMes5, RaisAcertoValor.VlRemuneracaoMes6, "
                SQL = SQL & " RaisAcertoValor.VlRemuneracaoMes7, RaisAcertoValor.VlRemuneracaoMes8, "
                SQL = SQL & " RaisAcertoValor.VlRemuneracaoMes9, RaisAcertoValor.VlRemuneracaoMes10, "
                SQL = SQL & " RaisAcertoValor.VlRemuneracaoMes11, RaisAcertoValor.VlRemuneracaoMes12, "
                SQL = SQL & " RaisAcertoValor.VlAvisoPrevio, RaisAcertoValor.MesAdiantamentoDecimo, "
                SQL = SQL & " RaisAcertoValor.MesDecimo "
                SQL = SQL & " FROM RaisAcerto, RaisAcertoValor "

                ' The parenthesis opened on the next line groups the base-year test with the three
                ' join conditions. The AND filters appended later therefore sit outside that
                ' group.
                SQL = SQL & " WHERE nrCGC = " & ValorNumericoSQL(cboCGCImp.Text)
                SQL = SQL & " and   (RaisAcertoValor.dtAnoBase = " & CStr(locAnoBase)
                SQL = SQL & " and   RaisAcerto.nrMatricula = RaisAcertoValor.cdMatricula "
                SQL = SQL & " and   RaisAcerto.sqContrato = RaisAcertoValor.sqContrato "
                SQL = SQL & " and   RaisAcerto.dtAnoBase = RaisAcertoValor.dtAnoBase) "

                ' Each filter case adds at most one condition. When both bounds are empty nothing
                ' is added, so every employee of the CGC is listed.
                Select Case cboFiltro.ListIndex
                    Case 0 'nome
                        ' Only the first letter of each bound is used, as a Like bracket range.
                        ' For example, "Carlos" to "Maria" gives Like "[C-M]*". Only a start gives
                        ' "[C-z]*", and only an end gives "[a-M]*".
                        If PtxtnmInicio.Text = "" And PtxtnmFinal.Text = "" Then
                            'NADA
                        ElseIf PtxtnmInicio.Text <> "" And PtxtnmFinal.Text <> "" Then
                            SQL = SQL & " AND ((nmEmpregado Like ""[" & Mid(PtxtnmInicio.Text, 1, 1) & "-" & Mid(PtxtnmFinal.Text, 1, 1) & "]*""))"
                        ElseIf PtxtnmInicio.Text <> "" Then
                            SQL = SQL & " AND ((nmEmpregado Like ""[" & Mid(PtxtnmInicio.Text, 1, 1) & "-z]*""))"
                        ElseIf PtxtnmFinal.Text <> "" Then
                            SQL = SQL & " AND ((nmEmpregado Like ""[a-" & Mid(PtxtnmFinal.Text, 1, 1) & "]*""))"
                        End If
                    ' Index 1 filters on birth date and index 5 on admission date. Dates are
                    ' reformatted month-first inside # delimiters, the form Jet expects for date
                    ' literals. Both bounds give an inclusive between; a single bound gives >= or
                    ' <=.
                    Case 1, 5 'NASCIMENTO/ADMISSAO
                        If PmskDtInicio.Text <> "" Or PmskDtFinal.Text <> "" Then
                            If PmskDtInicio.Text <> "" And PmskDtFinal.Text <> "" Then
                                SQL = SQL & " AND " & If(cboFiltro.ListIndex = 1, "dtNascimento", "dtAdmissao") & " between #" & Format6(PmskDtInicio.Text, "mm/dd/yyyy") & "# AND #" & Format6(PmskDtFinal.Text, "mm/dd/yyyy") & "#"
                            ElseIf PmskDtInicio.Text <> "" Then
                                SQL = SQL & " AND " & If(cboFiltro.ListIndex = 1, "dtNascimento", "dtAdmissao") & " >= #" & Format6(PmskDtInicio.Text, "mm/dd/yyyy") & "#"
                            Else
                                SQL = SQL & " AND " & If(cboFiltro.ListIndex = 1, "dtNascimento", "dtAdmissao") & " <= #" & Format6(PmskDtFinal.Text, "mm/dd/yyyy") & "#"
                            End If
                        End If

                    ' PIS/PASEP bounds go through ValorNumericoSQL, so text holding anything but
                    ' digits and surrounding spaces raises an exception. That exception is handled
                    ' by the Catch block.
                    Case 2 'PIS/PASEP
                        If PmskPisInicio.Text <> "" Or PmskPisFinal.Text <> "" Then
                            If PmskPisInicio.Text <> "" And PmskPisFinal.Text <> "" Then
                                SQL = SQL & " AND nrPisPasep between " & ValorNumericoSQL(PmskPisInicio.Text) & " AND " & ValorNumericoSQL(PmskPisFinal.Text)
                            ElseIf PmskPisInicio.Text <> "" Then
                                SQL = SQL & " AND nrPisPasep >= " & ValorNumericoSQL(PmskPisInicio.Text)
                            Else
                                SQL = SQL & " AND nrPisPasep <= " & ValorNumericoSQL(PmskPisFinal.Text)
                            End If
                        End If

                    Case 3 'CPF
                        If PmskCpfInicio.Text <> "" Or PmskCpfFinal.Text <> "" Then
                            If PmskCpfInicio.Text <> "" And PmskCpfFinal.Text <> "" Then
                                SQL = SQL & " AND nrCPF between " & ValorNumericoSQL(PmskCpfInicio.Text) & " AND " & ValorNumericoSQL(PmskCpfFinal.Text)
                            ElseIf PmskCpfInicio.Text <> "" Then
                                SQL = SQL & " AND nrCPF >= " & ValorNumericoSQL(PmskCpfInicio.Text)
                            Else
                                SQL = SQL & " AND nrCPF <= " & ValorNumericoSQL(PmskCpfFinal.Text)
                            End If
                        End If

                    Case 4  'MATRICULA
                        If PmskMatriculaInicio.Text <> "" Or PmskMatriculaFinal.Text <> "" Then
                            If PmskMatriculaInicio.Text <> "" And PmskMatriculaFinal.Text <> "" Then
                                SQL = SQL & " AND nrMatricula between " & ValorNumericoSQL(PmskMatriculaInicio.Text) & " AND " & ValorNumericoSQL(PmskMatriculaFinal.Text)
                            ElseIf PmskMatriculaInicio.Text <> "" Then
                                SQL = SQL & " AND nrMatricula >= " & ValorNumericoSQL(PmskMatriculaInicio.Text)
                            Else
                                SQL = SQL & " AND nrMatricula <= " & ValorNumericoSQL(PmskMatriculaFinal.Text)
                            End If
                        End If

                    ' The dismissal filter takes only day and month and appends locAnoBase. With
                    ' base year 2010, "15/03" becomes 15/03/2010 before being written month-first.
                    ' Here a bound counts as empty when it still shows the blank mask "__/__".
                    Case 6  'DEM
                        If PmskDemInicio.Text <> "__/__" Or PmskDemFinal.Text <> "__/__" Then
                            If PmskDemInicio.Text <> "__/__" And PmskDemFinal.Text <> "__/__" Then
                                SQL = SQL & " AND dtDMDesligamento between #" & Format6(CDate6(PmskDemInicio.Text & "/" & locAnoBase), "mm/dd/yyyy") & "# AND #" & Format6(CDate6(PmskDemFinal.Text & "/" & locAnoBase), "mm/dd/yyyy") & "#"
                            ElseIf PmskDemInicio.Text <> "__/__" Then
                                SQL = SQL & " AND dtDMDesligamento >= #" & Format6(CDate6(PmskDemInicio.Text & "/" & locAnoBase), "mm/dd/yyyy") & "#"
                            Else
                                SQL = SQL & " AND dtDMDesligamento <= #" & Format6(CDate6(PmskDemFinal.Text & "/" & locAnoBase), "mm/dd/yyyy") & "#"
                            End If
                        End If
                End Select

                ' The semicolon ends the statement after the single sort column.
                SQL = SQL & " Order by "

                Select Case cboClassImp.ListIndex
                    Case 0 'nome
                        SQL = SQL & "nmEmpregado;"
                    Case 1  'dtnascimento
                        SQL = SQL & "dtNascimento;"
                    Case 2  'pis/pasep
                        SQL = SQL & "nrPisPasep;"
                    Case 3  'CPF
                        SQL = SQL & "nrCPF;"
                    Case 4  'MATRICULA
                        SQL = SQL & "nrMatricula;"
                End Select

            Else
                ' The non-adjustment query joins Rais to the table named in LocNometabelaRAIS on
                ' matricula and contract only. No base-year condition is added on this side.
                SQL = "SELECT Rais.*,  "
                SQL = SQL & LocNometabelaRAIS & ".VlDecimoAdiantamento, " & LocNometabelaRAIS & ".VlDecimoFinal, "
                SQL = SQL & LocNometabelaRAIS & ".VlRemuneracaoMes1, " & LocNometabelaRAIS & ".VlRemuneracaoMes2, "
                SQL = SQL & LocNometabelaRAIS & ".VlRemuneracaoMes3, " & LocNometabelaRAIS & ".VlRemuneracaoMes4, "
                SQL = SQL & LocNometabelaRAIS & ".VlRemuneracaoMes5, " & LocNometabelaRAIS & ".VlRemuneracaoMes6, "
                SQL = SQL & LocNometabelaRAIS & ".VlRemuneracaoMes7, " & LocNometabelaRAIS & ".VlRemuneracaoMes8, "
                SQL = SQL & LocNometabelaRAIS & ".VlRemuneracaoMes9, " & LocNometabelaRAIS & ".VlRemuneracaoMes10, "
                SQL = SQL & LocNometabelaRAIS & ".VlRemuneracaoMes11, " & LocNometabelaRAIS & ".VlRemuneracaoMes12, "
                SQL = SQL & LocNometabelaRAIS & ".VlAvisoPrevio, " & LocNometabelaRAIS & ".MesAdiantamentoDecimo, "
                SQL = SQL & LocNometabelaRAIS & ".MesDecimo, " & LocNometabelaRAIS & ".VlSalarioContratual "
                SQL = SQL & " FROM Rais, " & LocNometabelaRAIS


                SQL = SQL & " WHERE nrCGC = " & ValorNumericoSQL(cboCGCImp.Text)
                SQL = SQL & " and ((Rais.nrMatricula = " & LocNometabelaRAIS & ".cdMatricula) "
                SQL = SQL & " and (Rais.SqContrato = " & LocNometabelaRAIS & ".SqContrato)) "

                ' The cases repeat the filters of the adjustments branch. The exception is the
                ' dismissal case, which tests Text against empty and builds the date from
                ' FormattedText instead of Text.
                Select Case cboFiltro.ListIndex
                    Case 0 'nome
                        If PtxtnmInicio.Text = "" And PtxtnmFinal.Text = "" Then
                            'NADA
                        ElseIf PtxtnmInicio.Text <> "" And PtxtnmFinal.Text <> "" Then
                            SQL = SQL & " AND ((nmEmpregado Like ""[" & Mid(PtxtnmInicio.Text, 1, 1) & "-" & Mid(PtxtnmFinal.Text, 1, 1) & "]*""))"
                        ElseIf PtxtnmInicio.Text <> "" Then
                            SQL = SQL & " AND ((nmEmpregado Like ""[" & Mid(PtxtnmInicio.Text, 1, 1) & "-z]*""))"
                        ElseIf PtxtnmFinal.Text <> "" Then
                            SQL = SQL & " AND ((nmEmpregado Like ""[a-" & Mid(PtxtnmFinal.Text, 1, 1) & "]*""))"
                        End If
                    Case 1, 5 'NASCIMENTO/ADMISSAO
                        If PmskDtInicio.Text <> "" Or PmskDtFinal.Text <> "" Then
                            If PmskDtInicio.Text <> "" And PmskDtFinal.Text <> "" Then
                                SQL = SQL & " AND " & If(cboFiltro.ListIndex = 1, "dtNascimento", "dtAdmissao") & " between #" & Format6(PmskDtInicio.Text, "mm/dd/yyyy") & "# AND #" & Format6(PmskDtFinal.Text, "mm/dd/yyyy") & "#"
                            ElseIf PmskDtInicio.Text <> "" Then
                                SQL = SQL & " AND " & If(cboFiltro.ListIndex = 1, "dtNascimento", "dtAdmissao") & " >= #" & Format6(PmskDtInicio.Text, "mm/dd/yyyy") & "#"
                            Else
                                SQL = SQL & " AND " & If(cboFiltro.ListIndex = 1, "dtNascimento", "dtAdmissao") & " <= #" & Format6(PmskDtFinal.Text, "mm/dd/yyyy") & "#"
                            End If
                        End If

                    Case 2 'PIS/PASEP
                        If PmskPisInicio.Text <> "" Or PmskPisFinal.Text <> "" Then
                            If PmskPisInicio.Text <> "" And PmskPisFinal.Text <> "" Then
                                SQL = SQL & " AND nrPisPasep between " & ValorNumericoSQL(PmskPisInicio.Text) & " AND " & ValorNumericoSQL(PmskPisFinal.Text)
                            ElseIf PmskPisInicio.Text <> "" Then
                                SQL = SQL & " AND nrPisPasep >= " & ValorNumericoSQL(PmskPisInicio.Text)
                            Else
                                SQL = SQL & " AND nrPisPasep <= " & ValorNumericoSQL(PmskPisFinal.Text)
                            End If
                        End If

                    Case 3 'CPF
                        If PmskCpfInicio.Text <> "" Or PmskCpfFinal.Text <> "" Then
                            If PmskCpfInicio.Text <> "" And PmskCpfFinal.Text <> "" Then
                                SQL = SQL & " AND nrCPF between " & ValorNumericoSQL(PmskCpfInicio.Text) & " AND " & ValorNumericoSQL(PmskCpfFinal.Text)
                            ElseIf PmskCpfInicio.Text <> "" Then
                                SQL = SQL & " AND nrCPF >= " & ValorNumericoSQL(PmskCpfInicio.Text)
                            Else
                                SQL = SQL & " AND nrCPF <= " & ValorNumericoSQL(PmskCpfFinal.Text)
                            End If
                        End If

                    Case 4  'MATRICULA
                        If PmskMatriculaInicio.Text <> "" Or PmskMatriculaFinal.Text <> "" Then
                            If PmskMatriculaInicio.Text <> "" And PmskMatriculaFinal.Text <> "" Then
                                SQL = SQL & " AND nrMatricula between " & ValorNumericoSQL(PmskMatriculaInicio.Text) & " AND " & ValorNumericoSQL(PmskMatriculaFinal.Text)
                            ElseIf PmskMatriculaInicio.Text <> "" Then
                                SQL = SQL & " AND nrMatricula >= " & ValorNumericoSQL(PmskMatriculaInicio.Text)
                            Else
                                SQL = SQL & " AND nrMatricula <= " & ValorNumericoSQL(PmskMatriculaFinal.Text)
                            End If
                        End If

                    Case 6  'DEM
                        If PmskDemInicio.Text <> "" Or PmskDemFinal.Text <> "" Then
                            If PmskDemInicio.Text <> "" And PmskDemFinal.Text <> "" Then
                                SQL = SQL & " AND dtDMDesligamento between #" & Format6(CDate6(PmskDemInicio.FormattedText & "/" & locAnoBase), "mm/dd/yyyy") & "# AND #" & Format6(CDate6(PmskDemFinal.FormattedText & "/" & locAnoBase), "mm/dd/yyyy") & "#"
                            ElseIf PmskDemInicio.Text <> "" Then
                                SQL = SQL & " AND dtDMDesligamento >= #" & Format6(CDate6(PmskDemInicio.FormattedText & "/" & locAnoBase), "mm/dd/yyyy") & "#"
                            Else
                                SQL = SQL & " AND dtDMDesligamento <= #" & Format6(CDate6(PmskDemFinal.FormattedText & "/" & locAnoBase), "mm/dd/yyyy") & "#"
                            End If
                        End If
                End Select
                SQL = SQL & " Order by "

                Select Case cboClassImp.ListIndex
                    Case 0 'nome
                        SQL = SQL & "nmEmpregado;"
                    Case 1 'dtnascimento
                        SQL = SQL & "dtNascimento;"
                    Case 2 'pis/pasep
                        SQL = SQL & "nrPisPasep;"
                    Case 3 'CPF
                        SQL = SQL & "nrCPF;"
                    Case 4 'MATRICULA
                        SQL = SQL & "nrMatricula;"
                End Select

            End If
            ' When the recordset cannot be created the handler simply returns; the Finally block
            ' still runs.
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snp) Then Exit Sub

            ' An empty result shows a message and moves focus to the cancel button without
            ' starting the report.
            If snp.EOF Then
                supSMsgBox("Não há registros a serem impressos!", vbExclamation)
                supVoltaCampo(cmdCancela)
                Exit Sub
            End If
            ReDimGlbColunas(0)

            ' The header string carries the company name and the reference month as mm/yyyy. A
            ' False return means the report was not opened, so nothing is printed.
            If supInicializaRelatorio(137, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@><SR>") = False Then
                supVoltaCampo(cmdCancela)
                Exit Sub
            End If

            ' SQL is reused from here on for the per-employee adjustment lookup.
            SQL = " "

            Do While Not snp.EOF
                ' Because locNrCGC starts at 0, the first row triggers the company header unless
                ' its CGC is 0. After a header, eight blocks are allowed before the next page
                ' break.
                If locNrCGC <> snp("NrCGC").Value Then
                    locNrCGC = snp("NrCGC").Value
                    MontaFirma(snp("NrCGC").Value)
                    locLinhaImp = 8
                End If
                ' When the counter reaches 0, a form feed (character 12) starts a new page and the
                ' counter resets to 9. A new CGC allows 8 blocks on its first page; later pages
                ' allow 9.
                If locLinhaImp < 1 Then
                    supImprimeLinha(Chr6(12), "")
                    locLinhaImp = 9
                End If

                ' locInAcerto is reset for each employee so an earlier row's adjustment never
                ' carries over.
                locInAcerto = False

                ' Looks up this employee's adjustment for the base year by matricula, contract and
                ' year. In adjustments-only mode the main query used the same join, so this lookup
                ' finds that row.
                SQL = "Select RaisAcertoValor.*, RaisAcerto.dtAdmissao, RaisAcerto.CdDesligamento, RaisAcerto.DtDMDesligamento from RaisAcertoValor, RaisAcerto "
                SQL = SQL & " WHERE RaisAcertoValor.cdMatricula = " & snp("NrMatricula").Value
                SQL = SQL & " and   RaisAcertoValor.sqContrato = " & snp("sqContrato").Value
                SQL = SQL & " and   RaisAcertoValor.dtAnoBase = " & CStr(locAnoBase)
                SQL = SQL & " and   RaisAcertoValor.cdMatricula = RaisAcerto.nrMatricula "
                SQL = SQL & " and   RaisAcertoValor.sqContrato = RaisAcerto.sqContrato "
                SQL = SQL & " and   RaisAcertoValor.dtAnoBase = RaisAcerto.dtAnoBase "
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpAcerto) Then Exit Sub

                ' A found row makes the asterisk marker, the salary, the 13th values, the
                ' dismissal data and the notice value come from snpAcerto instead of snp.
                If Not snpAcerto.EOF Then locInAcerto = True

                'MONTA LINHA
                supImprimeLinha(String6(132, " "), "")
                ' Each employee block is a blank line followed by four pairs of caption line and
                ' value line, each built in a 132-character buffer.
                locLinha = String6(132, " ")

                ' The asterisk in column 1 flags rows printed from adjustment data, or every row
                ' when only adjustments are listed.
                If locInAcerto Or chkSoAcerto.Value = 1 Then supMontaLinha(locLinha, "*", 1, "E", 1)
                supMontaLinha(locLinha, "PIS PASEP  NOME EMPREGADO", 42, "E", 5)
                supMontaLinha(locLinha, "Salário Contr. Tipo Hora", 24, "E", 47)
                supMontaLinha(locLinha, "Janeiro      Fevereiro          Março          Abril", 52, "E", 81)
                supImprimeLinha(locLinha, "")

                locLinha = String6(132, " ")
                'PIS/pasep
                supMontaLinha(locLinha, Format6(snp("NrPISPASEP").Value, "###########"), 11, "D", 3)

                'Nome
                supMontaLinha(locLinha, snp("NmEmpregado").Value, 50, "E", 16)

                ' The worked period is clipped to the base year. For example, admission 10/05/2009
                ' with base 2010 starts on 01/01/2010. Dismissal 20/08/2010 ends there; no date,
                ' or one after the year, ends on 31/12/2010.
                If locInAcerto Then
                    If CDate6(snpAcerto("dtAdmissao").Value) <= CDate6("01/01/" & Format6(locAnoBase, "0000")) Then
                        locDtInicioTrab = "01/01/" & Format6(locAnoBase, "0000")
                    Else
                        locDtInicioTrab = snpAcerto("dtAdmissao").Value
                    End If

                    If IsDate6(snpAcerto("DtDMDesligamento").Value) Then
                        If CDate6(snpAcerto("DtDMDesligamento").Value) <= CDate6("31/12/" & Format6(locAnoBase, "0000")) Then
                            locdtFimTrab = snpAcerto("DtDMDesligamento").Value
                        Else
                            locdtFimTrab = "31/12/" & Format6(locAnoBase, "0000")
                        End If
                    Else
                        locdtFimTrab = "31/12/" & Format6(locAnoBase, "0000")
                    End If

                    'contratual
                    supMontaLinha(locLinha, Format6(snpAcerto("vlSalarioContratual").Value, "#,###,##0.00"), 12, "D", 49)
                Else
                    ' Same clipping as above, using the admission and dismissal dates of the main
                    ' row.
                    If CDate6(snp("dtAdmissao").Value) <= CDate6("01/01/" & Format6(locAnoBase, "0000")) Then
                        locDtInicioTrab = "01/01/" & Format6(locAnoBase, "0000")
                    Else
                        locDtInicioTrab = snp("dtAdmissao").Value
                    End If

                    If IsDate6(snp("DtDMDesligamento").Value) Then
                        If CDate6(snp("DtDMDesligamento").Value) <= CDate6("31/12/" & Format6(locAnoBase, "0000")) Then
                            locdtFimTrab = snp("DtDMDesligamento").Value
                        Else
                            locdtFimTrab = "31/12/" & Format6(locAnoBase, "0000")
                        End If
                    Else
                        locdtFimTrab = "31/12/" & Format6(locAnoBase, "0000")
                    End If

                    'contratual
                    supMontaLinha(locLinha, Format6(snp("vlSalarioContratual").Value, "#,###,##0.00"), 12, "D", 49)
                End If

                'Tipo
                supMontaLinha(locLinha, snp("CdTipoSalario").Value, 2, "D", 64)
                'Horas
                supMontaLinha(locLinha, snp("QtHorasSemana").Value, 2, "D", 69)

                'janeiro
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 1)
                'fevereiro
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 2)
                'março
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 3)
                'abril
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 4)

                ' The MontaSalario calls for January to April come between building this value
                ' line and printing it.
                supImprimeLinha(locLinha, "")

                locLinha = String6(132, " ")
                supMontaLinha(locLinha, "Ct.Trabalho D.Nasc D.Adm. Tp  RC  DF", 38, "E", 4)
                supMontaLinha(locLinha, "Adiant.13o Sal.       Mes", 25, "E", 46)
                supMontaLinha(locLinha, "Maio          Junho          Julho         Agosto", 49, "E", 84)
                supImprimeLinha(locLinha, "")

                locLinha = String6(132, " ")
                'Carteira
                supMontaLinha(locLinha, Format6(snp("NrCarteiraTrabalho").Value, "######") & "/" & Format6(snp("NrSerieCarteiraTrab").Value, "#####"), 12, "D", 3)
                'Data Nasc
                supMontaLinha(locLinha, Format6(snp("DtNascimento").Value, "ddmmyy"), 6, "D", 16)
                'data admissão
                supMontaLinha(locLinha, Format6(snp("dtAdmissao").Value, "ddmmyy"), 6, "D", 23)
                'Tp admissao
                supMontaLinha(locLinha, Format6(snp("cdTipoAdmissao").Value, "##"), 2, "D", 30)

                'Raça/Cor/Deficiente
                If snp("CdRacaCor").Value = " " Then
                    ' A blank race/color code prints as blanks, and code "0" is printed as "01".
                    ' Any other code is formatted to two digits.
                    supMontaLinha(locLinha, "  ", 2, "D", 34) 'Raça/Cor
                ElseIf snp("CdRacaCor").Value = "0" Then
                    supMontaLinha(locLinha, "01", 2, "D", 34) 'Raça/Cor
                Else
                    supMontaLinha(locLinha, Format6(snp("CdRacaCor").Value, "##"), 2, "D", 34)
                End If

                ' Only deficiency code "2" prints blank; any other value, including an empty one,
                ' prints X.
                supMontaLinha(locLinha, If(snp("CdDeficiente").Value = "2", " ", "X"), 2, "D", 38) 'Deficiente

                If locInAcerto Then
                    ' The 13th-salary advance is printed only if its month lies between the months
                    ' of the clipped start and end dates. Otherwise zeros are printed. For
                    ' example, a period from 01/01 to 20/08 with advance month 11 prints 0,00 and
                    ' 0.
                    If snpAcerto("MesAdiantamentoDecimo").Value >= Month(CDate(locDtInicioTrab)) And snpAcerto("MesAdiantamentoDecimo").Value <= Month(CDate(locdtFimTrab)) Then
                        'ADIANTAMENTO DE 13º
                        supMontaLinha(locLinha, Format6(snpAcerto("VlDecimoAdiantamento").Value, "#,###,##0.00"), 12, "D", 49)
                        'mes ADIANTAMENTO DE 13º
                        supMontaLinha(locLinha, snpAcerto("MesAdiantamentoDecimo").Value, 2, "D", 69)
                    Else
                        'ADIANTAMENTO DE 13º
                        supMontaLinha(locLinha, Format6(0, "#,###,##0.00"), 12, "D", 49)
                        'mes ADIANTAMENTO DE 13º
                        supMontaLinha(locLinha, 0, 2, "D", 69)
                    End If
                Else
                    ' Same month test as above, applied to the values of the main row.
                    If snp("MesAdiantamentoDecimo").Value >= Month(CDate(locDtInicioTrab)) And snp("MesAdiantamentoDecimo").Value <= Month(CDate(locdtFimTrab)) Then
                        'ADIANTAMENTO DE 13º
                        supMontaLinha(locLinha, Format6(snp("VlDecimoAdiantamento").Value, "#,###,##0.00"), 12, "D", 49)
                        'mes ADIANTAMENTO DE 13º
                        supMontaLinha(locLinha, snp("MesAdiantamentoDecimo").Value, 2, "D", 69)
                    Else
                        'ADIANTAMENTO DE 13º
                        supMontaLinha(locLinha, Format6(0, "#,###,##0.00"), 12, "D", 49)
                        'mes ADIANTAMENTO DE 13º
                        supMontaLinha(locLinha, 0, 2, "D", 69)
                    End If
                End If

                'maio
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 5)
                'junho
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 6)
                'julho
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 7)
                'agosto
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 8)

                supImprimeLinha(locLinha, "")

                locLinha = String6(132, " ")
                ' Caption for the third pair of lines: CPF, occupation, personal codes, dismissal,
                ' the final 13th salary and September to December.
                supMontaLinha(locLinha, "CPF      Cbo   Vi.In.Nc. A.Ch  Resc. Cs.     13o Final       Mes", 71, "E", 7)
                supMontaLinha(locLinha, "Setembro        Outubro       Novembro       Dezembro", 53, "E", 80)
                supImprimeLinha(locLinha, "")

                locLinha = String6(132, " ")
                'CPF
                supMontaLinha(locLinha, Format6(snp("nrCPF").Value, "#########/##"), 12, "D", 3)
                'CBO ocupação
                If locAnoBase > 2002 Then
                    supMontaLinha(locLinha, Format6(snp("CdCBOGrupo").Value, "#####"), 5, "D", 16)
                Else
                    supMontaLinha(locLinha, Format6(snp("CdCBOGrupo").Value, "###") & Format6(snp("cdCboCargo").Value, "##"), 5, "D", 16)
                End If
                'Vinculo
                supMontaLinha(locLinha, snp("cdVinculo").Value, 2, "D", 22)
                'grau de instrução
                supMontaLinha(locLinha, snp("CdInstrucao").Value, 2, "D", 25)
                'nacionalidade
                supMontaLinha(locLinha, snp("cdNacionalidade").Value, 2, "D", 28)
                'ano de chegada
                supMontaLinha(locLinha, snp("dtAnoChegada").Value, 4, "D", 32)

                ' A null dismissal date prints a blank; otherwise it prints as dd/mm. The final
                ' 13th salary uses the same month window as the advance.
                If locInAcerto Then

                    'DATA RESCISAO
                    supMontaLinha(locLinha, If(IsNull(snpAcerto("DtDMDesligamento").Value), " ", Format6(snpAcerto("DtDMDesligamento").Value, "dd/mm")), 5, "D", 38)

                    'TIPO RESCISAO
                    supMontaLinha(locLinha, snpAcerto("cdDesligamento").Value, 2, "D", 44)

                    '13º FINAL
                    If snpAcerto("MesDecimo").Value >= Month(CDate(locDtInicioTrab)) And snpAcerto("MesDecimo").Value <= Month(CDate(locdtFimTrab)) Then
                        'VL 13 FINAL
                        supMontaLinha(locLinha, Format6(snpAcerto("VlDecimoFinal").Value, "#,###,##0.00"), 12, "D", 49)

                        'mes FINAL 13
                        supMontaLinha(locLinha, snpAcerto("MesDecimo").Value, 2, "D", 69)
                    Else
                        'VL 13 FINAL
                        supMontaLinha(locLinha, Format6(0, "#,###,##0.00"), 12, "D", 49)

                        'mes FINAL 13
                        supMontaLinha(locLinha, 0, 2, "D", 69)
                    End If
                Else
                    'DATA RESCISAO
                    supMontaLinha(locLinha, If(IsNull(snp("DtDMDesligamento").Value), " ", Format6(snp("DtDMDesligamento").Value, "dd/mm")), 5, "D", 38)

                    'TIPO RESCISAO
                    supMontaLinha(locLinha, snp("cdDesligamento").Value, 2, "D", 44)

                    '13º FINAL
                    If snp("MesDecimo").Value >= Month(CDate(locDtInicioTrab)) And snp("MesDecimo").Value <= Month(CDate(locdtFimTrab)) Then
                        'VL 13 FINAL
                        supMontaLinha(locLinha, Format6(snp("VlDecimoFinal").Value, "#,###,##0.00"), 12, "D", 49)

                        'mes FINAL 13
                        supMontaLinha(locLinha, snp("MesDecimo").Value, 2, "D", 69)
                    Else
                        'VL 13 FINAL
                        supMontaLinha(locLinha, Format6(0, "#,###,##0.00"), 12, "D", 49)

                        'mes FINAL 13
                        supMontaLinha(locLinha, 0, 2, "D", 69)
                    End If
                End If

                'REMUNERAÇÃO DE SETEMBRO
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 9)
                'REMUNERAÇÃO DE OUTUBRO
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 10)
                'REMUNERAÇÃO DE novembro
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 11)
                'REMUNERAÇÃO DE dezembro
                MontaSalario(Val(snp("NrMatricula").Value), Val(snp("sqContrato").Value), 12)

                ' The third value line is printed only after the MontaSalario calls for September
                ' to December have run.
                supImprimeLinha(locLinha, "")


                'TERCEIRA
                locLinha = String6(132, " ")
                'MATRICULA
                supMontaLinha(locLinha, "Matricula Prefixo Al Aviso P. Inden.", 42, "E", 26)
                ' The fourth pair carries matricula, prefix, permit flag and notice pay.
                supImprimeLinha(locLinha, "")

                locLinha = String6(132, " ")
                'MATRICULA
                supMontaLinha(locLinha, Format6(snp("NrMatricula").Value, "######") & "/" & Val(snp("sqContrato").Value), 8, "D", 27)
                supMontaLinha(locLinha, snp("NrPrefixo").Value, 2, "D", 41)
                ' The permit flag prints "1" only when InAlvara holds non-blank text. A null or
                ' blank value prints "2".
                If Not IsNull(snp("InAlvara").Value) Then
                    supMontaLinha(locLinha, If(Trim(snp("InAlvara").Value) = "", "2", "1"), 1, "D", 45)
                Else
                    supMontaLinha(locLinha, "2", 1, "D", 45)
                End If

                If locInAcerto Then
                    'AVISO PREVIO
                    If snpAcerto("cdDesligamento").Value = 0 Or snpAcerto("cdDesligamento").Value = 30 Or snpAcerto("cdDesligamento").Value = 31 Then
                        supMontaLinha(locLinha, Format6(0, "#,###,##0.00"), 12, "D", 49)
                    Else
                        supMontaLinha(locLinha, Format6(snpAcerto("VlAvisoPrevio").Value, "#,###,##0.00"), 12, "D", 49)
                    End If
                Else
                    'AVISO PREVIO
                    If snp("cdDesligamento").Value = 0 Or snp("cdDesligamento").Value = 30 Or snp("cdDesligamento").Value = 31 Then
                        supMontaLinha(locLinha, Format6(0, "#,###,##0.00"), 12, "D", 49)
                    Else
                        supMontaLinha(locLinha, Format6(snp("VlAvisoPrevio").Value, "#,###,##0.00"), 12, "D", 49)
                    End If
                End If

                supImprimeLinha(locLinha, "")

                ' One employee block has been printed, so one fewer fits on the current page.
                locLinhaImp = locLinhaImp - 1

                ' Cancellation is checked after each full block, so a cancelled report still ends
                ' with whole blocks. The report is still finalized.
                If glbRelatorioCancelado Then Exit Do
                snp.MoveNext()
            Loop

            ' Reached after the last row or a cancellation, and closes the report opened above.
            supFinalizaRelatorio()
            Exit Sub

        Catch ex As Exception
            ' Any exception, including a FormatException from ValorNumericoSQL, goes to the shared
            ' error handler and ends the handler.
            Call supTrataErro(Err, vbNullString)
            Exit Sub
        Finally
            ' Finally runs on every exit from the Try, including the early Exit Sub statements, so
            ' snp is closed whenever it was opened.
            If snp IsNot Nothing Then snp.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only digits with optional leading and trailing spaces under the invariant culture,
    ''' and returns the digits with leading zeros removed. For example, " 0123 " gives "123". Signs,
    ''' decimal points, thousands separators or mask punctuation such as "123.456" raise a
    ''' FormatException, as does empty text.
    ''' </summary>
    Private Function ValorNumericoSQL(ByVal texto As String) As String
        Return Decimal.Parse(texto, Globalization.NumberStyles.AllowLeadingWhite Or Globalization.NumberStyles.AllowTrailingWhite, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function


End Class
