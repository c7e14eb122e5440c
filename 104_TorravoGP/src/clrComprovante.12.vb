' Prints a 132-column income and withholding extract for the employee that snpFuncionario points
' at. Lines are laid out with supMontaLinha and emitted with supImprimeLinha. The flow is: check
' that the year's DIRF value table exists, print the payer and beneficiary headers, then pick the
' contract with the largest topic 3/subtopic 1 total to choose the income-nature line. After that
' it prints three blocks of four months, each listing every printable topic in snpTopicoExt with
' monthly values taken from DIRF values, corrections or health-plan charges, and adds an annual
' total column in the last block. Before the call, other members must have set snpFuncionario,
' snpTopicoExt, the snpFilter* recordsets, locMatriculaSeq, locAnoBase and the form fields.
Imports SULibrary
Imports VBLibrary
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Strings
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.modBeep
Imports VBLibrary.VB6FileSystem
Imports SULibrary.modSUPROPR
Imports SULibrary.modSULOG
Imports SULibrary.modSUWord
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports GP.Comum

Partial Public Class clrComprovante
    Inherits SUControlador
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Builds the whole extract page for the current employee and ends it with a form feed. Each
    ''' month's value passes through the locvlApurado, locvlAcerto and locvlFinal arrays. It exits
    ''' early with nothing more printed whenever a supCreateRecordset call fails.
    ''' </summary>
    Private Sub Extrato()
        'FICHA FINANCEIRA
        Dim snp As DAORecordset
        Dim snpGer As DAORecordset
        ' Starts at 0, so a contract is only chosen as the largest when its topic 3/subtopic 1
        ' total is strictly positive.
        Dim locMaiorValor As Decimal
        Dim lnValor As Double
        Dim locConta As Short
        Dim i As Short
        Dim x As Short
        Dim y As Short
        Dim limit As Short
        ' Indexed by the topic and subtopic codes joined as text and read as a number (topic 4,
        ' subtopic 7 gives slot 47). It holds each topic's running total across all twelve months.
        Dim arrAcerto(0)
        Dim Z As Short
        Dim indice As Short
        Dim locRegistro As Integer
        Dim locEmpresaOrigem As String = ""
        ' Set once the contract whose date month matches the current month has been found in the
        ' health-plan branch. It stays set for later months until a contract date falls more than
        ' one month behind.
        Dim locDtTermino As Boolean
        ' Holds the matched contract date. The "00:00:00" reset leaves only a time value, which
        ' locDtTermino being False makes irrelevant in the skip test.
        Dim locDtAdmissao As Date
        Dim locCPF As String = ""

        ' Sized 0..999, so every topic-subtopic concatenation used as an index must read as a
        ' number no greater than 999.
        ReDim arrAcerto(999)
        ' One-element holder for the matricula/contract pair chosen as the main contract. The
        ' "0","0" values remain when no contract beats zero.
        ReDim locMaiorMatricula(1)
        locMaiorMatricula(1).Campo1 = "0"
        locMaiorMatricula(1).Campo2 = "0"

        ' Stops with a message when AuditaBaseDados reports no DIRFValor table for the typed base
        ' year. Every later query on DirfValor plus the year depends on that table.
        If Not AuditaBaseDados("GP", "DIRFValor" & mskAnoBase.Text) Then
            supSMsgBox("Para a geração de compravante do ano base " & mskAnoBase.Text & ", é necessário gerar a atualização de valores da DIRF.", 48)
            Exit Sub
        End If

        ' Reads the company's tpRegimeIR code. The health-plan branch uses "M" or "C" from it to
        ' decide which competence months to sum.
        locEmpresaOrigem = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "tpRegimeIR")
        locDtTermino = False
        ' Reset here and again when a matched contract's month falls behind. Only locDtTermino
        ' decides whether the reset value matters.
        locDtAdmissao = "00:00:00"
        'body - assinatura
        supMontaLinha(locLinha, "MINISTERIO DA FAZENDA", 30, "E", 1)
        supMontaLinha(locLinha, "E X T R A T O", 13, "E", 102)
        supImprimeLinha(locLinha)
        ' locLinha is cleared back to 132 spaces before each new line so text from the previous
        ' line does not carry over.
        locLinha = Space(132)
        supMontaLinha(locLinha, "SECRETARIA DA RECEITA FEDERAL", 30, "E", 1)
        supMontaLinha(locLinha, "COMPROVANTE DE RENDIMENTOS PAGOS E DE RETENCAO DE", 49, "E", 84)
        supImprimeLinha(locLinha)
        locLinha = Space(132)
        supMontaLinha(locLinha, "IMPOSTO DE RENDA NA FONTE", 25, "E", 96)
        supImprimeLinha(locLinha)
        locLinha = Space(132)
        supMontaLinha(locLinha, "ANO-CALENDARIO", 14, "E", 99)
        supMontaLinha(locLinha, mskAnoBase.Text, 4, "D", 114)
        supImprimeLinha(locLinha)

        locLinha = Space(132)
        supMontaLinha(locLinha, "1. Fonte Pagadora Pessoa Jurídica", 50, "E", 1)
        supImprimeLinha(locLinha)
        supMontaLinha(locLinha, "--------------------------------------------------", 50, "E", 1)
        supImprimeLinha(locLinha)
        ' Payer name, address and city lines come ready-made from LocEmpresa, locEndereco and
        ' LocCidade and are printed as they are.
        locLinha = LocEmpresa.Value
        supImprimeLinha(locLinha)
        locLinha = locEndereco.Value
        supImprimeLinha(locLinha)
        locLinha = LocCidade.Value
        supImprimeLinha(locLinha)

        supImprimeLinha(" ")

        locLinha = Space(132)
        supMontaLinha(locLinha, "2. Pessoa Física Beneficiária dos Rendimentos", 45, "E", 1)
        supImprimeLinha(locLinha)
        supMontaLinha(locLinha, "---------------------------------------------", 45, "E", 1)
        supImprimeLinha(locLinha)
        locLinha = Space(132)
        supMontaLinha(locLinha, "CPF:", 4, "E", 1)

        ' Pads the CPF to 11 digits. The next line then formats the first nine with group
        ' separators and appends the last two after a hyphen.
        locCPF = Format6(snpFuncionario.Fields!nrCPF.Value, "00000000000")
        supMontaLinha(locLinha, Format6(Mid(locCPF, 1, 9), "000,000,000") & "-" & Format6(Mid(locCPF, 10, 2), "00"), 14, "E", 6)
        supMontaLinha(locLinha, "NOME COMPLETO:", 14, "E", 26)
        supMontaLinha(locLinha, snpFuncionario.Fields!nmFuncionario.Value, 60, "E", 41)
        supImprimeLinha(locLinha)

        locLinha = Space(132)

        ' With more than one matricula/contract in locMatriculaSeq, each gets a topic 3/subtopic 1
        ' total in Campo20 and the largest wins. With only one, that one is used directly.
        If UBound6(locMatriculaSeq, 1) > 1 Then
            For x = 1 To UBound6(locMatriculaSeq, 1)
                ' Campo20 is reset to "0" so totals from a previous employee or call do not leak
                ' into the comparison.
                locMatriculaSeq(x).Campo20 = "0"
                glbSQL = "SELECT * "
                glbSQL = glbSQL & " FROM DirfAcerto"
                glbSQL = glbSQL & " WHERE cdMatricula = " & locMatriculaSeq(x).Campo1
                glbSQL = glbSQL & " and   sqContrato = " & locMatriculaSeq(x).Campo2
                glbSQL = glbSQL & " and   cdTopico = 3" & " and cdSubTopico = 1 "
                glbSQL = glbSQL & " and   dtAnoBase = " & locAnoBase
                Z = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura_DAO, glbPlataforma, snpGer)

                If Not Z Then Exit Sub
                ' Correction rows in DirfAcerto take priority. Only when none exist for this
                ' contract is the DirfValor table for the year used instead.
                If Not snpGer.EOF Then
                    Do While Not snpGer.EOF
                        locMatriculaSeq(x).Campo20 += snpGer.Fields!vlDirfAcerto.Value
                        snpGer.MoveNext()
                    Loop
                Else
                    snpGer.Close()
                    glbSQL = "SELECT * "
                    glbSQL = glbSQL & " FROM DirfValor" & locAnoBase
                    glbSQL = glbSQL & " WHERE cdMatricula = " & locMatriculaSeq(x).Campo1
                    glbSQL = glbSQL & " and   sqContrato = " & locMatriculaSeq(x).Campo2
                    glbSQL = glbSQL & " and   cdTopico = 3" & " and cdSubTopico = 1 "

                    Z = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura_DAO, glbPlataforma, snpGer)

                    If Not Z Then Exit Sub

                    If Not snpGer.EOF Then
                        ' Without corrections, the contract's total is the sum of the twelve
                        ' monthly columns of its single DirfValor row. If there is no row, Campo20
                        ' stays "0".
                        locMatriculaSeq(x).Campo20 =
                            snpGer.Fields!vlmes1.Value +
                            snpGer.Fields!vlMes2.Value +
                            snpGer.Fields!vlMes3.Value +
                            snpGer.Fields!vlmes4.Value +
                            snpGer.Fields!vlMes5.Value +
                            snpGer.Fields!vlMes6.Value +
                            snpGer.Fields!vlMes7.Value +
                            snpGer.Fields!vlMes8.Value +
                            snpGer.Fields!vlMes9.Value +
                            snpGer.Fields!vlmes10.Value +
                            snpGer.Fields!vlMes11.Value +
                            snpGer.Fields!vlMes12.Value
                    End If
                End If
                snpGer.Close()
            Next x
            locValor = 0

            For x = 1 To UBound6(locMatriculaSeq, 1)
                ' Strict greater-than keeps the first contract when two have equal totals.
                ' Example: totals 500, 800, 800 select the second contract.
                If CDbl(locMatriculaSeq(x).Campo20) > CType(locMaiorValor, Double) Then
                    locMaiorMatricula(1).Campo1 = locMatriculaSeq(x).Campo1
                    locMaiorMatricula(1).Campo2 = locMatriculaSeq(x).Campo2
                    locMaiorValor = CDec(locMatriculaSeq(x).Campo20)
                End If
            Next

        Else
            locMaiorMatricula(1).Campo1 = locMatriculaSeq(1).Campo1
            locMaiorMatricula(1).Campo2 = locMatriculaSeq(1).Campo2
        End If

        glbSQL = "select top 1 v.cddirf from VINCULOEMPREGATICIO v"
        glbSQL = glbSQL & " inner join funcionario F on F.CdVinculoEmpregaticio = v.cdvinculoempregaticio"
        glbSQL = glbSQL & " Where F.cdmatricula = " & locMaiorMatricula(1).Campo1
        glbSQL = glbSQL & " AND F.sqContrato = " & locMaiorMatricula(1).Campo2
        glbSQL = glbSQL & " order by v.cddirf desc"

        Z = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura_DAO, glbPlataforma, snpGer)
        If Not Z Then Exit Sub
        If Not snpGer.EOF Then
            ' Three known codes map to fixed labels. Any other code is printed as its own number
            ' after the NATUREZA DO RENDIMENTO prefix.
            If snpGer.Fields!cddirf.Value = 588 Then
                locNaturezaRendimento = "TRABALHO SEM VINCULO EMPREGATICIO"

            ElseIf snpGer.Fields!cddirf.Value = 561 Then
                locNaturezaRendimento = "RENDIMENTO DO TRABALHO ASSALARIADO"

            ElseIf snpGer.Fields!cddirf.Value = 3533 Then
                locNaturezaRendimento = "Proventos de Aposentadoria, Reserva, Reforma ou Pensão Pagos pela Previdência Pública"

            Else
                locNaturezaRendimento = snpGer.Fields!cddirf.Value
            End If
            supMontaLinha(locLinha, "NATUREZA DO RENDIMENTO: " & UCase(locNaturezaRendimento), 120, "E", 1)

        Else
            ' The default label is used when the contract has no bond row with a cddirf value.
            supMontaLinha(locLinha, "NATUREZA DO RENDIMENTO: RENDIMENTO DO TRABALHO ASSALARIADO", 58, "E", 1)

        End If

        snpGer.Close()
        ' The chosen contract is only needed for this label and is discarded before the month
        ' blocks.
        ReDim locMaiorMatricula(0)

        supImprimeLinha(locLinha)

        snpTopicoExt.MoveFirst()

        'meses - vide help
        i = 1

        ' Each pass i prints one block of four months. For example, i = 2 covers months 5 to 8,
        ' because the month is i*4 - (4 - x).
        Do


            supImprimeLinha(Space(132))


            locLinha = Space(132)
            supMontaLinha(locLinha, "DESCRICAO", 9, "E", 1)

            For x = 1 To 4


                ' Headers sit at column x*21 + 16, giving columns 37, 58, 79 and 100 for the four
                ' months of the block.
                supMontaLinha(locLinha, MesExtenso((i * 4) - (4 - x)), 9, "E", ((x * 21) + 16))

            Next x

            ' Only the third block, months 9 to 12, gets a TOTAL column, because the annual sums
            ' in arrAcerto are complete only after month 12.
            If i = 3 Then
                supMontaLinha(locLinha, "T O T A L", 9, "E", 124)
            End If
            supImprimeLinha(locLinha)

            'IMPRESSÃO VERBA MES CORRENTE E MES ANTERIOR (DEVIDO AO DIRF)
            ReDim locvlApurado(0)
            ReDim locvlAcerto(0)
            ReDim locvlFinal(0)

            ReDim locvlApurado(12)
            ReDim locvlAcerto(12)
            ReDim locvlFinal(12)

            locMatriculaAnt = 0
            locSqcontrato = 0
            locTemAcerto = 0
            locTemAlgumAcerto = 0

            snpTopicoExt.MoveFirst()

            Do While Not snpTopicoExt.EOF
                ' Topic 4 with subtopic 7 or 3 needs slot 13 so that the thirteenth-month column
                ' can be read. The arrays are sized to limit on each month pass.
                If snpTopicoExt.Fields!cdTopico.Value = 4 And (snpTopicoExt.Fields!cdSubTopico.Value = 7 Or snpTopicoExt.Fields!cdSubTopico.Value = 3) Then
                    limit = 13
                Else
                    limit = 12
                End If

                ' Topics not flagged "S" are neither printed nor added to arrAcerto.
                If snpTopicoExt.Fields!inImpressao.Value = "S" Then
                    locLinha = Space(132)
                    supMontaLinha(locLinha, snpTopicoExt.Fields!naTopico.Value, 20, "E", 1)

                    ' The filter selects this person's rows for the topic across all contracts.
                    ' The ORDER BY keeps each matricula/contract together, which the control-break
                    ' grouping below depends on.
                    glbSQL = "cdPessoa = " & snpFuncionario.Fields!cdPessoa.Value
                    glbSQL = glbSQL & "  and cdTopico = " & snpTopicoExt.Fields!cdTopico.Value
                    glbSQL = glbSQL & "  and cdSubTopico = " & snpTopicoExt.Fields!cdSubTopico.Value
                    glbSQL = glbSQL & " ORDER BY CdMatricula, SqContrato"

                    snpFilterValorWK2.Filter = glbSQL

                    ' Type 4 opens a DAO snapshot, a static read-only copy of the filtered rows.
                    snpwkDirfVerba = snpFilterValorWK2.OpenRecordset(, 4)
                    ' indice becomes -1 once the rows change from one matricula/contract to
                    ' another. It therefore marks topics that span several contracts and switches
                    ' on the override rules further down.
                    indice = 0
                    For y = 1 To 4


                        ' x is the calendar month for column y of block i. For example, i = 3 and
                        ' y = 2 gives month 10.
                        x = (i * 4) - (4 - y)
                        locValor = 0

                        ReDim locvlApurado(0)
                        ReDim locvlAcerto(0)
                        ReDim locvlFinal(0)

                        ' All three arrays are recreated for each month, so locvlFinal holds only
                        ' the current month x. Indexing by month number relies on slots 1..12,
                        ' plus 13 when limit is 13.
                        ReDim locvlApurado(limit)
                        ReDim locvlAcerto(limit)
                        ReDim locvlFinal(limit)


                        locMatriculaAnt = 0
                        locSqcontrato = 0
                        lnValor = 0
                        locTemAcerto = 0
                        locTemAlgumAcerto = 0

                        ' Topics without an operator take their values from the DIRF value rows.
                        ' Topics with cdOperadora above zero are filled from health-plan charges
                        ' in the branch further down.
                        If snpTopicoExt.Fields!cdOperadora.Value <= 0 Then

                            If snpwkDirfVerba.RecordCount > 0 Then snpwkDirfVerba.MoveFirst()


                            Do While Not snpwkDirfVerba.EOF

                                ' The first row just records its matricula/contract. Later rows
                                ' with the same pair keep accumulating into locvlApurado.
                                If locMatriculaAnt = 0 Then
                                    locMatriculaAnt = snpwkDirfVerba.Fields!cdMatricula.Value
                                    locSqcontrato = snpwkDirfVerba.Fields!sqContrato.Value
                                Else
                                    If locMatriculaAnt = snpwkDirfVerba.Fields!cdMatricula.Value And locSqcontrato = snpwkDirfVerba.Fields!sqContrato.Value Then
                                    Else
                                        ' locTemAlgumAcerto is zeroed before the loop and after
                                        ' each group, so this correction lookup runs for every
                                        ' finished group.
                                        If locTemAlgumAcerto = 0 Then
                                            snpFilterAcerto.Filter = "cdMatricula =" & locMatriculaAnt & " and sqContrato = " & locSqcontrato & " and cdMes = " & x & " and cdTopico = " & snpTopicoExt.Fields!cdTopico.Value & " and cdSubTopico = " & snpTopicoExt.Fields!cdSubTopico.Value
                                            snpAcerto = snpFilterAcerto.OpenRecordset(, 4)

                                            Do While Not snpAcerto.EOF
                                                ' A correction row for the month replaces the amount
                                                ' accumulated for the finished group instead of
                                                ' adding to it.
                                                locvlApurado(snpAcerto.Fields!cdMes.Value) = snpAcerto.Fields!vlDirfAcerto.Value
                                                snpAcerto.MoveNext()
                                            Loop

                                            snpAcerto.Close()
                                        End If

                                        If IsNumeric6(locvlAcerto(x)) Then
                                            locvlFinal(x) += locvlAcerto(x)
                                        Else
                                            ' Topic-subtopic "37" (for example topic 3, subtopic
                                            ' 7) only adds the group's value when it exceeds what
                                            ' earlier groups already put in locvlFinal. Other
                                            ' topics simply add it.
                                            If snpTopicoExt.Fields!cdTopico.Value & snpTopicoExt.Fields!cdSubTopico.Value = "37" Then
                                                If locvlApurado(x) > locvlFinal(x) Then locvlFinal(x) += locvlApurado(x)

                                            Else
                                                locvlFinal(x) += locvlApurado(x)
                                            End If
                                        End If

                                        'Próximo registro
                                        ReDim locvlApurado(0)
                                        ReDim locvlAcerto(0)

                                        ' Arrays are cleared for the next group, but locvlFinal
                                        ' keeps the combined total of the groups already closed.
                                        ReDim locvlApurado(limit)
                                        ReDim locvlAcerto(limit)

                                        locMatriculaAnt = snpwkDirfVerba.Fields!cdMatricula.Value
                                        locSqcontrato = snpwkDirfVerba.Fields!sqContrato.Value
                                        locTemAlgumAcerto = 0

                                        indice = -1
                                    End If
                                End If

                                ' Only the column for the current month x is added from each row.
                                ' For example, x = 7 reads vlMes7 and ignores the other months.
                                If x = 1 Then
                                    locvlApurado(1) += snpwkDirfVerba.Fields!vlmes1.Value
                                End If

                                If x = 2 Then
                                    locvlApurado(2) += snpwkDirfVerba.Fields!vlMes2.Value
                                End If

                                If x = 3 Then
                                    locvlApurado(3) += snpwkDirfVerba.Fields!vlMes3.Value
                                End If

                                If x = 4 Then
                                    locvlApurado(4) += snpwkDirfVerba.Fields!vlmes4.Value
                                End If

                                If x = 5 Then
                                    locvlApurado(5) += snpwkDirfVerba.Fields!vlMes5.Value
                                End If

                                If x = 6 Then
                                    locvlApurado(6) += snpwkDirfVerba.Fields!vlMes6.Value
                                End If

                                If x = 7 Then
                                    locvlApurado(7) += snpwkDirfVerba.Fields!vlMes7.Value
                                End If

                                If x = 8 Then
                                    locvlApurado(8) += snpwkDirfVerba.Fields!vlMes8.Value
                                End If

                                If x = 9 Then
                                    locvlApurado(9) += snpwkDirfVerba.Fields!vlMes9.Value
                                End If

                                If x = 10 Then
                                    locvlApurado(10) += snpwkDirfVerba.Fields!vlmes10.Value
                                End If

                                If x = 11 Then
                                    locvlApurado(11) += snpwkDirfVerba.Fields!vlMes11.Value
                                End If

                                If x = 12 Then
                                    locvlApurado(12) += snpwkDirfVerba.Fields!vlMes12.Value
                                End If

                                ' For the 13-slot topics, the thirteenth-month column is folded
                                ' into December, so month 12 shows vlMes12 plus vlMes13.
                                If limit = 13 And x = 12 Then
                                    locvlApurado(12) += snpwkDirfVerba.Fields!vlMes13.Value
                                End If

                                ' For topic 4/subtopic 1, the thirteenth month goes to lnValor
                                ' instead. That value reaches only the annual total in arrAcerto,
                                ' not December's printed value.
                                If x = 12 And snpTopicoExt.Fields!cdTopico.Value = 4 And snpTopicoExt.Fields!cdSubTopico.Value = 1 Then
                                    lnValor += snpwkDirfVerba.Fields!vlMes13.Value
                                End If

                                snpwkDirfVerba.MoveNext()
                            Loop

                            'Fecha ultimo topico
                            If locTemAcerto = 0 Then
                                snpFilterAcerto.Filter = "cdTopico = " & snpTopicoExt.Fields!cdTopico.Value & " and cdSubTopico = " & snpTopicoExt.Fields!cdSubTopico.Value
                                snpAcerto = snpFilterAcerto.OpenRecordset(, 4)
                                If Not snpAcerto.EOF Then
                                    snpAcerto.Close()
                                    glbSQL = "SELECT  distinct cdBeneficiario, vlDirfAcerto From DirfAcerto, funcionario"
                                    glbSQL = glbSQL & "   Where ((funcionario.cdPessoa = " & snpFuncionario.Fields!cdPessoa.Value & ")"
                                    glbSQL = glbSQL & "    and (DirfAcerto.cdmatricula = funcionario.cdmatricula "
                                    glbSQL = glbSQL & "    and DirfAcerto.sqcontrato = funcionario.sqcontrato))"
                                    ' The DISTINCT on beneficiary and value means two identical
                                    ' correction rows for the same beneficiary are counted once.
                                    glbSQL = glbSQL & " and dtAnoBase = " & Val(mskAnoBase.Text)
                                    glbSQL = glbSQL & " and cdMes = " & x
                                    glbSQL = glbSQL & " and cdTopico = " & snpTopicoExt.Fields!cdTopico.Value
                                    glbSQL = glbSQL & " and cdSubTopico = " & snpTopicoExt.Fields!cdSubTopico.Value

                                    Z = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura_DAO, glbPlataforma, snpAcerto)
                                    If Not Z Then
                                        ' The mouse pointer is restored to the default before
                                        ' leaving on a failed query.
                                        Screen6.MousePointer = 0
                                        Exit Sub
                                    Else
                                        ' The month is zeroed only when correction rows exist, so
                                        ' without rows the amount from DirfValor stands.
                                        If Not snpAcerto.EOF Then locvlApurado(x) = 0
                                        Do While Not snpAcerto.EOF
                                            locvlApurado(x) += snpAcerto.Fields!vlDirfAcerto.Value
                                            snpAcerto.MoveNext()
                                        Loop
                                        snpAcerto.Close()
                                    End If
                                Else
                                    snpAcerto.Close()
                                End If
                            End If
                            If IsNumeric6(locvlAcerto(x)) Then
                                locvlFinal(x) += locvlAcerto(x)
                                locvlFinal(x) += locvlApurado(x)
                            Else
                                ' With several contracts (indice -1), topics "37" and "56" add the
                                ' last group only when it exceeds the running total. With a single
                                ' contract, it is always added.
                                If (snpTopicoExt.Fields!cdTopico.Value & snpTopicoExt.Fields!cdSubTopico.Value = "37" And indice) Or (snpTopicoExt.Fields!cdTopico.Value & snpTopicoExt.Fields!cdSubTopico.Value = "56" And indice) Then
                                    If locvlApurado(x) > locvlFinal(x) Then locvlFinal(x) += locvlApurado(x)
                                Else
                                    locvlFinal(x) += locvlApurado(x)
                                End If

                            End If
                            ' Topics spanning several contracts get extra adjustments read from
                            ' snpFilterTabDirf rows for topic 4/subtopic 7, verba 1000, and for
                            ' topic 5.
                            If indice Then
                                'topico deduções - sobrescreve com o ultimo
                                Select Case snpTopicoExt.Fields!cdTopico.Value & snpTopicoExt.Fields!cdSubTopico.Value
                                    Case "31"
                                        ' For each month 8 to limit, rows are sorted ascending by
                                        ' that month and all but the last are added. For example,
                                        ' rows 100, 200 and 300 add 300 and skip the largest.
                                        For Z = 8 To limit
                                            snpFilterTabDirf.Filter = "cdPessoa =" & snpFuncionario.Fields!cdPessoa.Value & " and cdTopico = 4 and cdSubTopico = 7 and cdVerba = 1000 ORDER BY vlMes" & Z
                                            snpWk = snpFilterTabDirf.OpenRecordset(, 4)
                                            If Not snpWk.EOF Then
                                                If snpWk.RecordCount > 1 Then
                                                    For locRegistro = 1 To snpWk.RecordCount - 1
                                                        If Z = 8 Then
                                                            locvlFinal(Z) += snpWk.Fields!vlMes8.Value
                                                        End If

                                                        If Z = 9 Then
                                                            locvlFinal(Z) += snpWk.Fields!vlMes9.Value
                                                        End If

                                                        If Z = 10 Then
                                                            locvlFinal(Z) += snpWk.Fields!vlmes10.Value
                                                        End If

                                                        If Z = 11 Then
                                                            locvlFinal(Z) += snpWk.Fields!vlMes11.Value
                                                        End If

                                                        If Z = 12 Then
                                                            locvlFinal(Z) += snpWk.Fields!vlMes12.Value
                                                        End If
                                                        snpWk.MoveNext()
                                                    Next

                                                End If
                                            End If
                                            snpWk.Close()

                                        Next Z

                                    ' Mirrors case "31" but subtracts. Here limit is 13, so Z = 13
                                    ' takes the thirteenth-month column off December.
                                    Case "47"
                                        For Z = 8 To limit
                                            snpFilterTabDirf.Filter = "cdPessoa =" & snpFuncionario.Fields!cdPessoa.Value & " and cdTopico = 4 and cdSubTopico = 7 and cdVerba = 1000 ORDER BY vlMes" & Z
                                            snpWk = snpFilterTabDirf.OpenRecordset(, 4)
                                            If Not snpWk.EOF Then
                                                If snpWk.RecordCount > 1 Then
                                                    For locRegistro = 1 To snpWk.RecordCount - 1
                                                        If Z = 8 Then
                                                            locvlFinal(Z) -= snpWk.Fields!vlMes8.Value
                                                        End If

                                                        If Z = 9 Then
                                                            locvlFinal(Z) -= snpWk.Fields!vlMes9.Value
                                                        End If

                                                        If Z = 10 Then
                                                            locvlFinal(Z) -= snpWk.Fields!vlmes10.Value
                                                        End If

                                                        If Z = 11 Then
                                                            locvlFinal(Z) -= snpWk.Fields!vlMes11.Value
                                                        End If

                                                        If Z = 12 Then
                                                            locvlFinal(Z) -= snpWk.Fields!vlMes12.Value
                                                        End If

                                                        If Z = 13 Then
                                                            locvlFinal(12) -= snpWk.Fields!vlMes13.Value
                                                        End If
                                                        snpWk.MoveNext()
                                                    Next

                                                End If
                                            End If
                                            snpWk.Close()

                                        Next Z

                                    ' Adds the thirteenth month of all but the largest topic
                                    ' 4/subtopic 7 row to December. It then adds the twelve months
                                    ' of all but the highest-total topic 5 row.
                                    Case "51"
                                        snpFilterTabDirf.Filter = "cdPessoa =" & snpFuncionario.Fields!cdPessoa.Value & " and cdTopico = 4 and cdSubTopico = 7 and cdVerba = 1000 ORDER BY vlMes13"
                                        snpWk = snpFilterTabDirf.OpenRecordset(, 4)
                                        If Not snpWk.EOF Then
                                            If snpWk.RecordCount > 1 Then
                                                For locRegistro = 1 To snpWk.RecordCount - 1

                                                    locvlFinal(12) += snpWk.Fields!vlMes13.Value

                                                    snpWk.MoveNext()
                                                Next
                                            End If
                                        End If
                                        snpWk.Close()

                                        ' From base year 2010 on, topic 5 rows are selected by
                                        ' record type RTDP. Earlier years use subtopic 4 and verba
                                        ' 1299.
                                        If locAnoBase >= 2010 Then
                                            snpFilterTabDirf.Filter = "cdPessoa =" & snpFuncionario.Fields!cdPessoa.Value & " and cdTopico = 5 and cdTipoRegistro = 'RTDP' ORDER BY vlmes1+vlmes2+vlmes3+vlmes4+vlmes5+vlmes6+vlmes7+vlmes8+vlmes9+vlmes10+vlmes11+vlmes12+vlmes13"
                                        Else
                                            snpFilterTabDirf.Filter = "cdPessoa =" & snpFuncionario.Fields!cdPessoa.Value & " and cdTopico = 5 and cdSubTopico = 4 and cdVerba = 1299 ORDER BY vlmes1+vlmes2+vlmes3+vlmes4+vlmes5+vlmes6+vlmes7+vlmes8+vlmes9+vlmes10+vlmes11+vlmes12+vlmes13"
                                        End If

                                        snpWk = snpFilterTabDirf.OpenRecordset(, 4)
                                        If snpWk.RecordCount > 1 Then
                                            For locRegistro = 1 To snpWk.RecordCount - 1
                                                locvlFinal(1) += snpWk.Fields!vlmes1.Value
                                                locvlFinal(2) += snpWk.Fields!vlMes2.Value
                                                locvlFinal(3) += snpWk.Fields!vlMes3.Value
                                                locvlFinal(4) += snpWk.Fields!vlmes4.Value
                                                locvlFinal(5) += snpWk.Fields!vlMes5.Value
                                                locvlFinal(6) += snpWk.Fields!vlMes6.Value
                                                locvlFinal(7) += snpWk.Fields!vlMes7.Value
                                                locvlFinal(8) += snpWk.Fields!vlMes8.Value
                                                locvlFinal(9) += snpWk.Fields!vlMes9.Value
                                                locvlFinal(10) += snpWk.Fields!vlmes10.Value
                                                locvlFinal(11) += snpWk.Fields!vlMes11.Value
                                                locvlFinal(12) += snpWk.Fields!vlMes12.Value
                                                snpWk.MoveNext()
                                            Next
                                        End If
                                        snpWk.Close()

                                End Select
                            End If



                            locValor = 0
                            ' For a single contract, outside topic 5 and subtopic 1, negative
                            ' month totals print as zero. Otherwise the value is printed as
                            ' computed, sign included.
                            If indice = 0 And snpTopicoExt.Fields!cdTopico.Value <> 5 And snpTopicoExt.Fields!cdSubTopico.Value <> 1 Then
                                If locvlFinal(x) < 0 Then locvlFinal(x) = 0
                                locValor += locvlFinal(x)
                                If locValor < 0 Then locValor = 0
                            Else
                                locValor += locvlFinal(x)
                            End If

                        End If

                        ' Health-plan topics sum the employee charge, enrolment fee and expense
                        ' over every matricula/contract of the person for this operator.
                        If snpTopicoExt.Fields!cdOperadora.Value > 0 Then
                            supMontaLinha(locLinha, Left(snpTopicoExt.Fields!DsTopico.Value, 20), 20, "E", 1)

                            glbSQL = "SELECT sum(vlFuncionario)+SUM(vlInscricao)+SUM(vlDespesa) vlTodos FROM FichaFinanceiraPlanoSaudeBenef "
                            glbSQL = glbSQL & "WHERE "
                            For locConta = 1 To UBound6(locMatriculaSeq, 1)
                                If locConta = 1 Then
                                    glbSQL = glbSQL & " ("
                                End If

                                ' AND binds tighter than OR, so two contracts give "( cdMatricula
                                ' = a AND sqContrato = b OR cdMatricula = c AND sqContrato = d )"
                                ' before the operator clause is appended.
                                glbSQL = glbSQL & " cdMatricula = " & locMatriculaSeq(locConta).Campo1 & " AND sqContrato = " & locMatriculaSeq(locConta).Campo2
                                If UBound6(locMatriculaSeq, 1) > locConta Then
                                    glbSQL = glbSQL & " OR "
                                Else
                                    glbSQL = glbSQL & " )"
                                End If
                            Next
                            glbSQL = glbSQL & " and cdOperadora = " & snpTopicoExt.Fields!cdOperadora.Value

                            ' Regime "M" takes the charges dated in month x itself. The "#"
                            ' delimiters follow the Jet date-literal syntax used by the database.
                            If locEmpresaOrigem = "M" Then
                                glbSQL = glbSQL & " AND dtMesAno = #" & Format6("01/" & x & "/" & locAnoBase, "mm/dd/yyyy") & "#"
                            ElseIf locEmpresaOrigem = "C" Then
                                For locConta = 1 To UBound6(locMatriculaSeq)
                                    If Trim(locMatriculaSeq(locConta).Campo3) <> "" Then
                                        If DateAndTime.Month(locMatriculaSeq(locConta).Campo3) = x Then
                                            glbSQL = glbSQL & " AND (dtMesAno = #" & Format6("01/" & x & "/" & locAnoBase, "mm/dd/yyyy") & "#"
                                            If x = 1 Then
                                                glbSQL = glbSQL & " OR dtMesAno = #" & Format6("01/12/" & locAnoBase - 1, "mm/dd/yyyy") & "#)"
                                            Else
                                                glbSQL = glbSQL & " OR dtMesAno = #" & Format6("01/" & x - 1 & "/" & locAnoBase, "mm/dd/yyyy") & "#)"
                                            End If
                                            locDtAdmissao = locMatriculaSeq(locConta).Campo3
                                            locDtTermino = True
                                            Exit For
                                        ElseIf DateAndTime.Month(locMatriculaSeq(locConta).Campo3) + 1 < x Then
                                            locDtAdmissao = "00:00:00"
                                            locDtTermino = False
                                        End If
                                    End If
                                Next
                                ' If the loop ran to the end without Exit For, no contract matched
                                ' month x, and only the previous-month condition is added.
                                If locConta > UBound6(locMatriculaSeq, 1) Then
                                    If x = 1 Then
                                        glbSQL = glbSQL & " AND dtMesAno = #" & Format6("01/12/" & locAnoBase - 1, "mm/dd/yyyy") & "#"
                                    Else
                                        glbSQL = glbSQL & " AND dtMesAno = #" & Format6("01/" & x - 1 & "/" & locAnoBase, "mm/dd/yyyy") & "#"
                                    End If
                                End If
                            End If

                            Z = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura_DAO, glbPlataforma, snp)
                            If Not Z Then Exit Sub
                            If Not snp.EOF Then

                                If Not IsNull(snp.Fields!vlTodos.Value) Then
                                    ' When a contract matched and its date month is earlier than
                                    ' x, the charges are not added. Otherwise the query total is
                                    ' added to this month's value.
                                    If Not (DateAndTime.Month(locDtAdmissao) < x And locDtTermino) Then
                                        If x = 1 Then
                                            locvlApurado(1) += snp.Fields!vlTodos.Value
                                            locvlFinal(1) += locvlApurado(1)
                                            locValor += locvlApurado(1)
                                        ElseIf x = 2 Then
                                            locvlApurado(2) += snp.Fields!vlTodos.Value
                                            locvlFinal(2) += locvlApurado(2)
                                            locValor += locvlApurado(2)
                                        ElseIf x = 3 Then
                                            locvlApurado(3) += snp.Fields!vlTodos.Value
                                            locvlFinal(3) += locvlApurado(3)
                                            locValor += locvlApurado(3)
                                        ElseIf x = 4 Then
                                            locvlApurado(4) += snp.Fields!vlTodos.Value
                                            locvlFinal(4) += locvlApurado(4)
                                            locValor += locvlApurado(4)
                                        ElseIf x = 5 Then
                                            locvlApurado(5) += snp.Fields!vlTodos.Value
                                            locvlFinal(5) += locvlApurado(5)
                                            locValor += locvlApurado(5)
                                        ElseIf x = 6 Then
                                            locvlApurado(6) += snp.Fields!vlTodos.Value
                                            locvlFinal(6) += locvlApurado(6)
                                            locValor += locvlApurado(6)
                                        ElseIf x = 7 Then
                                            locvlApurado(7) += snp.Fields!vlTodos.Value
                                            locvlFinal(7) += locvlApurado(7)
                                            locValor += locvlApurado(7)
                                        ElseIf x = 8 Then
                                            locvlApurado(8) += snp.Fields!vlTodos.Value
                                            locvlFinal(8) += locvlApurado(8)
                                            locValor += locvlApurado(8)
                                        ElseIf x = 9 Then
                                            locvlApurado(9) += snp.Fields!vlTodos.Value
                                            locvlFinal(9) += locvlApurado(9)
                                            locValor += locvlApurado(9)
                                        ElseIf x = 10 Then
                                            locvlApurado(10) += snp.Fields!vlTodos.Value
                                            locvlFinal(10) += locvlApurado(10)
                                            locValor += locvlApurado(10)
                                        ElseIf x = 11 Then
                                            locvlApurado(11) += snp.Fields!vlTodos.Value
                                            locvlFinal(11) += locvlApurado(11)
                                            locValor += locvlApurado(11)
                                        ElseIf x = 12 Then
                                            locvlApurado(12) += snp.Fields!vlTodos.Value
                                            locvlFinal(12) += locvlApurado(12)
                                            locValor += locvlApurado(12)
                                        End If
                                    End If
                                End If
                                snp.Close()
                            End If
                        End If


                        'topicos apurados
                        arrAcerto(snpTopicoExt!cdTopico.Value & snpTopicoExt!cdSubTopico.Value) = arrAcerto(snpTopicoExt!cdTopico.Value & snpTopicoExt!cdSubTopico.Value) + locValor + lnValor
                        ' Month values are right-aligned in 13 characters at column y*21 + 12, so
                        ' column y = 1 ends under the first month header.
                        supMontaLinha(locLinha, Format6(locValor, "##,###,##0.00"), 13, "D", ((y * 21) + 12))


                    Next y
                    snpwkDirfVerba.Close()

TotalExtrato:
                    'total extrato
                    If i = 3 Then
                        ' In the third block, the annual sum gathered over all twelve months is
                        ' printed at column 120 under TOTAL.
                        locValor = arrAcerto(snpTopicoExt!cdTopico.Value & snpTopicoExt!cdSubTopico.Value)
                        supMontaLinha(locLinha, Format6(locValor, "##,###,##0.00"), 13, "D", 120)
                    End If
                    supImprimeLinha(locLinha)

                End If

                snpTopicoExt.MoveNext()
            Loop

            ' LinhasBrancoExtrato sets the spacing printed after each four-month block.
            For x = 1 To LinhasBrancoExtrato
                supImprimeLinha(" ")
            Next x

            i = i + 1
        Loop Until i > 3

        locValor = 0
        ' When the beneficiary option is checked, beneficiaries are printed for the employee's
        ' base year, person, matricula and contract, with locConta2 reset first.
        If chkBeneficiario.Value = 1 Then
            snpFilterBenef.Filter = "cdMatricula = " & snpFuncionario.Fields!cdMatricula.Value
            snpwkDirfVerba = snpFilterBenef.OpenRecordset(, 4)

            locConta2 = 0
            subImprimeBeneficiarios_Comprovante_Extrato(0, Val(mskAnoBase.Text), snpFuncionario.Fields!cdPessoa.Value, snpFuncionario.Fields!cdMatricula.Value, snpFuncionario.Fields!sqContrato.Value)
        End If

        'coloca null pra separar do responsavel
        supImprimeLinha("")

        locLinha = Space(132)
        ' The responsible-person section closes the page. Its name comes from locResponsavel and
        ' its date from the issue-date field formatted as day/month/year.
        supMontaLinha(locLinha, "7. Responsável Pelas Informações", 32, "E", 1)
        supImprimeLinha(locLinha)
        supMontaLinha(locLinha, "--------------------------------", 32, "E", 1)
        supImprimeLinha(locLinha)
        locLinha = Space(132)
        supMontaLinha(locLinha, "NOME:", 5, "E", 1)
        supMontaLinha(locLinha, locResponsavel.Value, 40, "E", 7)
        supMontaLinha(locLinha, "ASS.:______________________________", 35, "E", 52)
        supMontaLinha(locLinha, "DATA:", 5, "E", 117)
        supMontaLinha(locLinha, Format6(mskDtEmissao.Text, "dd/mm/yyyy"), 10, "E", 123)
        supImprimeLinha(locLinha)


        '--------------------------------------------------------------------------------------
        'formfeed
        supImprimeLinha(Chr6(12))

        ' A form feed has just been sent, so the next employee's extract starts on a fresh page.
        Exit Sub

    End Sub


End Class
