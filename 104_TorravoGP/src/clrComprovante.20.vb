' Prints, and optionally records, the alimony-pension beneficiaries section of an income statement
' for one person. It first works out which of the person's matriculas to use, then filters the
' beneficiary recordset to them. For each beneficiary it prints one fixed-width line with name and
' CPF, plus a payroll total and a 13th-salary total. From base year 2016 on, these totals come
' from grouped DirfValor queries and adjustment lookups; before 2016 they come from filtered
' payroll-sheet rows. It relies on class-level recordsets, counters and line buffers such as
' LocSeq, locLinha and locconta2 that other members share.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrComprovante
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Produces the "Beneficiários" block: an optional statement subtopic (topic 7, subtopic 99)
    ''' when parIDComprovanteRendimento is positive, then a numbered heading and one printed line
    ''' per distinct beneficiary. Each printed line is also stored as a subtopic item. The query
    ''' table names are built from both mskAnoBase.Text and parAnoBase, so both must hold the base
    ''' year. parcdMatricula and parsqContrato select the contract whose adjustments are looked up.
    ''' </summary>
    Private Sub subImprimeBeneficiarios_Comprovante_Extrato(ByVal parIDComprovanteRendimento As Integer, _
                                                            ByVal parAnoBase As Short, _
                                                            ByVal parcdPessoa As Double, _
                                                            ByVal parcdMatricula As Double, _
                                                            ByVal parsqContrato As Short)

        ' levanta os funcionarios com mais de uma matricula
        Dim locMatric As Integer
        Dim locContr As Short
        ' Finds the person's matriculas that match more than one joined row in LocTabelaWork2 ×
        ' DirfValor<year>. A matricula with only one joined row is not returned.
        glbSQL = "SELECT DISTINCT DirfValor" & Val(mskAnoBase.Text) & ".cdmatricula"
        glbSQL = glbSQL & " From " & LocTabelaWork2 & ", DirfValor" & Val(mskAnoBase.Text)
        glbSQL = glbSQL & " Where (" & LocTabelaWork2 & ".cdPessoa = DirfValor" & Val(mskAnoBase.Text) & ".cdPessoa)"
        glbSQL = glbSQL & "   and DirfValor" & Val(mskAnoBase.Text) & ".cdPessoa = " & parcdPessoa
        glbSQL = glbSQL & " GROUP BY DirfValor" & Val(mskAnoBase.Text) & ".cdmatricula"
        glbSQL = glbSQL & " Having Count(DirfValor" & Val(mskAnoBase.Text) & ".cdMatricula) > 1"
        ' When the query cannot be opened, the mouse pointer is restored and nothing is printed;
        ' the rows are read from glbSnapShot right after this call.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' levanta as matriculas do titular e guarda para filtrar trabalhadores a serem impressos
        LocMatriculasTitular = ""
        ' Joins the matriculas into a comma list such as "101, 205" for SQL IN clauses.
        ' LocMatriculasTitular stays empty only when the query returned no rows.
        While Not glbSnapShot.EOF
            If LocMatriculasTitular <> "" Then
                LocMatriculasTitular = LocMatriculasTitular & ", "
            End If
            LocMatriculasTitular = LocMatriculasTitular & glbSnapShot("cdMatricula").Value
            glbSnapShot.MoveNext()
        End While
        ' The IN list is used only when two or more matriculas were found; with one or none, the
        ' beneficiaries are filtered by the caller's matricula instead. LocMatriculasTitular is
        ' still non-empty with a single entry, and later clauses test that instead.
        If glbSnapShot.RecordCount > 1 Then
            snpFilterBenef.Filter = "cdMatricula in (" & LocMatriculasTitular & ")"
        Else
            snpFilterBenef.Filter = "cdMatricula = " & parcdMatricula
        End If
        glbSnapShot.Close()

        ' Beneficiary rows matching the filter; several rows may share one cdBeneficiario, for
        ' example one per verba or contract.
        snpwkDirfVerba = snpFilterBenef.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        locconta2 = 0
        ' The statement subtopic header is created only when there is at least one beneficiary row
        ' to list under it.
        If parIDComprovanteRendimento > 0 Then
            If Not snpwkDirfVerba.EOF Then
                Call GeraComprovateRendimentoSubTopicos(parIDComprovanteRendimento, 7, 99, "Beneficiários de Pensão Alimentícia", "", "", "", "")
            End If
        End If

        Dim locCPFBenef As String = ""
        Dim locCod As Short = 0
        ' locCod holds the last printed beneficiary code and starts at 0, so a first row with
        ' cdBeneficiario 0 counts as already printed.
        While Not snpwkDirfVerba.EOF
            locCPFBenef = ""
            ' Only a change of beneficiary code triggers output, so repeated rows are skipped only
            ' when they are adjacent in the recordset's order.
            If locCod <> snpwkDirfVerba("cdBeneficiario").Value Then
                locconta2 = locconta2 + 1
                glbSQL = ""
                ' The numbered heading is printed once, before the first beneficiary, and advances
                ' the shared section counter LocSeq.
                If locconta2 <= 1 Then
                    LocSeq = LocSeq + 1
                    glbSQL = Format6(LocSeq, "00", 0, 0) & "-Beneficiários  "
                    Call supMontaLinha(locLinha, glbSQL, 132, "E", 1)
                    Call ImprimeGravaLinha(locLinha, "")
                End If
                glbSQL = "   "
                ' The name is uppercased, cut to 50 characters and space-padded to exactly 50, so
                ' the CPF always starts in the same column.
                glbSQL = glbSQL & Mid(Trim(UCase(snpwkDirfVerba("nmBeneficiario").Value)), 1, 50) & Space(50 - Len6(Mid(Trim(UCase(snpwkDirfVerba("nmBeneficiario").Value)), 1, 50))) & " "
                ' A zero CPF is printed as all zeros, both on the line and in the stored item.
                If snpwkDirfVerba("nrCPF").Value = 0 Then
                    glbSQL = glbSQL & "000.000.000-00"
                    locCPFBenef = "000.000.000-00"
                Else
                    ' The CPF is numeric, so leading zeros are lost; the split point depends on
                    ' the digit count, and the mask restores the zeros. Example: 1234567890 has 10
                    ' digits, so the first 8 digits "12345678" become "012,345,678" and the last
                    ' two give "-90"; an 11-digit value splits 9 + 2.
                    If Len6(snpwkDirfVerba("nrCPF").Value) < 10 Then
                        glbSQL = glbSQL & Format6(Mid(snpwkDirfVerba("nrCPF").Value, 1, 7), "000,000,000", 0, 0) & "-" & Format6(Mid(snpwkDirfVerba("nrCPF").Value, 8, 2), "00", 0, 0)
                        locCPFBenef = Format6(Mid(snpwkDirfVerba("nrCPF").Value, 1, 7), "000,000,000", 0, 0) & "-" & Format6(Mid(snpwkDirfVerba("nrCPF").Value, 8, 2), "00", 0, 0)
                    ElseIf Len6(snpwkDirfVerba("nrCPF").Value) < 11 Then
                        glbSQL = glbSQL & Format6(Mid(snpwkDirfVerba("nrCPF").Value, 1, 8), "000,000,000", 0, 0) & "-" & Format6(Mid(snpwkDirfVerba("nrCPF").Value, 9, 2), "00", 0, 0)
                        locCPFBenef = Format6(Mid(snpwkDirfVerba("nrCPF").Value, 1, 8), "000,000,000", 0, 0) & "-" & Format6(Mid(snpwkDirfVerba("nrCPF").Value, 9, 2), "00", 0, 0)
                    Else
                        glbSQL = glbSQL & Format6(Mid(snpwkDirfVerba("nrCPF").Value, 1, 9), "000,000,000", 0, 0) & "-" & Format6(Mid(snpwkDirfVerba("nrCPF").Value, 10, 2), "00", 0, 0)
                        locCPFBenef = Format6(Mid(snpwkDirfVerba("nrCPF").Value, 1, 9), "000,000,000", 0, 0) & "-" & Format6(Mid(snpwkDirfVerba("nrCPF").Value, 10, 2), "00", 0, 0)
                    End If
                End If
                ' Payroll value section. It runs for base years from 2016 on, or for earlier years
                ' while the payroll-sheet filter still has a current row.
                If Val(parAnoBase) >= 2016 OrElse Not snpFilterFichaBenef.EOF Then
                    ' This matricula clause is kept only by the pre-2016 branch; the 2016+ branch
                    ' below replaces locSQL with a full query.
                    If LocMatriculasTitular <> "" Then
                        locSQL = "    cdMatricula in( " & LocMatriculasTitular & ")"
                    Else
                        locSQL = "    cdMatricula = " & snpFuncionario("cdMatricula").Value
                    End If
                    If Val(mskAnoBase.Text) >= 2016 Then
                        ' Sums each monthly column per matricula, contract and verba, so the loop
                        ' below sees one row per group instead of raw rows.
                        locSQL = "SELECT  cdMatricula ,sqContrato  ,CdPessoa ,cdTopico ,cdSubTopico ,cdVerba  ,SUM(VlMes1) AS VlMes1,"
                        locSQL = locSQL & " SUM(VlMes2) VLMES2, SUM(VlMes3) AS VLMES3, SUM(VlMes4) AS VLMES4, SUM(VlMes5) AS VLMES5,"
                        locSQL = locSQL & " SUM(VlMes6) AS VLMES6, SUM(VlMes7) AS VLMES7, SUM(VlMes8) AS VLMES8, SUM(VlMes9) AS VLMES9,"
                        locSQL = locSQL & " SUM(VlMes10) AS VLMES10, SUM(VlMes11) AS VLMES11, SUM(VlMes12) AS VLMES12, SUM(VlMes13) AS VLMES13,"
                        locSQL = locSQL & " cdTipoRegistro, InControle  ,cdBeneficiario"
                        locSQL = locSQL & " FROM DirfValor" & parAnoBase
                        locSQL = locSQL & " WHERE cdpessoa = " & parcdPessoa

                        If locCod = snpwkDirfVerba("cdBeneficiario").Value And locMatric = snpwkDirfVerba("cdMatricula").Value And locContr = snpwkDirfVerba("sqContrato").Value Then
                            locSQL = locSQL & " and ( cdMatricula = " & locMatric
                            locSQL = locSQL & " and   sqContrato = " & locContr & " ) "
                        End If
                        ' Topic 3, subtopic 4 are the rows this code treats as the beneficiary's
                        ' payroll amounts; the 13th salary uses topic 5, subtopic 9 further down.
                        locSQL = locSQL & " and cdTopico = 3 and cdsubtopico = 4 "
                        locSQL = locSQL & " and cdbeneficiario = " & snpwkDirfVerba("cdBeneficiario").Value
                        locSQL = locSQL & " GROUP BY cdMatricula ,sqContrato  ,CdPessoa ,cdTopico ,cdSubTopico ,cdVerba, cdTipoRegistro, InControle  ,cdBeneficiario"
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then
                            Exit Sub
                        End If

                    Else
                        ' Before 2016, payroll-sheet rows with calculation type 9 are matched on
                        ' the beneficiary and on either the regular verba or the vacation verba of
                        ' the current row.
                        locSQL = locSQL & " and Tpcalculo = 9 "
                        locSQL = locSQL & " and cdbeneficiario = " & snpwkDirfVerba("cdBeneficiario").Value
                        locSQL = locSQL & " and (cdVerba = " & snpwkDirfVerba("cdVerba").Value
                        locSQL = locSQL & "  or  cdVerba = " & snpwkDirfVerba("cdverbaferias").Value & ")"
                        snpFilterFichaBenef.Filter = locSQL
                        snpWk = snpFilterFichaBenef.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                    End If
                    ' The value is reset per beneficiary only when this block runs.
                    locValor = 0
                    Dim locAcertoBeneFolha As Double = 0 ' Extencao -  Acerto na folha 
                    ' Before 2016, the total is the plain sum of vlMensal over the matched rows.
                    If Val(parAnoBase) < 2016 Then
                        While Not snpWk.EOF
                            locValor = locValor + snpWk("vlMensal").Value
                            snpWk.MoveNext()
                        End While
                        snpWk.Close()
                    Else
                        ' When there are no DirfValor rows, the total is built only from monthly
                        ' adjustments; a negative buscaAcerto result adds nothing.
                        If snpWk.EOF Then
                            For locMes = 1 To 12
                                locAcertoBeneFolha = buscaAcerto(parcdMatricula, parsqContrato, snpwkDirfVerba("cdBeneficiario").Value, 3, 4, locMes)
                                If locAcertoBeneFolha >= 0 Then
                                    locValor = locValor + locAcertoBeneFolha
                                End If
                            Next

                        Else

                            While Not snpWk.EOF

                                locMatric = snpWk("cdMatricula").Value
                                locContr = snpWk("sqContrato").Value

                                ' For each month, a non-negative adjustment replaces that month's
                                ' stored value; otherwise the matching VlMesN column is added.
                                ' Example: if March's adjustment is 100 and the stored VlMes3 is
                                ' 80, March contributes 100; if the adjustment is -1, it
                                ' contributes 80.
                                For locMes = 1 To 12

                                    locAcertoBeneFolha = buscaAcerto(parcdMatricula, parsqContrato, snpwkDirfVerba("cdBeneficiario").Value, 3, 4, locMes)
                                    If locAcertoBeneFolha >= 0 Then
                                        locValor = locValor + locAcertoBeneFolha
                                    Else
                                        If locMes = 1 Then
                                            locValor = locValor + snpWk("vlmes1").Value
                                        End If
                                        If locMes = 2 Then
                                            locValor = locValor + snpWk("vlMes2").Value
                                        End If
                                        If locMes = 3 Then
                                            locValor = locValor + snpWk("vlMes3").Value
                                        End If
                                        If locMes = 4 Then
                                            locValor = locValor + snpWk("vlmes4").Value
                                        End If
                                        If locMes = 5 Then
                                            locValor = locValor + snpWk("vlMes5").Value
                                        End If
                                        If locMes = 6 Then
                                            locValor = locValor + snpWk("vlMes6").Value
                                        End If
                                        If locMes = 7 Then
                                            locValor = locValor + snpWk("vlMes7").Value
                                        End If
                                        If locMes = 8 Then
                                            locValor = locValor + snpWk("vlMes8").Value
                                        End If
                                        If locMes = 9 Then
                                            locValor = locValor + snpWk("vlMes9").Value
                                        End If
                                        If locMes = 10 Then
                                            locValor = locValor + snpWk("vlmes10").Value
                                        End If
                                        If locMes = 11 Then
                                            locValor = locValor + snpWk("vlMes11").Value
                                        End If
                                        If locMes = 12 Then
                                            locValor = locValor + snpWk("vlMes12").Value
                                        End If
                                    End If
                                Next
                                snpWk.MoveNext()
                            End While
                        End If
                        snpWk.Close()
                    End If

                End If
                ' 13th-salary section, with the same year and recordset condition as the payroll
                ' section.
                If Val(mskAnoBase.Text) >= 2016 OrElse Not snpFilterFichaBenef.EOF Then
                    'pensao do 13
                    locAcerto = 0
                    If Val(parAnoBase) >= 2016 Then
                        locSQL = "SELECT  cdMatricula ,sqContrato  ,CdPessoa ,cdTopico ,cdSubTopico ,cdVerba  ,SUM(VlMes1) AS VlMes1,"
                        locSQL = locSQL & " SUM(VlMes2) VLMES2, SUM(VlMes3) AS VLMES3, SUM(VlMes4) AS VLMES4, SUM(VlMes5) AS VLMES5,"
                        locSQL = locSQL & " SUM(VlMes6) AS VLMES6, SUM(VlMes7) AS VLMES7, SUM(VlMes8) AS VLMES8, SUM(VlMes9) AS VLMES9,"
                        locSQL = locSQL & " SUM(VlMes10) AS VLMES10, SUM(VlMes11) AS VLMES11, SUM(VlMes12) AS VLMES12, SUM(VlMes13) AS VLMES13,"
                        locSQL = locSQL & " cdTipoRegistro, InControle  ,cdBeneficiario"
                        locSQL = locSQL & " FROM DirfValor" & parAnoBase
                        locSQL = locSQL & " WHERE cdpessoa = " & parcdPessoa
                        If locCod = snpwkDirfVerba("cdBeneficiario").Value And locMatric = snpwkDirfVerba("cdMatricula").Value And locContr = snpwkDirfVerba("sqContrato").Value Then
                            locSQL = locSQL & " and ( cdMatricula = " & locMatric
                            locSQL = locSQL & " and   sqContrato = " & locContr & " ) "
                        End If
                        ' Selects the beneficiary's 13th-salary amounts, summed per group like the
                        ' payroll query.
                        locSQL = locSQL & " and cdTopico = 5 and cdsubtopico = 9 "
                        locSQL = locSQL & " and cdbeneficiario = " & snpwkDirfVerba("cdBeneficiario").Value
                        locSQL = locSQL & " GROUP BY cdMatricula ,sqContrato  ,CdPessoa ,cdTopico ,cdSubTopico ,cdVerba, cdTipoRegistro, InControle  ,cdBeneficiario"
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then
                            Exit Sub
                        End If
                        While Not snpWk.EOF
                            ' Adds months 1 to 12 of every grouped row into locAcerto.
                            For locMes = 1 To 12
                                If locMes = 1 Then
                                    locAcerto = locAcerto + snpWk("vlmes1").Value
                                End If
                                If locMes = 2 Then
                                    locAcerto = locAcerto + snpWk("vlMes2").Value
                                End If
                                If locMes = 3 Then
                                    locAcerto = locAcerto + snpWk("vlMes3").Value
                                End If
                                If locMes = 4 Then
                                    locAcerto = locAcerto + snpWk("vlmes4").Value
                                End If
                                If locMes = 5 Then
                                    locAcerto = locAcerto + snpWk("vlMes5").Value
                                End If
                                If locMes = 6 Then
                                    locAcerto = locAcerto + snpWk("vlMes6").Value
                                End If
                                If locMes = 7 Then
                                    locAcerto = locAcerto + snpWk("vlMes7").Value
                                End If
                                If locMes = 8 Then
                                    locAcerto = locAcerto + snpWk("vlMes8").Value
                                End If
                                If locMes = 9 Then
                                    locAcerto = locAcerto + snpWk("vlMes9").Value
                                End If
                                If locMes = 10 Then
                                    locAcerto = locAcerto + snpWk("vlmes10").Value
                                End If
                                If locMes = 11 Then
                                    locAcerto = locAcerto + snpWk("vlMes11").Value
                                End If
                                If locMes = 12 Then
                                    locAcerto = locAcerto + snpWk("vlMes12").Value
                                End If
                            Next
                            snpWk.MoveNext()
                        End While
                    Else

                        ' Before 2016, the 13th value is the sum of vlMensal for calculation type
                        ' 6 on the beneficiary's 13th-salary verba.
                        If LocMatriculasTitular <> "" Then
                            locSQL = "    cdMatricula in( " & LocMatriculasTitular & ")"
                        Else
                            locSQL = "    cdMatricula = " & parcdMatricula
                        End If
                        locSQL = locSQL & " and Tpcalculo = 6"
                        locSQL = locSQL & " and cdbeneficiario = " & snpwkDirfVerba("cdBeneficiario").Value
                        locSQL = locSQL & " and cdVerba = " & snpwkDirfVerba("cdverba13slr").Value
                        snpFilterFichaBenef.Filter = locSQL
                        snpWk = snpFilterFichaBenef.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                        locAcerto = 0
                        While Not snpWk.EOF
                            locAcerto = locAcerto + snpWk("vlMensal").Value
                            snpWk.MoveNext()
                        End While
                    End If

                    ' Closes whichever recordset the branch above opened.
                    snpWk.Close()
                    If Val(parAnoBase) >= 2016 Then
                        ' From 2016 on, any adjustment rows for this matricula and beneficiary
                        ' replace the computed 13th total rather than adding to it. Example: a
                        ' computed 500 with adjustments of 300 and 50 becomes 350.
                        snpFilterAcerto.Filter = "cdTopico = 5 and cdSubtopico = 9  and cdMatricula = " & parcdMatricula & " and cdBeneficiario =" & snpwkDirfVerba("cdBeneficiario").Value
                        snpAcerto = snpFilterAcerto.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                        If Not snpAcerto.EOF Then 'tratamento para nao duplicar
                            locAcerto = 0
                            While Not snpAcerto.EOF
                                locAcerto = locAcerto + snpAcerto("vlDirfAcerto").Value
                                snpAcerto.MoveNext()

                            End While
                        End If
                    End If

                End If

                ' The amounts are appended to the printed line only when one of them is positive;
                ' the stored item below always carries both.
                If locValor > 0 Or locAcerto > 0 Then
                    glbSQL = glbSQL & " - Vlr.Folha  =R$ " & Format6(locValor, "##,##0.00", 0, 0)
                    glbSQL = glbSQL & " - Vlr.13 Slr.=R$ " & Format6(locAcerto, "##,##0.00", 0, 0)
                End If
                If parIDComprovanteRendimento > 0 Then
                    ' Stores the beneficiary as a statement item with CPF, birth date (DD/MM/YYYY)
                    ' and both amounts in the "##,##0.00" format.
                    Call GeraComprovateRendimentoSubTopicosItem(parIDComprovanteRendimento, 7, 99, Trim(snpwkDirfVerba("nmBeneficiario").Value) & " - CPF: " & locCPFBenef & " - Dt. Nasc.: " & Format6(snpwkDirfVerba("DtNascimento").Value, "DD/MM/YYYY", 0, 0) & " - Vlr.Folha R$ " & Format6(locValor, "##,##0.00", 0, 0) & " - Vlr.13 Slr. R$ " & Format6(locAcerto, "##,##0.00", 0, 0), "", "", "", "")
                End If
                Call supMontaLinha(locLinha, glbSQL, 132, "E", 1)
                Call ImprimeGravaLinha(locLinha, "")
                ' Remembers this beneficiary's code, matricula and contract; the code drives the
                ' change test at the top of the loop.
                locMatric = snpwkDirfVerba("cdMatricula").Value
                locContr = snpwkDirfVerba("sqContrato").Value
                locCod = snpwkDirfVerba("cdBeneficiario").Value
            End If
            snpwkDirfVerba.MoveNext()
        End While
        ' A blank line closes the block only when at least one beneficiary was printed.
        If locconta2 > 0 Then
            Dim locTexto As String = ""
            Call ImprimeGravaLinha(locTexto, "")
        End If
        snpwkDirfVerba.Close()

    End Sub

End Class
