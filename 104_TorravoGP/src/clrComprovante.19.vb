' Builds one income and withholding-tax statement for the person under the snpFuncionario cursor.
' It writes each printed line through ImprimeGravaLinha and, in parallel, records the same content
' in a structured form: GeraComprovanteRendimento returns the identifier Ln1, and the topic,
' subtopic and item calls attach their content to it. The body walks the snpTopico list in order
' and pulls values from BuscaTotal, BuscaTotalTerceiros or the health-plan tables. It also moves
' snpFuncionario forward and back so that the cursor stays on the current person. All of this runs
' between supBeginTrans and supCommitTrans, and any runtime error jumps to a handler that shows a
' message and rolls back.
Imports VBLibrary
Imports System.Math
Imports SULibrary
Imports GP.Comum
Imports System.Windows.Forms

Partial Public Class clrComprovante
Inherits SUControlador

    ''' <summary>
    ''' Works in two modes chosen by chkTerceiros. Third-party mode reads external-entity payment
    ''' tables and calls BuscaTotalTerceiros. Employee mode chooses a main contract, calls
    ''' BuscaTotal and lists health-plan dependents. Several shared fields (locValor, locLinha,
    ''' locNaturezaRendimento, glbSnapShot) are overwritten as the method goes, so the order of the
    ''' steps matters.
    ''' </summary>
    Private Sub Comprovante()
        ' Any runtime error from here on lands in TrataErro, which calls supRollback. The early
        ' Exit Sub paths leave without reaching either supCommitTrans or TrataErro.
        On Error GoTo TrataErro

        Dim snpConsulta As DAORecordset
        Dim snpDependente As DAORecordset
        Dim snpSomatorioRRA As DAORecordset
        Dim snpRRA As DAORecordset
        Dim locSQL As String
        Dim LocNmBen As String = ""
        Dim locDocumento As String = ""
        Dim LocCPF As String = ""
        Dim locLinDIRF As String = ""
        Dim Conta As Short

        ' Seeds the chosen contract with "0"/"0". If no contract total exceeds zero in the
        ' comparison further down, the vinculo query runs with these values.
        ReDim locMaiorMatricula(1)
        locMaiorMatricula(1).campo1 = "0"
        locMaiorMatricula(1).campo2 = "0"

        ' Becomes True only when, from the base-year threshold on, subtopic 3.4 or 5.9 shows a
        ' positive value. Together with chkBeneficiario it decides whether the beneficiaries block
        ' is printed at the end.
        Dim locContaBenef As Boolean = False
        ' Opens the transaction that the Gera* registration calls below run inside. It is
        ' committed only after section 8 has been registered.
        supBeginTrans()

        ' For the newer base years the XML form is generated first, using the employee cursor's
        ' bookmark. If that generation fails, control goes to the error handler, which rolls back
        ' and prints nothing.
        If Val(mskAnoBase.Text) >= 2013 Then
            If Not GeraComprovanteRendimentosPagosXML(VB6Support.ByteArrayToString6(snpFuncionario.Bookmark)) Then
                GoTo TrataErro
            End If
        End If

        locContador = 0
        supMontaLinha(locLinha, "Ministério da Fazenda", 30)
        ImprimeGravaLinha(locLinha)
        supMontaLinha(locLinha, "Secretaria da Receita Federal", 30)
        supMontaLinha(locLinha, "Comprovante de Rendimentos Pagos e de", 37, "E", 84)
        ImprimeGravaLinha(locLinha)
        supMontaLinha(locLinha, "Imposto sobre a Renda Retido na Fonte", 37, "E", 84)
        ImprimeGravaLinha(locLinha)

        ' The block gated by this check adds the individual-income-tax line and the exercise year,
        ' which is the typed base year plus one.
        If locAnoBase >= 2011 Then
            supMontaLinha(locLinha, "Imposto Sobre a renda da Pessoa Física", 38)
            ImprimeGravaLinha(locLinha)
            supMontaLinha(locLinha, "Exercício de " & CStr(mskAnoBase.Text + 1), 17)
        End If

        supMontaLinha(locLinha, "Ano-calendário", 14, "E", 99)
        supMontaLinha(locLinha, mskAnoBase.Text, 4, "D", 114)
        ImprimeGravaLinha(locLinha)

        If locAnoBase >= 2011 Then
            ImprimeGravaLinha(locLinha)
            supMontaLinha(locLinha, "Verifique as condições e o prazo para a apresentação da Declaração do Imposto sobre a Renda da Pessoa Física para este", 132, "C")
            ImprimeGravaLinha(locLinha)
            supMontaLinha(locLinha, "ano-calendário no sítio da Secretaria da Receita Federal do Brasil na internet, no endereço rfb.gov.br.", 132, "C")
            ImprimeGravaLinha(locLinha)
            ImprimeGravaLinha(locLinha)
        End If

        supMontaLinha(locLinha, "1. Fonte Pagadora Pessoa Jurídica", 50)
        ImprimeGravaLinha(locLinha)
        supMontaLinha(locLinha, "--------------------------------------------------", 50)
        ImprimeGravaLinha(locLinha)
        ' LocEmpresa.Value is assigned as the whole line, replacing what supMontaLinha had built,
        ' so the payer block is printed exactly as that field holds it.
        locLinha = LocEmpresa.Value
        ImprimeGravaLinha(locLinha)
        Dim locLinhaBranco As String
        locLinhaBranco = " "
        ImprimeGravaLinha(locLinhaBranco)
        supMontaLinha(locLinha, "2. Pessoa Física Beneficiária dos Rendimentos", 45)
        ImprimeGravaLinha(locLinha)
        supMontaLinha(locLinha, "---------------------------------------------", 45)
        ImprimeGravaLinha(locLinha)

        ' In third-party mode, tpInscricao = 1 formats the document as a 14-digit company number
        ' (8 digits, then a slash, then 6). Any other value formats it as an 11-digit personal
        ' number. Employee mode always uses the 11-digit form.
        If chkTerceiros.Value <> 0 Then
            If snpFuncionario!tpInscricao.Value = 1 Then
                supMontaLinha(locLinha, "CNPJ:", 5)
                ' Format6 with zeros pads a number that lost its leading zeros. For example,
                ' 1234567890123 becomes "01234567890123" before it is cut into the 8-digit and
                ' 6-digit parts.
                locDocumento = VB6Methods.Format6(snpFuncionario!nrCPF.Value, "00000000000000")
                supMontaLinha(locLinha, VB6Methods.Format6(Mid(locDocumento, 1, 8), "@@.@@@.@@@") & "/" & VB6Methods.Format6(Mid(locDocumento, 9, 6), "0000-00"), 18, "E", 7)
                LocCPF = VB6Methods.Format6(Mid(locDocumento, 1, 8), "@@.@@@.@@@") & "/" & VB6Methods.Format6(Mid(locDocumento, 9, 6), "0000-00")
                supMontaLinha(locLinha, "NOME COMPLETO:", 14, , 30)
                supMontaLinha(locLinha, snpFuncionario!nmFuncionario.Value, 60, "E", 45)
            Else
                supMontaLinha(locLinha, "CPF:", 4)
                ' The zero mask restores leading zeros. For example, 1234567890 becomes
                ' "01234567890", and Mid then takes "012345678" for the grouped part and "90" for
                ' the part after the dash.
                locDocumento = VB6Methods.Format6(snpFuncionario!nrCPF.Value, "00000000000")
                supMontaLinha(locLinha, VB6Methods.Format6(Mid(locDocumento, 1, 9), "000,000,000") & "-" & VB6Methods.Format6(Mid(locDocumento, 10, 2), "00"), 14, "E", 6)
                ' LocCPF keeps the formatted document so that GeraComprovanteRendimento and the
                ' section 2 registration below store the same text that was printed.
                LocCPF = VB6Methods.Format6(Mid(locDocumento, 1, 9), "000,000,000") & "-" & VB6Methods.Format6(Mid(locDocumento, 10, 2), "00")
            End If
            supMontaLinha(locLinha, "NOME COMPLETO:", 14, , 26)
            supMontaLinha(locLinha, " ", 1, , 40)
            supMontaLinha(locLinha, snpFuncionario!nmFuncionario.Value, 60, "E", 41)
        Else
            supMontaLinha(locLinha, "CPF:", 4)
            locDocumento = VB6Methods.Format6(snpFuncionario!nrCPF.Value, "00000000000")
            supMontaLinha(locLinha, VB6Methods.Format6(Mid(locDocumento, 1, 9), "000,000,000") & "-" & VB6Methods.Format6(Mid(locDocumento, 10, 2), "00"), 14, "E", 6)
            LocCPF = VB6Methods.Format6(Mid(locDocumento, 1, 9), "000,000,000") & "-" & VB6Methods.Format6(Mid(locDocumento, 10, 2), "00")
            supMontaLinha(locLinha, "NOME COMPLETO:", 14, , 26)
            supMontaLinha(locLinha, " ", 1, , 40)
            supMontaLinha(locLinha, snpFuncionario!nmFuncionario.Value, 60, "E", 41)
        End If

        ImprimeGravaLinha(locLinha)
        Dim Sq1 As Short
        If chkTerceiros.Value <> 0 Then
            ' locUtilizaTerceirosCP selects which payment table supplies the first payment form
            ' the entity received in the base year. TOP 1 takes one row with no ordering, so with
            ' several forms which one is used is not fixed.
            If Not locUtilizaTerceirosCP Then
                locSQL = "Select TOP 1 cdFormaPagamento from EntidadeExternaPagamento"
                locSQL = locSQL & " where cdEntidade = " & snpFuncionario!cdMatricula.Value
                locSQL = locSQL & " and year(dtPagamento) = " & locAnoBase
            Else
                locSQL = "Select TOP 1 cdFormaPagamento from EntidadeExternaPagamentoOutros"
                locSQL = locSQL & " where cdEntidade = " & snpFuncionario!cdMatricula.Value
                locSQL = locSQL & " and year(dtPagamento) = " & locAnoBase
            End If
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpwkDirfVerba) Then
                Exit Sub
            End If

            ' locNaturezaRendimento is cleared only when a payment exists. With no payment row,
            ' the line printed below carries whatever value the field held before.
            If Not snpwkDirfVerba.EOF Then
                locNaturezaRendimento = ""
                locSQL = "Select * from EntidadeExternaFormaPagamento "
                locSQL = locSQL & " where cdFormaPagamento = " & snpwkDirfVerba!cdFormaPagamento.Value
                ' This lookup fills glbSnapShot rather than a named recordset. If the form cannot
                ' be found, the raw cdFormaPagamento code is shown as the nature.
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                    locNaturezaRendimento = snpwkDirfVerba!cdFormaPagamento.Value
                End If

                If glbSnapShot.EOF Then
                    locNaturezaRendimento = snpwkDirfVerba!cdFormaPagamento.Value
                Else
                    ' Only codes 588, 561, 1708 and 3208 get a descriptive text here. Any other
                    ' cddirf is printed as its bare number.
                    If glbSnapShot!cddirf.Value = 588 Then
                        locNaturezaRendimento = "Rendimento Do Trabalho Sem Vínculo Empregatício"
                    ElseIf glbSnapShot!cddirf.Value = 561 Then
                        locNaturezaRendimento = "Rendimento DO Trabalho Assalariado"
                    ElseIf glbSnapShot!cddirf.Value = 1708 Then
                        locNaturezaRendimento = "Remuneração de Serviços Profissionais Prestados por Pessoa Jurídica"
                    ElseIf glbSnapShot!cddirf.Value = 3208 Then
                        locNaturezaRendimento = "Aluguel e Royalties"
                    Else
                        locNaturezaRendimento = glbSnapShot!cddirf.Value
                    End If
                End If
                glbSnapShot.Close()
            End If

            snpwkDirfVerba.Close()

            supMontaLinha(locLinha, "Natureza Do Rendimento: " & locNaturezaRendimento, 100)
        Else
            ' With more than one contract, the contract with the largest topic 3.1 amount for the
            ' base year decides the nature of income. With a single contract, that contract is
            ' used directly.
            If VB6ArrayMethods.UBound6(locMatriculaSeq, 1) > 1 Then
                For Sq1 = 1 To VB6ArrayMethods.UBound6(locMatriculaSeq, 1)

                    ' campo20 is reset to "0" so that each contract accumulates only its own
                    ' amounts.
                    locMatriculaSeq(Sq1).campo20 = "0"
                    locSQL = "SELECT * "
                    locSQL = locSQL & " FROM DirfAcerto"
                    locSQL = locSQL & " WHERE cdMatricula = " & locMatriculaSeq(Sq1).campo1
                    locSQL = locSQL & " and   sqContrato = " & locMatriculaSeq(Sq1).campo2
                    locSQL = locSQL & " and   cdTopico = 3 and cdSubTopico = 1 "
                    locSQL = locSQL & " and   dtAnoBase = " & locAnoBase

                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpConsulta) Then
                        Exit Sub
                    End If

                    ' Rows in DirfAcerto, the adjustment table, take precedence: all their
                    ' vlDirfAcerto values are summed. DirfValor<year> is read only when the
                    ' contract has no adjustment rows.
                    If snpConsulta.EOF = False Then
                        Do Until snpConsulta.EOF
                            locMatriculaSeq(Sq1).campo20 = locMatriculaSeq(Sq1).campo20 + snpConsulta!vlDirfAcerto.Value
                            snpConsulta.MoveNext()
                        Loop
                    Else
                        snpConsulta.Close()
                        locSQL = "SELECT * "
                        locSQL = locSQL & " FROM DirfValor" & locAnoBase
                        locSQL = locSQL & " WHERE cdMatricula = " & locMatriculaSeq(Sq1).campo1
                        locSQL = locSQL & " and   sqContrato = " & locMatriculaSeq(Sq1).campo2
                        locSQL = locSQL & " and   cdTopico = 3 and cdSubTopico = 1 "

                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpConsulta) Then
                            Exit Sub
                        End If

                        If snpConsulta.EOF = False Then
                            ' Only the first DirfValor row is used, and its twelve monthly columns
                            ' are added. For example, 1000 in each month gives 12000.
                            locMatriculaSeq(Sq1).campo20 = (snpConsulta!vlmes1.Value + snpConsulta!vlMes2.Value + snpConsulta!vlMes3.Value + snpConsulta!vlmes4.Value + snpConsulta!vlMes5.Value + snpConsulta!vlMes6.Value + snpConsulta!vlMes7.Value + snpConsulta!vlMes8.Value + snpConsulta!vlMes9.Value + snpConsulta!vlmes10.Value + snpConsulta!vlMes11.Value + snpConsulta!vlMes12.Value)
                        End If
                    End If
                    snpConsulta.Close()
                Next

                locValor = 0
                Dim locMaiorValor As Decimal
                For Sq1 = 1 To VB6ArrayMethods.UBound6(locMatriculaSeq, 1)
                    ' The comparison is strict and locMaiorValor starts at zero. With totals 1000
                    ' and 2500, the second contract wins; with 1000 and 1000, the first is kept.
                    ' If every total is zero or negative, the seeded "0"/"0" remains.
                    If locMatriculaSeq(Sq1).campo20 > locMaiorValor Then
                        locMaiorMatricula(1).campo1 = locMatriculaSeq(Sq1).campo1
                        locMaiorMatricula(1).campo2 = locMatriculaSeq(Sq1).campo2
                        locMaiorValor = locMatriculaSeq(Sq1).campo20
                    End If
                Next
            Else
                locMaiorMatricula(1).campo1 = locMatriculaSeq(1).campo1
                locMaiorMatricula(1).campo2 = locMatriculaSeq(1).campo2
            End If

            ' Ordering by cddirf descending with TOP 1 picks the highest code linked to the chosen
            ' contract's vinculo.
            locSQL = "select top 1 v.cddirf from VINCULOEMPREGATICIO v"
            locSQL = locSQL + " inner join funcionario F on F.CdVinculoEmpregaticio = v.cdvinculoempregaticio"
            locSQL = locSQL & " Where F.cdmatricula = " & locMaiorMatricula(1).campo1
            locSQL = locSQL & " AND F.sqContrato = " & locMaiorMatricula(1).campo2
            locSQL = locSQL + " order by v.cddirf desc"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpConsulta) Then
                Exit Sub
            End If

            If snpConsulta.EOF = False Then
                If snpConsulta!cddirf.Value = 588 Then
                    locNaturezaRendimento = "Trabalho Sem Vínculo Empregatício"
                ElseIf snpConsulta!cddirf.Value = 561 Then
                    locNaturezaRendimento = "Rendimento do Trabalho Assalariado"
                ElseIf snpConsulta!cddirf.Value = 3533 Then
                    locNaturezaRendimento = "Proventos de Aposentadoria, Reserva, Reforma ou Pensão Pagos pela Previdência Pública"
                Else
                    locNaturezaRendimento = snpConsulta!cddirf.Value
                End If

                supMontaLinha(locLinha, "Natureza do Rendimento: " & UCase(locNaturezaRendimento), 120)
            Else
                ' When the contract has no vinculo row, the employee default text is used.
                supMontaLinha(locLinha, "Natureza do Rendimento: " & "Rendimento do Trabalho Assalariado", 58)
            End If
            snpConsulta.Close()

            ' Empties the chosen-contract array so that no selection carries into the next
            ' statement.
            ReDim locMaiorMatricula(0)
        End If
        ImprimeGravaLinha(locLinha)

        Dim Ln1 As Integer

        ' Creates the structured record for this statement. The returned Ln1 is passed to every
        ' later registration call, so it must exist before any topic is recorded.
        Ln1 = GeraComprovanteRendimento(glbCdEmpresa, snpFuncionario!cdPessoa.Value, LocCPF, Val(mskAnoBase.Text) + 1, Val(mskAnoBase.Text))

        GeraComprovateRendimentoTopicos(Ln1, 1, "1. Fonte Pagadora Pessoa Jurídica", LocCGC, glbNomeEmpresa, "", "")
        GeraComprovateRendimentoTopicos(Ln1, 2, "2. Pessoa Física Beneficiária dos Rendimentos", LocCPF, snpFuncionario!nmFuncionario.Value, locNaturezaRendimento, "")

        ' Reads the last topic to build locSQ1 by joining topic and subtopic as text. For example,
        ' topic 7 and subtopic 3 give "73", which is 73, and the loop compares each topic key
        ' against that number.
        snpTopico.MoveFirst()
        snpTopico.MoveLast()
        Dim locSQ1 As Short
        locSQ1 = Val(snpTopico!cdTopico.Value & snpTopico!cdSubTopico.Value)
        snpTopico.MoveFirst()

        snpTopico.MoveFirst()

        Dim cdTop As Short = 0
        Do While Not snpTopico.EOF
            ' Once the employee cursor is exhausted, topics that sort before the final key are
            ' handed to Imprime_Topicos_Restantes. The loop then ends in every case.
            If snpFuncionario.EOF Then
                If Val(snpTopico!cdTopico.Value & snpTopico!cdSubTopico.Value) < locSQ1 Then
                    Imprime_Topicos_Restantes(Ln1, snpTopico!cdTopico.Value, snpTopico!cdSubTopico.Value, locSQ1)
                Else
                    Exit Do
                End If

                Exit Do
            End If

            ' cdTop restarts at the topic 6 header (key 60) and counts the topic 6 subtopics after
            ' it.
            If snpTopico!cdTopico.Value = 6 Then
                If Val(snpTopico!cdTopico.Value & snpTopico!cdSubTopico.Value) = 60 Then
                    cdTop = 0
                Else
                    cdTop = cdTop + 1
                End If
            End If

            ' Subtopic 0 marks a section header. It is printed with a blank line before it, the
            ' "N. " number, a description cut to 113 characters, and "VALORES EM REAIS" at column
            ' 117.
            If snpTopico!cdSubTopico.Value = 0 Then
                locLinhaBranco = " "
                ImprimeGravaLinha(locLinhaBranco)
                supMontaLinha(locLinha, VB6Methods.Format6(snpTopico!cdTopico.Value, "#") & ". ", 3)
                LocEnter = Trim(snpTopico!DsTopico.Value)
                ' TiraEnter works on LocEnter, so the description is copied there first and read
                ' back after the call.
                TiraEnter()
                supMontaLinha(locLinha, Mid(LocEnter, 1, 113), 113, "E", 4)
                supMontaLinha(locLinha, "VALORES EM REAIS", 16, , 117)
                ImprimeGravaLinha(locLinha)
                ' The underline is three characters longer than the description, to cover the "N.
                ' " prefix.
                locStringTraco = VB6Methods.String6(VB6Methods.Len6(snpTopico!DsTopico.Value) + 3, "-")
                supMontaLinha(locLinha, locStringTraco, 116)
                supMontaLinha(locLinha, "----------------", 16, , 117)
                ImprimeGravaLinha(locLinha)
                GeraComprovateRendimentoTopicos(Ln1, snpTopico!cdTopico.Value, snpTopico!cdTopico.Value & ". " & Trim(snpTopico!DsTopico.Value), "Valores em Reais", "", "", "")
            ElseIf snpTopico!inImpressao.Value = "S" Then
                If chkTerceiros.Value <> 0 Then
                    BuscaTotalTerceiros(snpTopico!cdTopico.Value, snpTopico!cdSubTopico.Value)
                Else
                    ' A subtopic tied to a health operator is printed only if the person had an
                    ' enrollment with that operator active in the base year: inclusion in or
                    ' before that year, and end in or after it or no end date.
                    If snpTopico!cdOperadora.Value > 0 Then
                        locSQL = "Select pessoa.nmPessoa, planobeneficiariodep.cdGrauParentesco, planobeneficiariodep.dtInclusao "
                        locSQL = locSQL & " From planobeneficiariodep, Pessoa"
                        locSQL = locSQL & " Where planobeneficiariodep.cdOperadora = " & Val(snpTopico!cdOperadora.Value)
                        locSQL = locSQL & " and  planobeneficiariodep.cdpessoa = " & glfCdPessoa
                        locSQL = locSQL & " and pessoa.cdpessoa  = case when planobeneficiariodep.cdpessoadep = 0 then planobeneficiariodep.cdpessoa else planobeneficiariodep.cdpessoadep end"
                        locSQL = locSQL & " and ((year(planobeneficiariodep.dtFim) >= " & locAnoBase & " or planobeneficiariodep.dtFim is null ) and year(planobeneficiariodep.dtInclusao) <= " & locAnoBase & ")"
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        If Not glbSnapShot.EOF Then
                            ' Sums the four value columns for every month that falls inside an
                            ' enrollment period. An enrollment with no end date is bounded by a
                            ' far-future constant.
                            locSQL = "SELECT SUM(vlFuncionario)+SUM(vlInscricao)+SUM(vlDespesa) + Sum (VlINSS) vlTodos FROM FichaFinanceiraPlanoSaudeBenef FFPS"
                            locSQL = locSQL & " INNER JOIN planobeneficiariodep pbd ON (pbd.CDMATRICULA = FFPS.cdmatricula and pbd.sqcontrato = ffps.sqcontrato and pbd.cdOperadora = ffps.cdOperadora AND pbd.cdPlano = FFPS.cdPlano AND pbd.nrDependente = ffps.nrDependente "
                            locSQL = locSQL & " AND ffps.dtMesAno BETWEEN pbd.dtInclusao AND COALESCE(pbd.dtFim,  '2100-01-01'))"
                            locSQL = locSQL & " WHERE pbd.cdpessoa = " & glfCdPessoa
                            locSQL = locSQL & " and ffps.cdOperadora = " & snpTopico!cdOperadora.Value

                            ' Regime "M" takes the calendar base year. Regime "C" takes December
                            ' of the previous year through November of the base year. For base
                            ' year Y, that is months 12/(Y-1) to 11/Y.
                            If locTipoRegime = "M" Then
                                locSQL = locSQL & " AND Year(dtMesAno) = " & locAnoBase
                            ElseIf locTipoRegime = "C" Then
                                locSQL = locSQL & " AND dtMesAno >= #" & VB6Methods.Format6("01/12/" & locAnoBase - 1, "MM/DD/YYYY") & "#"
                                locSQL = locSQL & " AND dtMesAno <= #" & VB6Methods.Format6("01/11/" & locAnoBase, "MM/DD/YYYY") & "#"
                            End If

                            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpSomatorioRRA) Then
                                Exit Sub
                            End If
                            If Not snpSomatorioRRA.EOF Then
                                ' A NULL sum means no financial rows matched, and the subtopic is
                                ' skipped entirely. GoTo testesimo then skips the BuscaTotal path
                                ' so that this sum is the value printed.
                                If IsNull(snpSomatorioRRA!vlTodos.Value) Then
                                    GoTo NaoImprime
                                End If
                                locValor = snpSomatorioRRA!vlTodos.Value
                            End If
                            snpSomatorioRRA.Close()
                            glbSnapShot.Close()
                            GoTo testesimo
                        End If
                        glbSnapShot.Close()
                        ' No active enrollment means this operator's subtopic is not printed at
                        ' all.
                        GoTo NaoImprime
                    End If

                    locValor = 0

                    If Not snpFuncionario.EOF Then
                        ' BuscaTotal is called only while the employee cursor is on this person.
                        ' Otherwise locValor stays at the zero just set.
                        If glfCdPessoa = snpFuncionario!cdPessoa.Value Then
                            BuscaTotal(snpTopico!cdTopico.Value, snpTopico!cdSubTopico.Value)
                        End If
                    End If
                End If
testesimo:
                ' Prints the subtopic as a two-digit code and a dash. For example, subtopic 4
                ' becomes "04-", followed by its description and the value right-aligned at column
                ' 117.
                supMontaLinha(locLinha, VB6Methods.Format6(snpTopico!cdSubTopico.Value, "00") & "-", 3)
                LocEnter = Trim(snpTopico!DsTopico.Value)
                TiraEnter()
                supMontaLinha(locLinha, Mid(Trim(LocEnter), 1, 113), 113, "E", 4)
                ' This one subtopic in the single listed year is truncated to one decimal place.
                ' Every other value uses two decimals.
                If locAnoBase = 2011 And snpTopico!cdTopico.Value = 6 And snpTopico!cdSubTopico.Value = 7 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(TruncaDecimal(locValor, 1), "#,###,###,##0.0"), 16, "D", 117)
                    ' locLinDIRF keeps the same formatted text that was printed, so that the
                    ' registered subtopic matches the printed value.
                    locLinDIRF = VB6Methods.Format6(TruncaDecimal(locValor, 1), "#,###,###,##0.0")
                Else
                    supMontaLinha(locLinha, VB6Methods.Format6(locValor, "#,###,###,##0.00"), 16, "D", 117)
                    locLinDIRF = VB6Methods.Format6(locValor, "#,###,###,##0.00")
                End If

                If locAnoBase >= 2016 And ((snpTopico!cdTopico.Value = 3 And snpTopico!cdSubTopico.Value = 4) Or (snpTopico!cdTopico.Value = 5 And snpTopico!cdSubTopico.Value = 9)) And (locValor > 0) Then
                    locContaBenef = True
                End If

                ImprimeGravaLinha(locLinha)
                GeraComprovateRendimentoSubTopicos(Ln1, snpTopico!cdTopico.Value, snpTopico!cdSubTopico.Value, snpTopico!cdSubTopico.Value & ". " & Trim(snpTopico!DsTopico.Value), locLinDIRF, "", "", "")

                ' Only in employee mode, each health-operator subtopic is followed by one line per
                ' dependent with billing in the period. Dependent number 0 is the holder.
                If chkTerceiros.Value = 0 Then
                    If snpTopico!cdOperadora.Value > 0 Then
                        locSQL = "SELECT distinct ffps.nrdependente  FROM FichaFinanceiraPlanoSaudeBenef FFPS "
                        locSQL = locSQL & " INNER JOIN planobeneficiariodep pbd ON (pbd.CDMATRICULA = FFPS.cdmatricula and pbd.sqcontrato = ffps.sqcontrato and pbd.cdOperadora = ffps.cdOperadora AND pbd.nrDependente = ffps.nrDependente )"
                        locSQL = locSQL & " WHERE pbd.cdpessoa = " & glfCdPessoa
                        If locTipoRegime = "M" Then
                            locSQL = locSQL & " AND Year(dtMesAno) = " & locAnoBase
                        ElseIf locTipoRegime = "C" Then
                            locSQL = locSQL & " AND dtMesAno >= #" & VB6Methods.Format6("01/12/" & locAnoBase - 1, "MM/DD/YYYY") & "#"
                            locSQL = locSQL & " AND dtMesAno <= #" & VB6Methods.Format6("01/11/" & locAnoBase, "MM/DD/YYYY") & "#"
                        End If
                        locSQL = locSQL & " And ffps.cdOperadora = " & snpTopico!cdOperadora.Value
                        locSQL = locSQL & " and ((year(pbd.dtFim) >= " & locAnoBase & " or pbd.dtFim is null ) and year(pbd.dtInclusao) <= " & locAnoBase & ")"
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpDependente) Then
                            Exit Sub
                        End If


                        ' For each dependent, the name is looked up with the relationship in
                        ' parentheses. "Titular" is shown when BuscaDescricao returns an empty
                        ' text.
                        Do Until snpDependente.EOF
                            LocNmBen = ""
                            locSQL = "Select pessoa.nmPessoa, planobeneficiariodep.cdGrauParentesco, planobeneficiariodep.dtInclusao "
                            locSQL = locSQL & " From planobeneficiariodep, Pessoa"
                            locSQL = locSQL & " Where planobeneficiariodep.cdOperadora = " & Val(snpTopico!cdOperadora.Value)
                            locSQL = locSQL & " and  planobeneficiariodep.cdpessoa = " & glfCdPessoa
                            locSQL = locSQL & " and pessoa.cdpessoa  = case when planobeneficiariodep.cdpessoadep = 0 then planobeneficiariodep.cdpessoa else planobeneficiariodep.cdpessoadep end"
                            locSQL = locSQL & " AND planobeneficiariodep.nrDependente = " & Val(snpDependente!nrDependente.Value)
                            locSQL = locSQL & " and ((year(planobeneficiariodep.dtFim) >= " & locAnoBase & " or planobeneficiariodep.dtFim is null ) and year(planobeneficiariodep.dtInclusao) <= " & locAnoBase & ")"

                            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                Exit Sub
                            End If

                            If Not glbSnapShot.EOF Then
                                LocNmBen = BuscaDescricao("GrauDependencia", glbSnapShot!cdGrauParentesco.Value, "cdGrauDependencia", "dsGrauDependencia", "")

                                supMontaLinha(locLinha, Mid(Trim(glbSnapShot!NmPessoa.Value) & Space(2) & "(" & If(LocNmBen = "", "Titular", LocNmBen) & ")", 1, 80), 80, "E", 4)
                            End If

                            locSQL = "SELECT SUM(vlFuncionario)+SUM(vlInscricao)+SUM(vlDespesa) + Sum (VlINSS) vlDependente FROM FichaFinanceiraPlanoSaudeBenef FFPS"
                            locSQL = locSQL & " INNER JOIN planobeneficiariodep pbd ON (pbd.CDMATRICULA = FFPS.cdmatricula and pbd.sqcontrato = ffps.sqcontrato and pbd.cdOperadora = ffps.cdOperadora AND pbd.nrDependente = ffps.nrDependente"
                            locSQL = locSQL & " AND ffps.dtMesAno BETWEEN pbd.dtInclusao AND COALESCE(pbd.dtFim,  '2100-01-01'))"
                            locSQL = locSQL & " WHERE pbd.cdpessoa = " & glfCdPessoa
                            If locTipoRegime = "M" Then
                                locSQL = locSQL & " AND Year(dtMesAno) = " & locAnoBase
                            ElseIf locTipoRegime = "C" Then
                                locSQL = locSQL & " AND dtMesAno >= #" & VB6Methods.Format6("01/12/" & locAnoBase - 1, "MM/DD/YYYY") & "#"
                                locSQL = locSQL & " AND dtMesAno <= #" & VB6Methods.Format6("01/11/" & locAnoBase, "MM/DD/YYYY") & "#"
                            End If
                            locSQL = locSQL & " AND pbd.cdPlano = FFPS.cdPlano"
                            locSQL = locSQL & " AND ffps.nrDependente = " & Val(snpDependente!nrDependente.Value)
                            locSQL = locSQL & " And ffps.cdOperadora = " & snpTopico!cdOperadora.Value

                            ' supCreateRecordset without a recordset argument reuses glbSnapShot,
                            ' so the name lookup is closed before the amount query opens.
                            glbSnapShot.Close()

                            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                                Exit Sub
                            End If

                            If Not glbSnapShot.EOF Then
                                ' A NULL sum leaves through NaoImprime, which skips the remaining
                                ' dependents of this operator.
                                If IsNull(glbSnapShot!vlDependente.Value) Then
                                    GoTo NaoImprime
                                End If

                                ' Dependents other than the holder whose amount is zero get no
                                ' line. The holder's line is printed even at zero.
                                If glbSnapShot!vlDependente.Value = 0 And Val(snpDependente!nrDependente.Value) > 0 Then
                                    GoTo TrataProximoDependente
                                End If

                                locValor = glbSnapShot!vlDependente.Value

                            End If

                            glbSnapShot.Close()

                            locLinDIRF = VB6Methods.Format6(locValor, "#,###,###,##0.00")

                            ' The item is registered with locLinha before the amount is appended,
                            ' so the stored text holds the name while the printed line adds the
                            ' value at column 100.
                            GeraComprovateRendimentoSubTopicosItem(Ln1, snpTopico!cdTopico.Value, snpTopico!cdSubTopico.Value, locLinha, locLinDIRF, "", "", "")
                            supMontaLinha(locLinha, locLinDIRF, 16, "D", 100)
                            ImprimeGravaLinha(locLinha)

TrataProximoDependente:
                            snpDependente.MoveNext()
                        Loop

                        snpDependente.Close()
                    End If
                End If
            ElseIf Not snpFuncionario.EOF AndAlso chkTerceiros.Value = 0 Then
                ' For a subtopic that is not printed, the employee cursor skips records for the
                ' same person whose topic/subtopic is not ahead of the current topic.
                ' subAtualizaPercentual is called on each step.
                Do While ((snpTopico!cdTopico.Value = snpFuncionario!cdTopico.Value And snpTopico!cdSubTopico.Value >= snpFuncionario!cdSubTopico.Value) Or (snpTopico!cdTopico.Value > snpFuncionario!cdTopico.Value And snpTopico!cdSubTopico.Value < snpFuncionario!cdSubTopico.Value)) And glfCdPessoa = snpFuncionario!cdPessoa.Value
                    snpFuncionario.MoveNext()
                    ' Reaching EOF parks the cursor on the last record, so that the field reads
                    ' after the loop still find a current row.
                    If snpFuncionario.EOF Then
                        snpFuncionario.MoveLast()
                        Exit Do
                    End If
                    subAtualizaPercentual()
                Loop

                ' Steps back one record if the skip crossed into another person while both the
                ' current topic and that record sort before the final key.
                If (snpTopico!cdTopico.Value & snpTopico!cdsubTopico.Value) < locSQ1 And glfCdPessoa <> snpFuncionario!cdPessoa.Value And locSQ1 > (snpFuncionario!cdTopico.Value & snpFuncionario!cdSubTopico.Value) Then
                    snpFuncionario.MovePrevious()
                End If
            End If
NaoImprime:
            ' Before each new section header, LinhasBrancoComprov blank lines are printed.
            snpTopico.MoveNext()
            If Not snpTopico.EOF Then
                If snpTopico!cdSubTopico.Value = 0 Then
                    For Conta = 1 To LinhasBrancoComprov
                        locLinhaBranco = " "
                        ImprimeGravaLinha(locLinhaBranco)
                    Next
                End If
            End If
        Loop

        ' Repositions the cursor from EOF onto the last record, because the RRA and beneficiary
        ' steps read its fields.
        If snpFuncionario.EOF Then
            snpFuncionario.MoveLast()
        End If

        If chkTerceiros.Value = 0 Then
            ' The RRA process list for topic 6.1 is printed only in employee mode and only when
            ' temValor_61 or temAcerto_61 is false.
            If Not snpFuncionario!temValor_61.Value Or Not snpFuncionario!temAcerto_61.Value Then
                locSQL = "Select * from DirfTopicoRRAProcesso"
                locSQL = locSQL & " WHERE dtAnoBase = " & locAnoBase
                locSQL = locSQL & " and   cdMatricula = " & snpFuncionario!cdMatricula.Value
                locSQL = locSQL & " and   sqContrato = " & snpFuncionario!sqContrato.Value
                locSQL = locSQL & " and   cdTopico = 6 "
                locSQL = locSQL & " and   cdSubTopico = 1 "

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpRRA) Then
                    Exit Sub
                End If

                If snpRRA.EOF = False Then
                    supMontaLinha(locLinha, "RRA:", 4, "D")
                    ImprimeGravaLinha(locLinha)
                End If

                Do Until snpRRA.EOF

                    LocNmBen = ""
                    ' Each process line shows its description and, when the row has a payment
                    ' date, that date as DD/MM/YYYY. The same description is attached to the
                    ' registered statement.
                    LocNmBen = "Processo: " & snpRRA!dsProcesso.Value

                    If Not IsNull(snpRRA!DtPagamento.Value) Then
                        LocNmBen = LocNmBen & " - Data de Pagamento: " & VB6Methods.Format6(snpRRA!DtPagamento.Value, "DD/MM/YYYY")
                    End If

                    supMontaLinha(locLinha, LocNmBen, 130)
                    ImprimeGravaLinha(locLinha)

                    AtualizaRRAComprovateRendimentoTopicos(Ln1, snpRRA!dsProcesso.Value, "")

                    snpRRA.MoveNext()
                Loop
                snpRRA.Close()
            End If
        End If

        ' If the cursor has moved on to the next person, one step back puts it on this statement's
        ' person before its matrícula and contract are read below.
        If glfCdPessoa <> snpFuncionario!cdPessoa.Value Then
            snpFuncionario.MovePrevious()
        End If

        subAtualizaPercentual()
        locValor = 0
        ' The beneficiaries section requires all three conditions: the checkbox is set to 1, the
        ' run is in employee mode, and locContaBenef was raised in the topic loop.
        If chkBeneficiario.Value = 1 And chkTerceiros.Value = 0 And locContaBenef = True Then
            subImprimeBeneficiarios_Comprovante_Extrato(Ln1, Val(mskAnoBase.Text), snpFuncionario!cdPessoa.Value, snpFuncionario!cdMatricula.Value, snpFuncionario!sqContrato.Value)
        End If

        For Conta = 1 To LinhasBrancoComprov
            locLinhaBranco = " "
            ImprimeGravaLinha(locLinhaBranco)
        Next
        ImprimeGravaLinha(locLinha)
        ' The responsible-party section is numbered 7 before the listed base year and 8 from that
        ' year on. The registration below always uses number 8.
        If Val(mskAnoBase.Text) < 2011 Then
            supMontaLinha(locLinha, "7. Responsável Pelas Informações", 32)
        Else
            supMontaLinha(locLinha, "8. Responsável Pelas Informações", 32)
        End If

        ImprimeGravaLinha(locLinha)
        supMontaLinha(locLinha, "--------------------------------", 32)
        ImprimeGravaLinha(locLinha)
        supMontaLinha(locLinha, "Nome:", 5)
        supMontaLinha(locLinha, locResponsavel.Value, 40, "E", 7)
        supMontaLinha(locLinha, "Ass.:______________________________", 35, "E", 52)
        supMontaLinha(locLinha, "Data:", 5, , 117)
        ' The emission date is taken from mskDtEmissao and formatted as dd/mm/yyyy, both here and
        ' in the registration of section 8.
        supMontaLinha(locLinha, VB6Methods.Format6(mskDtEmissao.Text, "dd/mm/yyyy"), 10, , 123)
        ImprimeGravaLinha(locLinha)

        ImprimeGravaLinha(locLinha)
        supMontaLinha(locLinha, "Aprovado pela Instrução Normativa RFB nº 2.060, de 13 de dezembro de 2021.", 80)
        ImprimeGravaLinha(locLinha)

        ' A blank observation prints nothing. Otherwise the text is split across two lines: for a
        ' 200-character text, characters 1 to 127 after "Obs: " and then characters 128 to 200.
        If Trim(locdstexto) <> "" Then
            supMontaLinha(locLinha, "Obs: " & Trim(Mid(locdstexto, 1, 127)), 132)

            ImprimeGravaLinha(locLinha)
            supMontaLinha(locLinha, Trim(Mid(locdstexto, 128, 132)), 132)

            ImprimeGravaLinha(locLinha)

        End If


        ' For printed output, a form feed (character 12) ends the page so that the next statement
        ' starts on a new one. Web generation omits it.
        If Not locGeraWEB Then
            locLinhaBranco = Chr(12)
            ImprimeGravaLinha(locLinhaBranco)
        End If

        GeraComprovateRendimentoTopicos(Ln1, 8, "8. Responsável Pelas Informações", locResponsavel.Value, VB6Methods.Format6(mskDtEmissao.Text, "dd/mm/yyyy"), "", "")

        ' Everything registered under Ln1 is committed only at this point. An error before it is
        ' rolled back by TrataErro.
        supCommitTrans()

        ' This repeats the same-person check made before the beneficiaries block. If the cursor is
        ' still on another person, it steps back again.
        If glfCdPessoa <> snpFuncionario!cdPessoa.Value Then
            snpFuncionario.MovePrevious()
        End If
        subAtualizaPercentual()
        Exit Sub

' Shows the error message and rolls back the transaction opened by supBeginTrans, which discards
' the records written under Ln1 and by the XML step.
TrataErro:
        supSMsgBox("Ocorreu erro ao gerar o comprovante de rendimentos", vbExclamation)
        supRollback()
    End Sub

End Class
