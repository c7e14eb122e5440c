' Builds the segment D detail line of a FEBRABAN CNAB payment file for the current employee
' contract and writes it to the open file locNumeroArquivo. Fields are appended in layout order to
' the shared buffer locRegistro, taking values from the current row of snpSelecao, from form
' controls and from helper lookups. The pension base is chosen from the contract's link type and
' the calculation type locTpCalculo, and FunRetornaValorBaseFichaFinanceira reads each base from
' the financial record. The caller must set locNrLote and locSqRegistro before each call, because
' this routine reads them but never advances them; locTotalRegistro and locSomaNrLote are
' incremented here.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports Torravo.GP.modComum
Imports Torravo.GP.modGPLIB

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Emits one segment D line per call, so it must run once for each selected contract while
    ''' snpSelecao is positioned on that contract's row.
    ''' </summary>
    Private Sub subGera_Segmento_D()
        ' Fills the sugBuscaValores argument slots whose results this routine does not read; only
        ' the variables placed in the other slots are used afterwards.
        Const valorAusente As String = "(Missing Value)" & vbVerticalTab & vbFormFeed

        Dim vlOutrasDeducoes As Decimal
        Dim vlRemuneracaoVariavel As Decimal
        Dim vlDescontoVariavel As Decimal
        Dim vlLiquidoVariavel As Decimal
        Dim cdVinculoEmpregaticio As DAORecordset
        Dim snpFundoPrevidencia As DAORecordset
        Dim snpTipoFundoPrevidencia As DAORecordset
        Dim vlPrevidencia As Decimal
        Dim vlOutrosDesconto As Decimal
        Dim vlPrevidenciaVariavel As Decimal
        Dim vlIRRF As Decimal
        Dim vlBasePrevidencia As Decimal
        Dim nmCargoServidor As String
        Dim qntDiasGozo As Decimal
        Dim qntDiasAbono As Decimal
        Dim sqlVinculo As String
        Dim dtferiasini As String
        Dim dtferiasfim As String
        Dim cdocorrencia As String
        Dim vbFerias As Integer

        ' Any failing step is skipped and the record is still written, so a failed lookup leaves
        ' its field short or empty and shifts every later position. The Exit Sub paths below are
        ' the exception: they return without writing the line.
        On Error Resume Next

        dtferiasini = "00000000"
        dtferiasfim = "00000000"

        ' Counts this line toward the file-wide record total, even when a later query failure
        ' stops the line from being written.
        locTotalRegistro += 1

        ' The next assignment replaces this buffer, so the line's length comes only from the
        ' fields concatenated below.
        locRegistro = Space(240)

        'A005   -   Código do Banco Destinatário do Crédito (ver item 4.1)
        locRegistro = loccdBACEN(locBanco).Value
        'A008   -   Número Sequencial do Lote
        locRegistro += Format6(locNrLote, "0000")

        ' Only for bank index 4 with the payslip option checked does this line add to
        ' locSomaNrLote.
        If locBanco = 4 And chkHolerite.Value = 1 Then
            locSomaNrLote += 1
        End If

        'A011   -   Tipo do Registro
        locRegistro += CStr(3)
        'A012   -   Número Sequencial do Registro no Lote
        locSqRegistro = locSqRegistro
        ' Pads the caller's sequence number to five digits; for example, 7 becomes "00007".
        locRegistro += Format6(locSqRegistro, "00000")
        'A017   -   Número Sequencial do Registro de Arquivo 
        locTotalRegistro = locTotalRegistro
        'A018   -   Código do Segmento de Detalhe
        locRegistro += CStr("D")
        'A019   -   Uso Exclusivo FEBRABAN/CNAB
        locRegistro += Space(3)

        'D008  -  Competência do Pagamento
        locRegistro += Format6(snpSelecao("DtCompetencia").Value, "MMYYYY")
        'D010  -  Centro de Custo
        locRegistro += funBuscaCentroCusto(dadosSelecaoFuncionario.cdOrganograma, snpSelecao("cdlocal").Value)
        'D011  -  Matrícula / Número de Processamento do Servidor
        locRegistro += Format6(snpSelecao("cdMatricula").Value, "00000000") &
                       Format6(snpSelecao("sqContrato").Value, "00")
        'D012  -  Uso Exclusivo FEBRABAN/CNAB
        locRegistro += Space(5)

        'D013  -  Cargo do Servidor
        nmCargoServidor = Left(glbGenericas.RetiraAcentuacao(BuscaDescricao("Cargo", CStr(snpSelecao("cdCargo").Value), "cdCargo", "dsCargo", "")), 30)
        ' Truncates the accent-free job title to 30 characters and pads it with spaces, so
        ' "Analista" (8 characters) gets 22 trailing spaces.
        locRegistro += nmCargoServidor & Space(30 - Len6(nmCargoServidor))

        'D014  -  Data Inicial do Período de Gozo de Férias
        'D015  -  Data Final do Período de Gozo de Férias
        Call subBuscaPeriodoFerias(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value, mskdtMovimento.FormattedText, dtferiasini, dtferiasfim)

        ' The dates start as "00000000"; when the start date is not later than 30/12/1899, the
        ' zero date of VB dates, eight spaces are written instead of a date.
        If CDate6(dtferiasini) > #12/30/1899# Then
            locRegistro += Format6(dtferiasini, "DDMMYYYY")
        Else
            locRegistro += Space(8)
        End If
        ' The end date is written only when the start date passes the same check, so both fields
        ' are either filled or blanked together.
        If CDate6(dtferiasini) > #12/30/1899# Then
            locRegistro += Format6(dtferiasfim, "DDMMYYYY")
        Else
            locRegistro += Space(8)
        End If

        'D016  -  Quantidade de Dias de Gozo de Férias
        'D017  -  Quantidade de Dias de Abono Pecuniário
        Call sugBuscaValores(snpSelecao("cdMatricula").Value,
                              snpSelecao("sqContrato").Value,
                              locTpCalculo,
                              cboSqCalculo.Text,
                              1,
                              valorAusente,
                              valorAusente,
                              valorAusente,
                              valorAusente,
                              valorAusente,
                              qntDiasGozo,
                              qntDiasAbono,
                              valorAusente,
                              valorAusente,
                              valorAusente,
                              valorAusente)

        ' Vacation days and cash-bonus days come from the mode 1 call above and are written as two
        ' digits each; for example, 30 and 10 give "3010".
        locRegistro += Format6(qntDiasGozo, "00")
        locRegistro += Format6(qntDiasAbono, "00")

        'D018  -  Código da Ocorrência
        cdocorrencia = funBuscaHoras(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value)

        ' The occurrence code returned by funBuscaHoras is written as two digits.
        locRegistro += Format6(cdocorrencia, "00")

        'Valores de previdência, descontos e imposto de renda do cálculo
        Call sugBuscaValores(snpSelecao("cdMatricula").Value,
                              snpSelecao("sqContrato").Value,
                              locTpCalculo,
                              cboSqCalculo.Text,
                              0,
                              vlPrevidencia,
                              vlOutrosDesconto,
                              vlPrevidenciaVariavel,
                              vlIRRF,
                              vlBasePrevidencia,
                              valorAusente,
                              valorAusente,
                              vlOutrasDeducoes,
                              valorAusente,
                              valorAusente,
                              valorAusente)

        ' Discards whatever base the mode 0 call returned, so that the branches below rebuild the
        ' base from scratch; when no branch applies, zero is written.
        vlBasePrevidencia = 0

        ' Reads the contract's INSS type and its employment link code through a join on the link
        ' table.
        sqlVinculo = "SELECT vinculoempregaticio.tpInss, Funcionario.cdVinculoEmpregaticio from funcionario"
        sqlVinculo += " INNER JOIN vinculoempregaticio ON (funcionario.cdvinculoEmpregaticio = vinculoempregaticio.cdvinculoEmpregaticio)"
        sqlVinculo &= " WHERE cdMatricula = " & snpSelecao("cdMatricula").Value
        sqlVinculo &= " AND sqContrato = " & snpSelecao("sqContrato").Value

        ' If this query fails, the routine leaves without writing the line, although
        ' locTotalRegistro has already been incremented.
        If Not supCreateRecordset(sqlVinculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, cdVinculoEmpregaticio) Then Exit Sub

        If Not cdVinculoEmpregaticio.EOF Then

            ' INSS types "T", "2" and "E" take the base from a complementary pension fund; every
            ' other type sums link-specific pay items.
            If cdVinculoEmpregaticio("TPInss").Value = "T" Or cdVinculoEmpregaticio("TPInss").Value = "2" Or cdVinculoEmpregaticio("TPInss").Value = "E" Then

                'Carregamos os fundos de previdencia complementar. Caso exista mais de um...
                glbSQL = "Select * From HistoricoFundoPrevidencia "
                ' Selects fund history rows with a positive fund code that are still open or that
                ' end on or after the competence date, written as a # date literal.
                glbSQL &= " Where (cdMatricula =" & snpSelecao("cdMatricula").Value
                glbSQL &= "    and sqContrato =" & snpSelecao("sqContrato").Value & ")"

                glbSQL += "   and (cdFundoPrevidencia > 0)"

                glbSQL += "   and (dtFim >= #" & Format6(snpSelecao("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                glbSQL += "    or  dtFim is null)"

                glbSQL += " ORDER BY cdFundoPrevidencia"

                ' A failed query ends the routine here, so no line is written.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFundoPrevidencia) Then Exit Sub

                ' Only the first fund, the one with the lowest fund code, is used, even when
                ' several are active.
                If Not snpFundoPrevidencia.EOF Then

                    'Carrega o tipo de fundo de previdencia de acordo com o código do fundo de previdencia validado acima.
                    glbSQL = "Select * From TipoFundoPrevidencia "
                    ' Looks up that fund's type to find which pay item holds its base for each
                    ' kind of calculation.
                    glbSQL &= " Where cdFundoPrevidencia =" & snpFundoPrevidencia("cdFundoPrevidencia").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTipoFundoPrevidencia) Then Exit Sub

                    If Not snpTipoFundoPrevidencia.EOF Then
                        ' Calculation types 3, 6 and 9 map to the vacation, 13th-salary and
                        ' payroll base items; any other type leaves the base at zero.
                        Select Case locTpCalculo
                            Case 3
                                'Para o pagto de férias a base da previdencia complementar vem da verba base de férias
                                vlBasePrevidencia = FunRetornaValorBaseFichaFinanceira(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value, snpTipoFundoPrevidencia("cdVerbaBaseFerias").Value)

                            Case 6
                                'Para o pagto de 13 salario a base da previdencia complementar vem da verba base do 13 salario.
                                vlBasePrevidencia = FunRetornaValorBaseFichaFinanceira(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value, snpTipoFundoPrevidencia("cdVerbaBase13Slr").Value)

                            ' For type 9, the base is read from the fund type's payroll base item.
                            Case 9
                                vlBasePrevidencia = FunRetornaValorBaseFichaFinanceira _
                                                          (snpSelecao("cdMatricula").Value,
                                                           snpSelecao("sqContrato").Value,
                                                           snpTipoFundoPrevidencia("cdVerbaBaseFolha").Value)
                        End Select

                    End If

                End If

            Else

                ' Maps the link code plus a fixed item number to that link's pay item through
                ' BuscaVerbaVinculo.
                Select Case locTpCalculo
                    Case 3
                        ' Adds the base for item 1160 to the zeroed total.
                        vbFerias = BuscaVerbaVinculo(cdVinculoEmpregaticio("cdVinculoEmpregaticio").Value, 1160)
                        vlBasePrevidencia = vlBasePrevidencia + FunRetornaValorBaseFichaFinanceira(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value, vbFerias)

                    Case 6
                        ' Adds the base for item 1111 to the zeroed total.
                        vbFerias = BuscaVerbaVinculo(cdVinculoEmpregaticio("cdVinculoEmpregaticio").Value, 1111)
                        vlBasePrevidencia = vlBasePrevidencia + FunRetornaValorBaseFichaFinanceira(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value, vbFerias)

                    ' For type 9, the base is the sum of the bases for items 1110, 1111 and 1160.
                    Case 9
                        ' This is an assignment, not an addition, so it starts the type 9 sum.
                        vbFerias = BuscaVerbaVinculo(cdVinculoEmpregaticio("cdVinculoEmpregaticio").Value, 1110)
                        vlBasePrevidencia = FunRetornaValorBaseFichaFinanceira _
                            (snpSelecao("cdMatricula").Value,
                             snpSelecao("sqContrato").Value,
                             vbFerias)

                        ' Adds item 1111 to the running type 9 sum.
                        vbFerias = BuscaVerbaVinculo(cdVinculoEmpregaticio("cdVinculoEmpregaticio").Value, 1111)
                        vlBasePrevidencia = vlBasePrevidencia +
                                            FunRetornaValorBaseFichaFinanceira(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value, vbFerias)

                        ' Adds item 1160 to complete the type 9 sum.
                        vbFerias = BuscaVerbaVinculo(cdVinculoEmpregaticio("cdVinculoEmpregaticio").Value, 1160)
                        vlBasePrevidencia = vlBasePrevidencia +
                                            FunRetornaValorBaseFichaFinanceira(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value, vbFerias)

                End Select
            End If

        End If

        'D023 -  Valor da Previdência Oficial {Servidor}
        locRegistro += Format6(vlBasePrevidencia * 100, "000000000000000")

        'D024 -  Outras Deduções
        locRegistro += Format6(vlOutrasDeducoes * 100, "000000000000000")
        'D025  -  Valor do INSS
        locRegistro += Format6((vlPrevidencia + vlPrevidenciaVariavel) * 100, "000000000000000")
        'D026 - Outras Deduções
        locRegistro += Format6((vlOutrosDesconto) * 100, "000000000000000")
        'D027  -  Valor do Imposto de Renda
        locRegistro += Format6((vlIRRF) * 100, "000000000000000")

        'D028 -  Valor da Remuneração Variável
        'D029 -  Valor da Previdência Complementar {Servidor} 
        'D030  -  Valor Líquido a Creditar
        Call sugBuscaValores(snpSelecao("cdMatricula").Value,
                                        snpSelecao("sqContrato").Value,
                                        locTpCalculo,
                                        cboSqCalculo.Text,
                                        2,
                                        valorAusente,
                                        valorAusente,
                                        valorAusente,
                                        valorAusente,
                                        valorAusente,
                                        valorAusente,
                                        valorAusente,
                                        valorAusente,
                                        vlRemuneracaoVariavel,
                                        vlDescontoVariavel,
                                        vlLiquidoVariavel)

        ' The mode 2 values are written in cents, zero-padded to 15 digits; for example, 1234.56
        ' becomes "000000000123456".
        locRegistro += Format6(vlRemuneracaoVariavel * 100, "000000000000000")
        locRegistro += Format6(vlDescontoVariavel * 100, "000000000000000")
        locRegistro += Format6(vlLiquidoVariavel * 100, "000000000000000")

        'D031  -  Número de dias úteis para efetivação do crédito na conta corrente
        locRegistro += Format6(Val(msknrDiasDisponibilizacao.Text), "00")

        'D032  -  Uso Exclusivo FEBRABAN/CNAB
        locRegistro += Space(3)
        'D033  -  Número do Contrato de Arrecadação
        locRegistro += Space(10)

        ' TiraEnter only operates on the global glbParametro, so the line is copied out to it and
        ' back again.
        glbParametro = locRegistro
        TiraEnter()
        locRegistro = glbParametro
        ' Writes the finished line as its own line of the output file.
        VB6FileMethods.FilePrintLine6(locNumeroArquivo, locRegistro)
    End Sub

    ''' <summary>
    ''' Returns the calculation base of one pay item for the given contract, reading locTpCalculo
    ''' and the movement month shared with the caller.
    ''' </summary>
    Public Function FunRetornaValorBaseFichaFinanceira(pcdMatricula As Object, pSqContrato As Object, PcdVerba As Object) As Double

        'Rotina que retorna na ficha financeira o valor base de determinada verba.
        FunRetornaValorBaseFichaFinanceira = 0

        ' Overwrites the shared glbSQL, so a caller must not still need the text it held before
        ' this call.
        glbSQL = "SELECT vlBaseCalculo FROM FichaFinanceira"
        glbSQL &= " WHERE cdMatricula = " & pcdMatricula
        glbSQL &= " and sqContrato = " & pSqContrato
        ' Builds the competence date as the first day of the month typed in mskdtMovimento, so
        ' "03/2024" turns into 03/01/2024 in month/day/year order.
        glbSQL += " and DtCompetencia = #" & Format6("01/" & Me.mskdtMovimento.FormattedText, "mm/dd/yyyy") & "#"
        glbSQL += " and TpCalculo = " & CStr(locTpCalculo)
        ' Val turns a non-numeric item code into 0, which is then used in the query.
        glbSQL += " and FichaFinanceira.cdVerba =" & Val((PcdVerba))


        Dim rs As DAORecordset

        ' When the query fails or returns no row, the function returns the 0 set above.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Function

        If Not rs.EOF Then
            'Retornamos o valor da base
            FunRetornaValorBaseFichaFinanceira = rs("vlBaseCalculo").Value
        End If
    End Function

    ''' <summary>
    ''' Writes segment E twice, first for "C" and then for "D", and that order is the order of the
    ''' lines in the file.
    ''' </summary>
    Private Sub subGera_Segmento_E()
        subGeraDetalheSegmento_E("C")
        subGeraDetalheSegmento_E("D")

    End Sub

End Class
