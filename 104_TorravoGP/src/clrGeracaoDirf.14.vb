' Builds one fixed-width DIRF detail line per employee contract, or per external entity when the
' contract number is 9999, for base years up to 2009, and merges its monthly totals into the
' DirfAgrupada work table. MontaLinhaDetalheAte2009 first lays out a 730-character line in
' glfLinhaBordero from the current snpDirf row. It then fills the shared monthly arrays glfVl*,
' either from EntidadeExternaPagamento or through ApuraValores. Next it looks up a DirfAgrupada
' row by CPF and DIRF code: if one exists it adjusts the totals and adds them to the stored
' columns with an UPDATE, otherwise it builds an INSERT. glfGerouDetalhe is set only after a
' statement has run.
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports SULibrary
Imports VBLibrary
Imports System.Globalization


Partial Public Class clrGeracaoDirf
    Inherits SUControlador

    'Métodos Privados


    Private Sub MontaLinhaDetalheAte2009()

        ' i walks the month indexes 1 to 13, and lintI counts rows read from a recordset.
        Dim i As Short
        Dim snpContr As DAORecordset
        Dim snpPens As DAORecordset

        Dim cds As String
        Dim lintI As Short

        ' Advances the shared sequence that goes into columns 1–8, so a counter of 41 becomes 42
        ' and is written as "00000042".
        glfMes = 0
        glfNumeroSequencial = glfNumeroSequencial + 1

        ' The line starts as 730 blanks and Mid$ fills fixed 1-based columns: column 9 holds
        ' record type "2" and columns 10–23 hold the 14-digit company identifier.
        cds = Space(730)
        Mid$(cds, 1, 8) = VB6Methods.Format6(glfNumeroSequencial, "00000000", 0, 0)
        Mid$(cds, 9, 1) = "2"
        Mid$(cds, 10, 14) = VB6Methods.Format6(VB6Methods.Format6(glfCGCarquivo, "00000000000000", 0, 0), "@@@@@@@@@@@@@@", 0, 0)

        ' Columns 24–27 hold the four-digit DIRF code; the external-entity branch overwrites it,
        ' and the DirfAgrupada lookup reads it back.
        Mid$(cds, 24, 4) = VB6Methods.Format6(VB6Methods.Format6(snpDirf.Item("cddirf").Value, "0000", 0, 0), "@@@@", 0, 0)

        ' Column 28 holds the person type: an identifier longer than 11 digits (a 14-digit CNPJ)
        ' gives "2", and an 11-digit CPF gives "1".
        If VB6Methods.Len6(snpDirf.Item("nrCPF").Value) > 11 Then
            Mid$(cds, 28, 1) = "2"
        Else
            Mid$(cds, 28, 1) = "1"
        End If

        ' Columns 29–42 hold the identifier zero-padded to 14 digits; later this substring goes
        ' through Val(), which drops the leading zeros, to form the nrCPF key.
        Mid$(cds, 29, 14) = VB6Methods.Format6(VB6Methods.Format6(snpDirf.Item("nrCPF").Value, "00000000000000", 0, 0), "@@@@@@@@@@@@@@", 0, 0)

        Dim tmpNome As Object
        ' The name has its accents removed and is cleaned with LimpaDados mode 1; Mid$ then writes
        ' at most 102 characters into columns 43–144 and leaves the rest blank.
        tmpNome = funTiraAcentuacao(snpDirf.Item("nmFuncionario").Value)
        tmpNome = VB.Trim(LimpaDados(tmpNome, 1))

        Mid$(cds, 43, 102) = tmpNome
        ' Columns 688–730, which include these flags and the matricula field, become nmParte3 when
        ' a new row is inserted.
        Mid$(cds, 688, 1) = "0"
        Mid$(cds, 689, 1) = "0"
        Mid$(cds, 730, 1) = "9"

        ' Writes matricula and contract joined by a slash, so matricula 123 with contract 2 gives
        ' "123/2", cut off at 31 characters.
        Mid$(cds, 698, 31) = snpDirf.Item("cdMatricula").Value & "/" & snpDirf.Item("sqContrato").Value

        glfLinhaBordero = cds

        ' ReDim without Preserve gives new zeroed arrays with indexes 0 to 13; indexes 1–12 are
        ' months and index 13 maps to the VlMes13 columns.
        ReDim glfVlRendimento(13)
        ReDim glfVlDeducao(13)
        ReDim glfVlIR(13)
        ReDim glfVlPrevOficial(13)
        ReDim glfVlPrevFAPI(13)
        ReDim glfVlPensao(13)
        ReDim glfVlDependentes(13)

        ' These flags start False; a month whose flag is True skips the database corrections made
        ' below.
        ReDim glfTemAcertoRend(13)
        ReDim glfTemAcertoDeducao(13)
        ReDim glfTemAcertoIR(13)

        ReDim glfVlRIO(13)
        ReDim glfVlRIAP(13)
        ReDim glfVlRIIRP(13)
        ReDim glfVlRIDAC(13)
        ReDim glfVlRIBMR(13)

        ' Contract 9999 marks the external-entity case: cdMatricula carries the entity code, and
        ' cdPessoa = 0 selects the payments made to the entity itself.
        If snpDirf.Item("sqContrato").Value = 9999 Then

            ' funMontaLinhaDetalheEntidadeExternaCP appends an extra filter; if the query fails,
            ' the method leaves with no line or row written.
            If Not supCreateRecordset("Select MONTH(DtPagamento) AS Mes" & _
                              ", vlBrutoIRRF, cdFormaPagamento" & _
                              ", vlDescontoContribuicao, vlOutrasDeducoes" & _
                              ", nrDependentes" & _
                              " from EntidadeExternaPagamento" & _
                              " where cdEntidade = " & snpDirf.Item("cdMatricula").Value & _
                              " and cdPessoa = 0 " & _
                              " and year(dtPagamento) = " & glfAnoBase & _
                              funMontaLinhaDetalheEntidadeExternaCP(snpDirf.Item("cdMatricula").Value, glfAnoBase), _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpContr) Then Exit Sub

            ' Each payment adds to the slot of its payment month, so two March payments of 100 and
            ' 50 leave index 3 at 150.
            Do While Not snpContr.EOF()
                glfVlRendimento(snpContr.Item("Mes").Value) = glfVlRendimento(snpContr.Item("Mes").Value) + _
                                                              snpContr.Item("vlBrutoIRRF").Value

                Dim InDescontaIRRF As Short = 0
                ' If the payment-form lookup fails or finds no row, code 0588 goes into columns
                ' 24–27; this runs for every payment, so the last row's form decides the code.
                If Not supCreateRecordset("SELECT * " & _
                    "FROM EntidadeExternaFormaPagamento " & _
                    "WHERE cdFormaPagamento = " & snpContr.Item("cdFormaPagamento").Value, _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpPens) Then
                    Mid(glfLinhaBordero, 24, 4) = "0588"
                Else
                    Try
                        ' Exit Try still runs the Finally block, so the recordset is closed on
                        ' this path too.
                        If snpPens.EOF Then
                            Mid(glfLinhaBordero, 24, 4) = "0588"
                            Exit Try
                        End If
                        InDescontaIRRF = snpPens.Item("inDescontaIRRF").Value
                        Mid(glfLinhaBordero, 24, 4) = VB6Methods.Format6(snpPens.Item("cddirf").Value, "0000", 0, 0)
                    Finally
                        snpPens.Close()
                    End Try

                    ' This runs only when the payment-form query succeeded; glfValor then holds
                    ' contribution plus other deductions and is added to the deduction total
                    ' before 2007.
                    glfVlPrevOficial(snpContr.Item("Mes").Value) = glfVlPrevOficial(snpContr.Item("Mes").Value) + snpContr.Item("vlDescontoContribuicao").Value
                    glfValor = snpContr.Item("vlDescontoContribuicao").Value + snpContr.Item("vlOutrasDeducoes").Value

                    ' Reads the IR table row for the first day of the payment month, e.g. base
                    ' year 2008 and month 3 give '2008-3-01'; the block runs when that query
                    ' succeeds.
                    If snpContr.Item("nrDependentes").Value > 0 Then
                        'buscar valor do último dependente
                        If (Not supCreateRecordset(String.Format("SELECT * FROM IR WHERE DtReferencia = '{0}-{1}-01'", glfAnoBase, snpContr.Item("Mes").Value), _
                                                   0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, snpAcerto)) = 0 Then
                            Try
                                If Not snpAcerto.EOF Then
                                    ' When the payment form discounts IRRF, the month keeps the
                                    ' largest vlDependente × nrDependentes instead of a sum, so
                                    ' two payments with 2 dependents at 100 each leave 200, not
                                    ' 400.
                                    If InDescontaIRRF <> 0 Then
                                        glfValor = glfValor

                                        If snpAcerto.Item("vlDependente").Value * snpContr.Item("nrDependentes").Value > glfVlDependentes(snpContr.Item("Mes").Value) Then
                                            glfVlDependentes(snpContr.Item("Mes").Value) = snpAcerto.Item("vlDependente").Value * snpContr.Item("nrDependentes").Value
                                        End If
                                    End If
                                End If
                            Finally
                                snpAcerto.Close()
                            End Try
                        End If
                    End If
                End If

                ' From 2007 on, this loop adds nothing to the deduction totals.
                If glfAnoBase < 2007 Then
                    glfVlDeducao(snpContr.Item("Mes").Value) = glfVlDeducao(snpContr.Item("Mes").Value) + glfValor
                End If

                glfVlIR(snpContr.Item("Mes").Value) = glfVlIR(snpContr.Item("Mes").Value) + snpContr.Item("vlIRRF").Value
                snpContr.MoveNext()
            Loop
            snpContr.Close()
        Else
            ' For ordinary contracts, ApuraValores fills the same shared arrays.
            ApuraValores()
        End If

        ' Clears every other total for a month with no income, so deductions or tax never appear
        ' without income; the RI* arrays are left as they are.
        For i = 1 To 13
            If glfVlRendimento(i) = 0 Then
                glfVlDeducao(i) = 0
                glfVlIR(i) = 0
                glfVlPrevOficial(i) = 0
                glfVlPrevFAPI(i) = 0
                glfVlPensao(i) = 0
                glfVlDependentes(i) = 0
            End If
        Next i

        ' nmParte2 stores line columns 9–102, so its characters 16–19 are line columns 24–27, the
        ' DIRF code; when rows match, only the first by nrDetalhe is used.
        If Not supCreateRecordset("SELECT * FROM DirfAgrupada " & _
                                  "WHERE nrCPF = " & Val(Mid(glfLinhaBordero, 29, 14)) & _
                                  " AND MID(nmParte2, 16, 4) = " & Val(Mid(glfLinhaBordero, 24, 4)) & _
                                  " ORDER BY nrDetalhe", 128, _
                                  glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma, snpContr) Then Exit Sub

        ' The en-US culture makes decimals use "." in the SQL text whatever the machine locale is.
        Dim cinfo As CultureInfo = New CultureInfo("en-US")
        Dim query As StringBuilder = New StringBuilder

        With snpContr
            If Not .EOF Then 'Update
                ' Before 2007, for months with no deduction correction, subtracts the largest
                ' positive verba 1158 value of that month and floors the result at zero.
                If glfAnoBase < 2007 Then
                    For i = 1 To 12
                        If Not glfTemAcertoDeducao(i) Then
                            If Not supCreateRecordset(" Select top 1 vlMes" & i & _
                                                      " as valor FROM " & _
                                                      glfNomeTabelaDirf & _
                                                      " Where (" & _
                                                      glfNomeTabelaDirf & ".cdPessoa = " & _
                                                      snpDirf.Item("cdPessoa").Value & ")" & _
                                                      " and (" & glfNomeTabelaDirf & ".cdVerba = 1158)" & _
                                                      " and vlMes" & i & "> 0" & _
                                                    " order by vlMes" & i & " DESC", _
                                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpDed) Then Exit Sub

                            Try
                                If Not snpDed.EOF Then
                                    glfVlDeducao(i) = glfVlDeducao(i) - snpDed.Item("Valor").Value
                                    If glfVlDeducao(i) < 0 Then glfVlDeducao(i) = 0
                                End If
                            Finally
                                snpDed.Close()
                            End Try
                        End If
                    Next i

                    ' Month 13 subtracts the largest value found in any of the 13 month columns
                    ' across all verba 1299 rows, e.g. a deduction of 500 against a maximum of 650
                    ' becomes 0.
                    If Not glfTemAcertoDeducao(13) Then
                        If Not supCreateRecordset(" Select * FROM " & _
                                     glfNomeTabelaDirf & _
                                     " Where (" & _
                                     glfNomeTabelaDirf & ".cdPessoa = " & _
                                     snpDirf.Item("cdPessoa").Value & ")" & _
                                     " and (" & glfNomeTabelaDirf & ".cdVerba = 1299)", _
                                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpDed) Then Exit Sub

                        glfValor = 0

                        Try
                            Do While Not snpDed.EOF
                                If snpDed.Item("vlmes1").Value > glfValor Then glfValor = snpDed.Item("vlmes1").Value
                                If snpDed.Item("vlMes2").Value > glfValor Then glfValor = snpDed.Item("vlMes2").Value
                                If snpDed.Item("vlMes3").Value > glfValor Then glfValor = snpDed.Item("vlMes3").Value
                                If snpDed.Item("vlmes4").Value > glfValor Then glfValor = snpDed.Item("vlmes4").Value
                                If snpDed.Item("vlMes5").Value > glfValor Then glfValor = snpDed.Item("vlMes5").Value
                                If snpDed.Item("vlMes6").Value > glfValor Then glfValor = snpDed.Item("vlMes6").Value
                                If snpDed.Item("vlMes7").Value > glfValor Then glfValor = snpDed.Item("vlMes7").Value
                                If snpDed.Item("vlMes8").Value > glfValor Then glfValor = snpDed.Item("vlMes8").Value
                                If snpDed.Item("vlMes9").Value > glfValor Then glfValor = snpDed.Item("vlMes9").Value
                                If snpDed.Item("vlmes10").Value > glfValor Then glfValor = snpDed.Item("vlmes10").Value
                                If snpDed.Item("vlMes11").Value > glfValor Then glfValor = snpDed.Item("vlMes11").Value
                                If snpDed.Item("vlMes12").Value > glfValor Then glfValor = snpDed.Item("vlMes12").Value
                                If snpDed.Item("vlMes13").Value > glfValor Then glfValor = snpDed.Item("vlMes13").Value
                                snpDed.MoveNext()
                            Loop
                        Finally
                            snpDed.Close()
                        End Try

                        glfVlDeducao(13) = glfVlDeducao(13) - glfValor
                        If glfVlDeducao(13) < 0 Then glfVlDeducao(13) = 0
                    End If
                End If

                ' For months with no income correction, reads the positive verba 1000 values in
                ' ascending order and adds every row except the last (largest) one; values 100,
                ' 200, 300 add 300, and a single row adds nothing.
                For i = 1 To 13
                    If Not glfTemAcertoRend(i) Then
                        If Not supCreateRecordset(" Select vlMes" & i & _
                                                " as valor FROM " & _
                                                glfNomeTabelaDirf & _
                                                " Where cdPessoa = " & snpDirf.Item("cdPessoa").Value & _
                                                " and cdVerba = 1000" & _
                                                " and vlMes" & i & " > 0" & _
                                                " order by vlMes" & i, _
                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpDed) Then Exit Sub

                        Try
                            If Not snpDed.EOF Then
                                If snpDed.RecordCount > 1 Then
                                    For lintI = 1 To snpDed.RecordCount - 1
                                        glfVlRendimento(i) = glfVlRendimento(i) + snpDed.Item("Valor").Value
                                        snpDed.MoveNext()
                                    Next lintI
                                End If
                            End If
                        Finally
                            snpDed.Close()
                        End Try
                    End If

                Next i

                Dim sets As New List(Of String)

                For i = 1 To 13
                    Dim strVlMesI = "VlMes" & i

                    ' Scales each new total by 100 and adds the stored column, e.g. 1500.25
                    ' against a stored 20000 gives 170025; the arrays keep these combined values
                    ' for the final check.
                    glfVlRendimento(i) = glfVlRendimento(i) * 100 + .Item(strVlMesI & "Rendimento").Value
                    glfVlDeducao(i) = glfVlDeducao(i) * 100 + .Item(strVlMesI & "Deducao").Value
                    glfVlIR(i) = glfVlIR(i) * 100 + .Item(strVlMesI & "IR").Value
                    glfVlPrevOficial(i) = glfVlPrevOficial(i) * 100 + .Item(strVlMesI & "PrevOficial").Value
                    glfVlPrevFAPI(i) = glfVlPrevFAPI(i) * 100 + .Item(strVlMesI & "PrevFAPI").Value
                    glfVlPensao(i) = glfVlPensao(i) * 100 + .Item(strVlMesI & "Pensao").Value
                    glfVlDependentes(i) = glfVlDependentes(i) * 100 + .Item(strVlMesI & "Dependentes").Value
                    sets.Add((strVlMesI & "Rendimento = ") + glfVlRendimento(i).ToString(cinfo))
                    sets.Add((strVlMesI & "Deducao = ") + glfVlDeducao(i).ToString(cinfo))
                    sets.Add((strVlMesI & "IR = ") + glfVlIR(i).ToString(cinfo))
                    sets.Add((strVlMesI & "PrevOficial = ") + glfVlPrevOficial(i).ToString(cinfo))
                    sets.Add((strVlMesI & "PrevFAPI = ") + glfVlPrevFAPI(i).ToString(cinfo))
                    sets.Add((strVlMesI & "Pensao = ") + glfVlPensao(i).ToString(cinfo))
                    sets.Add((strVlMesI & "Dependentes = ") + glfVlDependentes(i).ToString(cinfo))
                    ' RIVC, RIBMR and RICAP are written as the shared arrays hold them, with no
                    ' scaling and no adding of the stored value.
                    sets.Add((strVlMesI & "RIVC = ") + glfVlRIVC(i).ToString(cinfo))
                    sets.Add((strVlMesI & "RIBMR = ") + glfVlRIBMR(i).ToString(cinfo))
                    sets.Add((strVlMesI & "RICAP=") + glfVlRICAP(i).ToString(cinfo))
                Next i
                query.AppendLine("UPDATE DirfAgrupada SET ")
                query.AppendLine(String.Join(", " & vbNewLine, sets))
                ' The UPDATE is keyed by CPF and by the nrDetalhe of the first matching row.
                query.AppendLine(" WHERE nrCPF = " & Val(Mid(glfLinhaBordero, 29, 14)))
                query.AppendLine(" AND nrDetalhe = " & .Item("nrDetalhe").Value)
            Else
                ' qfields and qvalues are built in the same order and must stay aligned index by
                ' index.
                Dim qfields As New List(Of String)
                Dim qvalues As New List(Of String)

                For i = 1 To 13
                    Dim strVlMesI = "VlMes" & i
                    qfields.Add(strVlMesI & "Rendimento")
                    qfields.Add(strVlMesI & "Deducao")
                    qfields.Add(strVlMesI & "IR")
                    qfields.Add(strVlMesI & "PrevOficial")
                    qfields.Add(strVlMesI & "PrevFAPI")
                    qfields.Add(strVlMesI & "Pensao")
                    qfields.Add(strVlMesI & "Dependentes")
                    qfields.Add(strVlMesI & "RIVC")
                    qfields.Add(strVlMesI & "RIBMR")
                    qfields.Add(strVlMesI & "RICAP")
                    ' The values are scaled by 100 only in the text; unlike the UPDATE path, the
                    ' arrays themselves stay unscaled.
                    qvalues.Add((glfVlRendimento(i) * 100).ToString(cinfo))
                    qvalues.Add((glfVlDeducao(i) * 100).ToString(cinfo))
                    qvalues.Add((glfVlIR(i) * 100).ToString(cinfo))
                    qvalues.Add((glfVlPrevOficial(i) * 100).ToString(cinfo))
                    qvalues.Add((glfVlPrevFAPI(i) * 100).ToString(cinfo))
                    qvalues.Add((glfVlPensao(i) * 100).ToString(cinfo))
                    qvalues.Add((glfVlDependentes(i) * 100).ToString(cinfo))
                    qvalues.Add((glfVlRIVC(i) * 100).ToString(cinfo))
                    qvalues.Add((glfVlRIBMR(i) * 100).ToString(cinfo))
                    qvalues.Add((glfVlRICAP(i) * 100).ToString(cinfo))
                Next i
                query.AppendLine("INSERT INTO DirfAgrupada (")
                query.AppendLine("nrCPF, ")
                query.AppendLine("nrDetalhe, ")
                query.AppendLine("nmParte1, ")
                query.AppendLine("nmParte2, ")
                query.AppendLine("nmParte3, ")
                query.AppendLine(String.Join(", " & vbNewLine, qfields))
                query.AppendLine(") VALUES (")
                query.AppendLine(Mid(glfLinhaBordero, 29, 14) & ", ")
                ' A new row always gets nrDetalhe 1, and nmParte1–3 take line columns 1–8, 9–102
                ' and 688–730, with single quotes doubled so the name cannot end the SQL literal.
                query.AppendLine("1, ")
                query.AppendLine("'" & Mid(glfLinhaBordero, 1, 8) & "', ")
                query.AppendLine("'" & Replace(Mid(glfLinhaBordero, 9, 94), "'", "''") & "', ")
                query.AppendLine("'" & Replace(Mid(glfLinhaBordero, 688, 43), "'", "''") & "', ")
                query.AppendLine(String.Join(", " & vbNewLine, qvalues))
                query.AppendLine(")")
            End If
            ' Only the lookup recordset is closed here; the built statement runs further down.
            .Close()
        End With

        ' The statement is skipped only when income totals at most 6000 and income plus tax sum to
        ' zero: income 0 with IR 0 exits and leaves glfGerouDetalhe unchanged, while income 0 with
        ' IR 50 writes.
        glfValor = glfVlRendimento.Sum()
        If glfValor <= 6000 Then
            glfValor += glfVlIR.Sum()
            If glfValor = 0 Then Exit Sub
        End If

        ' If running the statement fails, the method exits before the flag is set.
        If Not supCreateRecordset(query.ToString(), 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
        glfGerouDetalhe = True 'para poder gerar a linha do trailler

    End Sub 'MontaLinhaDetalheAte2009

End Class
