' Prints a report of employees whose personal documents repeat across people or, optionally, hold
' values the code treats as invalid, for one document type chosen by option buttons: CPF, PIS, CI,
' voter title, CTPS or identity. sbbButtonBar_Imprime builds one SQL query per type, narrowed by
' the selection object that cmdSeleciona_Click prepares and hands to the selection form, and walks
' the result grouping rows by document value with subtotal and grand-total lines. For CTPS and
' identity the query returns only grouped concatenated keys, and ImprimeCarteira or
' ImprimeIdentidade fetch and print the people of each key, using VeficaCarteira or
' VeficaIdentidade to sort rows into accepted and rejected. Page headers depend on the shared
' global glbSaltouPagina, and a work table may be created before the query and removed in the
' Finally block.
Imports VB = Microsoft.VisualBasic
Imports SULib = SULibrary.modSULIB
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrCriticasDocumentacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Selection criteria shared by cmdSeleciona_Click, which sets its flags and passes it to the
    ''' selection form, and sbbButtonBar_Imprime, which reads dtAte, inCedencia and inFuncao from it
    ''' and passes it to funSQLSelecao and to the work-table creation.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' The button bar whose extra events arrive in sbbButtonBar_OutrosEventos by name.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' The six option buttons pick the document type; Imprime tests them in the order CPF, PIS, CI,
    ''' title, CTPS, identity, so the first checked one decides both the query and how each row is
    ''' read.
    ''' </summary>
    Public WithEvents optCpf As SUControls.ISUOptionButton
    ''' <summary>
    ''' When checked, CPF, PIS and CI also list the values 0 and 99999999999, and CTPS and identity
    ''' keep keys that occur only once so the helpers can print rows that fail the character check.
    ''' </summary>
    Public WithEvents chkInvalidos As SUControls.ISUCheckBox
    Public WithEvents optPis As SUControls.ISUOptionButton
    Public WithEvents optCi As SUControls.ISUOptionButton
    Public WithEvents OptTitulo As SUControls.ISUOptionButton
    Public WithEvents optCTPS As SUControls.ISUOptionButton
    Public WithEvents OptIdentidade As SUControls.ISUOptionButton

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Only "Seleciona" is handled; any other event name falls through the Select Case and does
    ''' nothing. Errors are passed to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento

                Case "Seleciona"
                    Call Me.cmdSeleciona_Click()

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the query for the checked document type, runs it read-only and prints one group per
    ''' document value: a heading line, the people holding that value, and a Total line, ending with
    ''' Total Geral. State carried across rows: vntAnt holds the current group's value, intSaltou
    ''' forces a group start on the first row, lngSoma counts the current group and lngTotal sums
    ''' the finished groups.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        ' One 132-character print line, filled by supMontaLinha at given positions and reused for
        ' every line printed.
        Dim linha As New VB6FixedString(132)
        Dim strTabela As String

        Dim rs As DAORecordset
        Dim strQuery As String
        Dim lngSoma As Double
        Dim lngTotal As Double
        Dim intSaltou As Short
        Dim vntnr As Object
        Dim vntAnt As Object
        Dim intImprimeTitulo As Short

        rs = Nothing
        strTabela = Nothing
        strQuery = Nothing

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Verifica se não trouxe tudo => precisa de work

            strTabela = "Funcionario"
            ' The months are compared as zero-padded yyyymm strings, whose text order matches date
            ' order, e.g. "202403" < "202405". When the selection ends before the reference month
            ' or filters by cedência or função, the query is pointed at a work table built by
            ' subTabWorkFuncionarioCriacao and named "Work" plus the timer value padded to six
            ' digits.
            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyymm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) _
            Or dadosSelecaoFuncionario.inCedencia _
            Or dadosSelecaoFuncionario.inFuncao) _
            Then
                strTabela = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(strTabela, dadosSelecaoFuncionario, False, False, False)
            End If

            ' The CPF, PIS and CI branches keep employees whose number occurs more than once
            ' anywhere in Pessoa, with 0 and 99999999999 left out of the duplicate test. The
            ' subquery isn't limited to the selection, so the other holder of a duplicate may be
            ' outside it. The closing parenthesis comes after the optional invalid-value test so
            ' both alternatives sit inside one AND.
            If optCpf.Checked Then
                strQuery = "SELECT Pessoa.cdPessoa, nmPessoa, nrCpf FROM Pessoa, funcionario WHERE Pessoa.cdPessoa = funcionario.cdPessoa "
                strQuery = strQuery & " AND (nrCpf = ANY (SELECT nrCpf FROM Pessoa "
                strQuery = strQuery & " GROUP BY nrCpf HAVING COUNT(nrCpf) > 1 AND nrCpf <> 0 AND nrCpf <> 99999999999)"
                If chkInvalidos.Checked Then
                    strQuery = strQuery & " OR nrCpf = 99999999999 OR nrCpf = 0"
                End If
                strQuery = strQuery & ")"
                ' funSQLSelecao appends the selection filter; when a work table is in use,
                ' subTabWorkFuncionarioSubstituicao rewrites the whole query to use it. ORDER BY
                ' goes last so rows sharing a number arrive next to each other, which the grouping
                ' loop relies on.
                strQuery = strQuery & funSQLSelecao(strTabela, dadosSelecaoFuncionario)
                If strTabela <> "Funcionario" Then
                    strQuery = subTabWorkFuncionarioSubstituicao(strTabela, strQuery)
                End If
                strQuery = strQuery & " ORDER BY nrCpf, nmPessoa"
            ElseIf optPis.Checked Then
                strQuery = "SELECT Pessoa.cdPessoa, nmPessoa, nrPis FROM Pessoa, funcionario WHERE Pessoa.cdPessoa = funcionario.cdPessoa "
                strQuery = strQuery & " AND (nrPis = ANY (SELECT nrPis FROM Pessoa "
                strQuery = strQuery & " GROUP BY nrPis HAVING COUNT(nrPis) > 1 AND nrPis <> 0 AND nrPis <> 99999999999)"
                If chkInvalidos.Checked Then
                    strQuery = strQuery & " OR nrPis = 99999999999 OR nrPis = 0"
                End If
                strQuery = strQuery & ")"
                strQuery = strQuery & funSQLSelecao(strTabela, dadosSelecaoFuncionario)
                If strTabela <> "Funcionario" Then
                    strQuery = subTabWorkFuncionarioSubstituicao(strTabela, strQuery)
                End If
                strQuery = strQuery & " ORDER BY nrPis, nmPessoa"
            ElseIf optCi.Checked Then
                ' Contribuinte individual numbers follow the same duplicate and invalid-value
                ' pattern as CPF.
                strQuery = "SELECT Pessoa.cdPessoa, nmPessoa, nrCi FROM Pessoa, funcionario WHERE Pessoa.cdPessoa = funcionario.cdPessoa "
                strQuery = strQuery & " and (nrCi = ANY (SELECT nrCi FROM Pessoa "
                strQuery = strQuery & " GROUP BY nrCi HAVING COUNT(nrCi) > 1 AND nrCi <> 0 AND nrCi <> 99999999999)"
                If chkInvalidos.Checked Then
                    strQuery = strQuery & " OR nrCi = 99999999999 OR nrCi = 0"
                End If
                strQuery = strQuery + ")"
                strQuery = strQuery & funSQLSelecao(strTabela, dadosSelecaoFuncionario)
                If strTabela <> "Funcionario" Then
                    strQuery = subTabWorkFuncionarioSubstituicao(strTabela, strQuery)
                End If
                strQuery = strQuery & " ORDER BY nrCi, nmPessoa"
            ElseIf OptTitulo.Checked Then
                ' The voter title number follows the same pattern, with its own invalid-value
                ' constants.
                strQuery = "SELECT Pessoa.cdPessoa, nmPessoa, nrTituloEleitoral FROM Pessoa, funcionario WHERE Pessoa.cdPessoa = funcionario.cdPessoa "
                strQuery = strQuery & " and (nrTituloEleitoral = ANY (SELECT nrTituloEleitoral FROM Pessoa "
                strQuery = strQuery & " GROUP BY nrTituloEleitoral HAVING COUNT(nrTituloEleitoral) > 1 AND nrTituloEleitoral <> 0 AND nrTituloEleitoral <> 99999999999)"
                If chkInvalidos.Checked Then
                    strQuery = strQuery & " OR nrTituloEleitoral = 9999999999999 OR nrTituloEleitoral = 0"
                End If
                strQuery = strQuery + ")"
                strQuery = strQuery & funSQLSelecao(strTabela, dadosSelecaoFuncionario)
                If strTabela <> "Funcionario" Then
                    strQuery = subTabWorkFuncionarioSubstituicao(strTabela, strQuery)
                End If
                strQuery = strQuery & " ORDER BY nrTituloEleitoral, nmPessoa"
            ElseIf optCTPS.Checked Then
                ' For CTPS the query returns no people, only each distinct concatenation of
                ' number, series and state, with its count in Soma. Unchecked, HAVING > 1 keeps
                ' repeated keys only; checked, > 0 keeps every key so ImprimeCarteira can also
                ' look at singletons. GROUP BY is appended after the filter and the work-table
                ' rewrite because it must follow the WHERE clause.
                strQuery = "SELECT (nrcarteiraprof+nrseriecarteiraprof+sgestadocarteira) as NrCarteira, COUNT(nrcarteiraprof+nrseriecarteiraprof+sgestadocarteira) AS Soma FROM pessoa, funcionario WHERE Pessoa.cdPessoa = funcionario.cdPessoa"
                strQuery = strQuery & funSQLSelecao(strTabela, dadosSelecaoFuncionario)
                If strTabela <> "Funcionario" Then
                    strQuery = subTabWorkFuncionarioSubstituicao(strTabela, strQuery)
                End If
                If chkInvalidos.Checked Then
                    strQuery = strQuery + " GROUP BY (nrcarteiraprof+nrseriecarteiraprof+sgestadocarteira) HAVING COUNT((nrcarteiraprof+nrseriecarteiraprof+sgestadocarteira)) > 0"
                Else
                    strQuery = strQuery + " GROUP BY (nrcarteiraprof+nrseriecarteiraprof+sgestadocarteira) HAVING COUNT((nrcarteiraprof+nrseriecarteiraprof+sgestadocarteira)) > 1"
                End If
                strQuery = strQuery & " ORDER BY (nrcarteiraprof+nrseriecarteiraprof+sgestadocarteira)"
            ElseIf OptIdentidade.Checked Then
                ' Identity works like CTPS, keyed on number, issuing body and state together.
                strQuery = "SELECT (nrIdentidade+nmOrgaoIdentidade+sgEstadoIdentidade) as NrIdent, COUNT(nrIdentidade+nmOrgaoIdentidade+sgEstadoIdentidade) AS Soma FROM pessoa, funcionario WHERE Pessoa.cdPessoa = funcionario.cdPessoa"
                strQuery = strQuery & funSQLSelecao(strTabela, dadosSelecaoFuncionario)
                If strTabela <> "Funcionario" Then
                    strQuery = subTabWorkFuncionarioSubstituicao(strTabela, strQuery)
                End If
                If chkInvalidos.Checked Then
                    strQuery = strQuery + " GROUP BY (nrIdentidade+nmOrgaoIdentidade+sgEstadoIdentidade) HAVING COUNT((nrIdentidade+nmOrgaoIdentidade+sgEstadoIdentidade)) > 0"
                Else
                    strQuery = strQuery + " GROUP BY (nrIdentidade+nmOrgaoIdentidade+sgEstadoIdentidade) HAVING COUNT((nrIdentidade+nmOrgaoIdentidade+sgEstadoIdentidade)) > 1"
                End If
                strQuery = strQuery & " ORDER BY (nrIdentidade+nmOrgaoIdentidade+sgEstadoIdentidade)"
            End If
            ' On failure the method returns at once; the Finally block still runs, so a work table
            ' created above is removed.
            If Not supCreateRecordset(strQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, rs) Then Return

            If rs.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation + vbOKOnly)
                Return
            End If

            ' The header text carries the company name and the reference month as mm/yyyy; a False
            ' result stops before anything is printed.
            If Not supInicializaRelatorio(209, "<@" & glbNomeEmpresa & "@><@@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Return
            End If

            ' Setting glbSaltouPagina before the loop makes the first row print the column header,
            ' and intSaltou True makes the first row start a group whatever vntAnt holds.
            glbSaltouPagina = True
            intImprimeTitulo = True
            intSaltou = True
            lngTotal = 0
            lngSoma = 0

            Do While Not rs.EOF
                ' Confirming the cancel leaves the loop, but the totals and supFinalizaRelatorio
                ' below still run; declining clears the flag and printing continues.
                If glbRelatorioCancelado Then
                    If supFMsgBox("Confirma o Cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                        Exit Do
                    End If
                    glbRelatorioCancelado = False
                End If
                ' The header is printed only when glbSaltouPagina is set; intImprimeTitulo on its
                ' own does not print it.
                If glbSaltouPagina Or intImprimeTitulo Then
                    If glbSaltouPagina = True Then
                        Call supMontaLinha(linha, Space(4) & "Nome" & Space(66) & "Código", 132, "E", 1)
                        Call supImprimeLinha(linha.Value, "")
                    End If
                End If
                ' vntnr takes the current row's value from the column that matches the checked
                ' option, so it can be compared with the previous group's value.
                If optCpf.Checked Then
                    vntnr = rs("nrCPF").Value
                ElseIf optPis.Checked Then
                    vntnr = rs("NrPis").Value
                ElseIf optCi.Checked Then
                    vntnr = rs("NrCI").Value
                ElseIf OptTitulo.Checked Then
                    vntnr = rs("NrTituloEleitoral").Value
                ElseIf optCTPS.Checked Then
                    vntnr = rs("NrCarteira").Value
                ElseIf OptIdentidade.Checked Then
                    vntnr = rs("NrIdent").Value
                End If

                ' A group starts on a value change or on the first row. The finished count is
                ' added to lngTotal first; its Total line prints only past the first row and when
                ' someone was counted. Example: CPF groups A with 2 people and B with 3: the first
                ' row adds 0, the third row adds 2 and prints Total: 2, and after the loop 3 more
                ' are added, printing Total: 3 and Total Geral: 5.
                If vntAnt <> vntnr Or intSaltou Then
                    lngTotal = lngTotal + lngSoma
                    If Not intSaltou And lngSoma > 0 Then
                        Call supMontaLinha(linha, "Total: " & lngSoma, 50, "E", 1)
                        Call supImprimeLinha(linha.Value, "")
                        lngSoma = 0
                        Call supImprimeLinha("", "")
                    End If
                    If optCpf.Checked Then
                        ' A zero CPF prints a fixed all-zero mask. Otherwise the last two
                        ' characters become the part after the dash and the rest goes through the
                        ' nine-digit mask: up to 9 characters uses positions 1-7 and 8-9, 10
                        ' characters uses 1-8 and 9-10, longer uses 1-9 and 10-11. Example:
                        ' 12345678901 gives 123456789 and 01.
                        If rs("nrCPF").Value = 0 Then
                            Call supMontaLinha(linha, "CPF: 000.000.000-00", 50, "E", 1)
                        Else
                            If VB6Methods.Len6(rs("nrCPF").Value) < 10 Then
                                Call supMontaLinha(linha, "CPF: " & VB6Methods.Format6(Mid(rs("nrCPF").Value, 1, 7), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs("nrCPF").Value, 8, 2), "00", 0, 0), 50, "E", 1)
                            ElseIf VB6Methods.Len6(rs("nrCPF").Value) < 11 Then
                                Call supMontaLinha(linha, "CPF: " & VB6Methods.Format6(Mid(rs("nrCPF").Value, 1, 8), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs("nrCPF").Value, 9, 2), "00", 0, 0), 50, "E", 1)
                            Else
                                Call supMontaLinha(linha, "CPF: " & VB6Methods.Format6(Mid(rs("nrCPF").Value, 1, 9), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs("nrCPF").Value, 10, 2), "00", 0, 0), 50, "E", 1)
                            End If
                        End If
                        ' vntAnt is set from the row that opened the group, so later rows with the
                        ' same value stay in it.
                        vntAnt = rs("nrCPF").Value
                        Call supImprimeLinha(linha.Value, "")
                        intSaltou = 0
                    ElseIf optPis.Checked Then
                        ' PIS/PASEP numbers are split and masked exactly like CPF.
                        If rs("NrPis").Value = 0 Then
                            Call supMontaLinha(linha, "PIS/PASEP: 000.000.000-00", 50, "E", 1)
                        Else
                            If VB6Methods.Len6(rs("NrPis").Value) < 10 Then
                                Call supMontaLinha(linha, "PIS/PASEP: " & VB6Methods.Format6(Mid(rs("NrPis").Value, 1, 7), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs("NrPis").Value, 8, 2), "00", 0, 0), 50, "E", 1)
                            ElseIf VB6Methods.Len6(rs("NrPis").Value) < 11 Then
                                Call supMontaLinha(linha, "PIS/PASEP: " & VB6Methods.Format6(Mid(rs("NrPis").Value, 1, 8), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs("NrPis").Value, 9, 2), "00", 0, 0), 50, "E", 1)
                            Else
                                Call supMontaLinha(linha, "PIS/PASEP: " & VB6Methods.Format6(Mid(rs("NrPis").Value, 1, 9), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs("NrPis").Value, 10, 2), "00", 0, 0), 50, "E", 1)
                            End If
                        End If
                        vntAnt = rs("NrPis").Value
                        Call supImprimeLinha(linha.Value, "")
                        intSaltou = 0
                    ElseIf optCi.Checked Then
                        ' CI and title numbers are printed as stored, with no mask.
                        Call supMontaLinha(linha, "Contribuinte Individual: " & rs("NrCI").Value, 50, "E", 1)
                        vntAnt = rs("NrCI").Value
                        Call supImprimeLinha(linha.Value, "")
                        intSaltou = 0
                    ElseIf OptTitulo.Checked Then
                        Call supMontaLinha(linha, "Título Eleitoral: " & rs("NrTituloEleitoral").Value, 50, "E", 1)
                        vntAnt = rs("NrTituloEleitoral").Value
                        Call supImprimeLinha(linha.Value, "")
                        intSaltou = 0
                    ElseIf optCTPS.Checked Then
                        ' For CTPS and identity the helper prints the whole group, heading
                        ' included, and returns how many people it printed. That count becomes
                        ' lngSoma, so the next group change or the end of the loop prints its
                        ' Total; a group where the helper printed nobody gets no Total line.
                        lngSoma = ImprimeCarteira(rs("NrCarteira").Value, rs("Soma").Value)
                        vntAnt = rs("NrCarteira").Value
                        intSaltou = 0
                    ElseIf OptIdentidade.Checked Then
                        lngSoma = ImprimeIdentidade(rs("NrIdent").Value, rs("Soma").Value)
                        vntAnt = rs("NrIdent").Value
                        intSaltou = 0
                    End If
                End If
                ' Detail lines are printed here only for the per-person queries, since CTPS and
                ' identity rows are keys already printed by the helpers. The name goes at position
                ' 5 with width 60, and the code at 67 with width 14, ending at column 80 where the
                ' header's Código label also ends.
                If Not optCTPS.Checked And Not OptIdentidade.Checked Then
                    Call supMontaLinha(linha, rs("nmPessoa").Value, 60, "E", 5)
                    Call supMontaLinha(linha, VB6Methods.Format6(rs("cdPessoa").Value, "############0", 0, 0), 14, "D", 67)
                    Call supImprimeLinha(linha.Value, "")
                    lngSoma = lngSoma + 1
                    ' After each detail line the column header is repeated whenever the
                    ' glbSaltouPagina flag is set.
                    If glbSaltouPagina Then
                        Call supMontaLinha(linha, Space(4) & "Nome" & Space(66) & "Código", 132, "E", 1)
                        Call supImprimeLinha(linha.Value, "")
                    End If
                End If
                rs.MoveNext()
            Loop
            ' The last group is closed here because no later value change will close it.
            lngTotal = lngTotal + lngSoma
            If lngSoma > 0 Then
                Call supMontaLinha(linha, "Total: " & lngSoma, 50, "E", 1)
                Call supImprimeLinha(linha.Value, "")
                Call supImprimeLinha("", "")
            End If

            ' Total Geral appears only if at least one group counted someone.
            If lngTotal > 0 Then
                Call supMontaLinha(linha, "Total Geral: " & lngTotal, 50, "E", 1)
                Call supImprimeLinha(linha.Value, "")
            End If

            Call supFinalizaRelatorio(Nothing)

            Return

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

            Return
        Finally
            ' Cleanup runs on every exit, early returns and errors included: the recordset is
            ' closed if it was opened, any work table is removed and the pointer is restored.
            If rs IsNot Nothing Then
                rs.Close()
            End If
            If strTabela <> "Funcionario" Then
                Call subTabWorkFuncionarioDelecao(strTabela)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Clears the form with LimpaFormNovo, then makes CPF the checked document type and unchecks
    ''' the other options and the invalid-values box.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        ' Inicializa formulário
        Try
            LimpaFormNovo(Me.Form)
            optCpf.Value = True
            optCi.Value = False
            optCTPS.Value = False
            OptIdentidade.Value = False
            OptTitulo.Value = False
            optPis.Value = False
            chkInvalidos.Checked = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets "S"/"N" display flags, inDemitidosMes zero and inopcaoQuebra True on the shared
    ''' selection object before showing the selection form with it; Imprime later reads that same
    ''' object.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inDemitidosMes = 0

            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inopcaoQuebra = True
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the standard form properties; the pointer is set to hourglass and straight back to
    ''' default.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints one CTPS group by reading every Pessoa row whose concatenated number, series and
    ''' state equal PNrCarteira, ordered by name. A row is printed when VeficaCarteira accepts it
    ''' and PSoma, the main query's count for the key, is above 1, or when VeficaCarteira rejects it
    ''' and chkInvalidos is checked. Returns the number of people printed, or 0 if the query fails
    ''' or finds no row.
    ''' </summary>
    Private Function ImprimeCarteira(ByVal PNrCarteira As String, ByVal PSoma As Double) As Double

        Dim rsCarteira As DAORecordset = Nothing
        Dim linha As New VB6FixedString(132)
        Dim strQuery As String
        Dim lngSoma As Double
        Dim intImprime As Short

        lngSoma = 0
        ' intImprime keeps the CTPS heading to one print, just before the first row that is
        ' printed; if no row qualifies, neither heading nor Total appears.
        intImprime = True
        linha.Value = ""

        ' The key goes inside a double-quoted SQL literal, so each double quote in it is doubled
        ' first. The WHERE uses the same concatenation as the main GROUP BY so the same rows
        ' match, but it isn't joined to funcionario or the selection, so every person holding the
        ' key is listed.
        strQuery = String.Format(
        "SELECT 
                cdPessoa
                ,NmPessoa
                ,nrcarteiraprof
                ,nrseriecarteiraprof
                ,sgestadocarteira 
            FROM Pessoa
            WHERE (nrcarteiraprof+nrseriecarteiraprof+sgestadocarteira)= ""{0}""
            ORDER BY NmPessoa", VB.Replace(PNrCarteira, """", """"""))
        If Not supCreateRecordset(strQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, rsCarteira) Then
            ImprimeCarteira = 0
            Exit Function
        End If
        If rsCarteira.EOF Then
            ImprimeCarteira = 0
            Exit Function
        End If
        Try
            Do While Not rsCarteira.EOF
                ' Accepted rows print only when the key occurred more than once in the main query;
                ' with chkInvalidos checked that query also returns single keys, and those rows
                ' are skipped here.
                If VeficaCarteira(rsCarteira("NrCarteiraProf").Value, rsCarteira("nrseriecarteiraprof").Value, rsCarteira("sgEstadoCarteira").Value) Then
                    If PSoma > 1 Then
                        If intImprime Then
                            Call supMontaLinha(linha, "CTPS: " & rsCarteira("NrCarteiraProf").Value & "  Série: " & rsCarteira("nrseriecarteiraprof").Value & "  UF: " & rsCarteira("sgEstadoCarteira").Value, 132, "E", 1)
                            Call supImprimeLinha(linha.Value, "")

                            If glbSaltouPagina Then
                                Call supMontaLinha(linha, Space(4) & "Nome" & Space(66) & "Código", 132, "E", 1)
                                Call supImprimeLinha(linha.Value, "")
                            End If

                            intImprime = False
                        End If
                        ' Detail lines use the same positions as the main loop, followed by the
                        ' same header repeat on glbSaltouPagina.
                        Call supMontaLinha(linha, rsCarteira("nmPessoa").Value, 60, "E", 5)
                        Call supMontaLinha(linha, VB6Methods.Format6(rsCarteira("cdPessoa").Value, "############0", 0, 0), 14, "D", 67)
                        Call supImprimeLinha(linha.Value, "")
                        lngSoma = lngSoma + 1
                        If glbSaltouPagina Then
                            Call supMontaLinha(linha, Space(4) & "Nome" & Space(66) & "Código", 132, "E", 1)
                            Call supImprimeLinha(linha.Value, "")
                        End If
                    End If
                ElseIf chkInvalidos.Checked Then
                    If intImprime Then
                        Call supMontaLinha(linha, "CTPS: " & rsCarteira("NrCarteiraProf").Value & "  Série: " & rsCarteira("nrseriecarteiraprof").Value & "  UF: " & rsCarteira("sgEstadoCarteira").Value, 132, "E", 1)
                        Call supImprimeLinha(linha.Value, "")

                        If glbSaltouPagina = True Then
                            Call supMontaLinha(linha, Space(4) & "Nome" & Space(66) & "Código", 132, "E", 1)
                            Call supImprimeLinha(linha.Value, "")
                        End If

                        intImprime = False
                    End If
                    Call supMontaLinha(linha, rsCarteira("nmPessoa").Value, 60, "E", 5)
                    Call supMontaLinha(linha, VB6Methods.Format6(rsCarteira("cdPessoa").Value, "############0", 0, 0), 14, "D", 67)
                    Call supImprimeLinha(linha.Value, "")
                    lngSoma = lngSoma + 1
                    If glbSaltouPagina Then
                        Call supMontaLinha(linha, Space(4) & "Nome" & Space(66) & "Código", 132, "E", 1)
                        Call supImprimeLinha(linha.Value, "")
                    End If
                End If
                rsCarteira.MoveNext()
            Loop
        Finally
            ' The recordset is closed once the loop ends or fails; the count is returned only
            ' after that.
            rsCarteira.Close()
        End Try
        ImprimeCarteira = lngSoma
    End Function

    ''' <summary>
    ''' Prints one identity group in the same way as ImprimeCarteira, using VeficaIdentidade and the
    ''' number, issuing body and state. The heading puts them at positions 1, 28 and 62 with widths
    ''' 26, 33 and 10, and the name is cut to 60 characters.
    ''' </summary>
    Private Function ImprimeIdentidade(ByVal PNrIdentidade As String, ByVal PSoma As Double) As Double
        Dim rsIdentidade As DAORecordset = Nothing
        Dim strQuery As String
        Dim lngSoma As Double
        Dim intImprime As Short
        Dim linha As New VB6FixedString(132)

        lngSoma = 0
        intImprime = True
        linha.Value = ""

        strQuery = String.Format(
        "SELECT 
                cdPessoa
                ,NmPessoa
                ,nrIdentidade
                ,nmOrgaoIdentidade
                ,sgestadoIdentidade 
            FROM Pessoa
            WHERE(nrIdentidade+nmOrgaoIdentidade+sgEstadoIdentidade) = ""{0}""
            ORDER BY NmPessoa", VB.Replace(PNrIdentidade, """", """"""))

        ' A failed query returns 0 before the Try, because there is no recordset to close.
        If Not supCreateRecordset(strQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, rsIdentidade) Then
            ImprimeIdentidade = 0
            Exit Function
        End If

        Try
            ' The empty check sits inside the Try, so the Finally closes the recordset on this
            ' path too.
            If rsIdentidade.EOF Then
                ImprimeIdentidade = 0
                Exit Function
            End If
            Do While Not rsIdentidade.EOF
                If VeficaIdentidade(rsIdentidade("NrIdentidade").Value, rsIdentidade("NmOrgaoIdentidade").Value, rsIdentidade("sgEstadoIdentidade").Value) Then
                    If PSoma > 1 Then
                        If intImprime Then
                            Call supMontaLinha(linha, "Identidade: " & rsIdentidade("NrIdentidade").Value, 26, "E", 1)
                            Call supMontaLinha(linha, "Órgão Emissor: " & rsIdentidade("NmOrgaoIdentidade").Value, 33, "E", 28)
                            Call supMontaLinha(linha, "UF: " & rsIdentidade("sgEstadoIdentidade").Value, 10, "E", 62)
                            Call supImprimeLinha(linha.Value, "")

                            If glbSaltouPagina Then
                                Call supMontaLinha(linha, Space(4) & "Nome" & Space(66) & "Código", 132, "E", 1)
                                Call supImprimeLinha(linha.Value, "")
                            End If

                            intImprime = False
                        End If
                        Call supMontaLinha(linha, Mid(rsIdentidade("nmPessoa").Value, 1, 60), 60, "E", 5)
                        Call supMontaLinha(linha, VB6Methods.Format6(rsIdentidade("cdPessoa").Value, "############0", 0, 0), 14, "D", 67)
                        Call supImprimeLinha(linha.Value, "")
                        lngSoma = lngSoma + 1
                        If glbSaltouPagina Then
                            Call supMontaLinha(linha, Space(4) & "Nome" & Space(66) & "Código", 132, "E", 1)
                            Call supImprimeLinha(linha.Value, "")
                        End If
                    End If
                ElseIf chkInvalidos.Checked Then
                    If intImprime Then
                        Call supMontaLinha(linha, "Identidade: " & rsIdentidade("NrIdentidade").Value, 26, "E", 1)
                        Call supMontaLinha(linha, "Órgão Emissor: " & rsIdentidade("NmOrgaoIdentidade").Value, 33, "E", 28)
                        Call supMontaLinha(linha, "UF: " & rsIdentidade("sgEstadoIdentidade").Value, 10, "E", 62)
                        Call supImprimeLinha(linha.Value, "")

                        If glbSaltouPagina Then
                            Call supMontaLinha(linha, Space(4) & "Nome" & Space(66) & "Código", 132, "E", 1)
                            Call supImprimeLinha(linha.Value, "")
                        End If

                        intImprime = False
                    End If
                    Call supMontaLinha(linha, Mid(rsIdentidade("nmPessoa").Value, 1, 60), 60, "E", 5)
                    Call supMontaLinha(linha, VB6Methods.Format6(rsIdentidade("cdPessoa").Value, "############0", 0, 0), 14, "D", 67)
                    Call supImprimeLinha(linha.Value, "")
                    lngSoma = lngSoma + 1
                    If glbSaltouPagina Then
                        Call supMontaLinha(linha, Space(4) & "Nome" & Space(66) & "Código", 132, "E", 1)
                        Call supImprimeLinha(linha.Value, "")
                    End If
                End If
                rsIdentidade.MoveNext()
            Loop
        Finally
            rsIdentidade.Close()
        End Try
        ImprimeIdentidade = lngSoma
    End Function

    ''' <summary>
    ''' Returns True (-1 as Short) only when number, series and state all pass, and checks each
    ''' field only after the one before it passed. A trimmed field passes at its first character
    ''' that is not 9, 0 or a space, or once both a 9 and a 0 have been seen; a field of only 9s,
    ''' only 0s or nothing fails. Examples: "12345" passes at '1', "900" passes at its first 0,
    ''' "9999" fails.
    ''' </summary>
    Private Function VeficaCarteira(ByVal Pnr As String, ByVal PSerie As String, ByVal PSigla As String) As Short
        Dim intCont As Short
        Dim intVerifica As Short
        Dim intLetra99 As Short
        Dim intLetra00 As Short
        Dim intLen As Short
        Dim strLetra As String

        intVerifica = False
        intLetra99 = False
        intLetra00 = False
        intLen = VB6Methods.Len6(Trim(Pnr))

        For intCont = 1 To intLen
            strLetra = Mid(Trim(Pnr), intCont, 1)

            If strLetra <> "9" And strLetra <> "0" And strLetra <> " " Then
                intVerifica = True
                ' Setting the counter to intLen ends the loop after this pass, because Next then
                ' moves it past the limit.
                intCont = intLen
            ElseIf strLetra = "9" Then
                intLetra99 = True
            ElseIf strLetra = "0" Then
                intLetra00 = True
            End If

            ' Having seen both digits counts as a pass; later characters can't turn the flag back
            ' to False.
            If intLetra99 And intLetra00 Then
                intVerifica = True
            End If
        Next intCont

        ' The series is checked only if the number passed, with the flags reset so its result
        ' depends on the series alone.
        If intVerifica Then
            intVerifica = False
            intLetra99 = False
            intLetra00 = False
            intLen = VB6Methods.Len6(Trim(PSerie))

            For intCont = 1 To intLen
                strLetra = Mid(Trim(PSerie), intCont, 1)

                If strLetra <> "9" And strLetra <> "0" And strLetra <> " " Then
                    intVerifica = True
                    intCont = intLen
                ElseIf strLetra = "9" Then
                    intLetra99 = True
                ElseIf strLetra = "0" Then
                    intLetra00 = True
                End If

                If intLetra99 And intLetra00 Then
                    intVerifica = True
                End If
            Next intCont
        End If

        ' The state is checked last under the same rule, and its result becomes the function's
        ' result.
        If intVerifica Then
            intVerifica = False
            intLetra99 = False
            intLetra00 = False
            intLen = VB6Methods.Len6(Trim(PSigla))

            For intCont = 1 To intLen
                strLetra = Mid(Trim(PSigla), intCont, 1)

                If strLetra <> "9" And strLetra <> "0" And strLetra <> " " Then
                    intVerifica = True
                    intCont = intLen
                ElseIf strLetra = "9" Then
                    intLetra99 = True
                ElseIf strLetra = "0" Then
                    intLetra00 = True
                End If

                If intLetra99 And intLetra00 Then
                    intVerifica = True
                End If
            Next intCont
        End If

        VeficaCarteira = intVerifica

    End Function

    ''' <summary>
    ''' Applies the same character rule as VeficaCarteira to identity number, issuing body and state
    ''' in turn; a field that fails stops the others from being checked and the result is False.
    ''' </summary>
    Private Function VeficaIdentidade(ByVal Pnr As String, ByVal POrgao As String, ByVal PSigla As String) As Short
        Dim intCont As Short
        Dim intVerifica As Short
        Dim intLetra99 As Short
        Dim intLetra00 As Short
        Dim intLen As Short
        Dim strLetra As String

        intVerifica = False
        intLetra99 = False
        intLetra00 = False
        intLen = VB6Methods.Len6(Trim(Pnr))

        For intCont = 1 To intLen
            strLetra = Mid(Trim(Pnr), intCont, 1)

            If strLetra <> "9" And strLetra <> "0" And strLetra <> " " Then
                intVerifica = True
                intCont = intLen
            ElseIf strLetra = "9" Then
                intLetra99 = True
            ElseIf strLetra = "0" Then
                intLetra00 = True
            End If

            If intLetra99 And intLetra00 Then
                intVerifica = True
            End If
        Next intCont

        If intVerifica Then
            intVerifica = False
            intLetra99 = False
            intLetra00 = False
            intLen = VB6Methods.Len6(Trim(POrgao))

            For intCont = 1 To intLen
                strLetra = Mid(Trim(POrgao), intCont, 1)

                If strLetra <> "9" And strLetra <> "0" And strLetra <> " " Then
                    intVerifica = True
                    intCont = intLen
                ElseIf strLetra = "9" Then
                    intLetra99 = True
                ElseIf strLetra = "0" Then
                    intLetra00 = True
                End If

                If intLetra99 And intLetra00 Then
                    intVerifica = True
                End If
            Next intCont
        End If

        If intVerifica Then
            intVerifica = False
            intLetra99 = False
            intLetra00 = False
            intLen = VB6Methods.Len6(Trim(PSigla))

            For intCont = 1 To intLen
                strLetra = Mid(Trim(PSigla), intCont, 1)

                If strLetra <> "9" And strLetra <> "0" And strLetra <> " " Then
                    intVerifica = True
                    intCont = intLen
                ElseIf strLetra = "9" Then
                    intLetra99 = True
                ElseIf strLetra = "0" Then
                    intLetra00 = True
                End If

                If intLetra99 And intLetra00 Then
                    intVerifica = True
                End If
            Next intCont
        End If

        VeficaIdentidade = intVerifica

    End Function

End Class
