Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrIntegracaoContabil
	Inherits SUControlador

    Private Sub GravaProvisaoFicha(
     ByVal PMatricula As Integer,
     ByVal PContrato As Short,
     ByVal PData As String,
     ByVal PVerba As Short,
     ByVal PValor As Double)

        ' A zero amount writes nothing.
        If PValor <> 0 Then

            GlbSnpFuncionario.Filter = "cdMatricula=" & PMatricula & " and sqContrato =" & PContrato

            'Tem que abrir para descobrir qual é o filial/local
            snpWork1 = GlbSnpFuncionario.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

            If Not snpWork1.EOF Then
                ' Moving to the last row and back makes the DAO snapshot fully populated before
                ' its fields are read.
                snpWork1.MoveLast()
                snpWork1.MoveFirst()

                ' The VALUES list is positional and must stay aligned with this 31-column list.
                ' The amount lands in vlMensal, the twelfth column. cdLocalContabil goes into
                ' cdLocal and cdlocal into cdLocalLot.
                glbSQL = "INSERT INTO " & locTabelaWork
                glbSQL &= "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, "
                glbSQL &= "cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, "
                glbSQL &= "vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, "
                glbSQL &= "qtHorasIntegral, qtHorasMensal, InHabilitadoMovto, cdFilial, cdLocal, cdLocalLot, nrSequenciaIndicadorContabil, "
                glbSQL &= "vlMedia, cdTipoIntegracaoCopia, cdVerbaRetencao, cdProjeto, cdContabilProjeto, vlMensalTotal, qtMensalTotal, Campo14"
                glbSQL &= ") VALUES ("
                glbSQL &= PMatricula & ", "
                glbSQL &= PContrato & ", "
                glbSQL &= "#" & Format6(PData, "mm/dd/yyyy") & "#, "
                glbSQL &= 9 & ", " 'TipoCalculo 
                glbSQL &= 1 & ", "
                glbSQL &= PVerba & ", "
                glbSQL &= "'B', "
                glbSQL &= "#" & Format6(PData, "mm/dd/yyyy") & "#, "
                glbSQL &= "' ', "
                glbSQL &= 0 & ", "
                glbSQL &= 0 & ", "
                ' The number is converted to American format so the SQL sees a dot as the decimal
                ' separator.
                glbSQL &= supConverteNumeroFormatoAmericano(PValor) & ", "
                glbSQL &= 0 & ", "
                glbSQL &= 0 & ", "
                glbSQL &= "' ', "
                glbSQL &= 0 & ", "
                glbSQL &= 0 & ", "
                glbSQL &= 0 & ", "
                glbSQL &= "' ',"
                glbSQL &= snpWork1("cdFilial").Value & ","
                glbSQL &= snpWork1("cdLocalContabil").Value & ","
                glbSQL &= snpWork1("cdlocal").Value & ","
                glbSQL &= 0 & ", "
                glbSQL &= 0 & ", "
                glbSQL &= 0 & ", "
                glbSQL &= 0 & ", "
                glbSQL &= 0 & ", "
                glbSQL &= 0 & ", "
                glbSQL &= 0 & ", "
                glbSQL &= 0 & ", "
                glbSQL &= 0
                glbSQL &= ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    GoTo Final
                End If
            End If

            snpWork1.Close()

        End If

Final:

    End Sub

    Private Sub ImprimeRelatorio()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' MoveFirst on an empty DAO recordset raises an error, hence the guard.
        If snpMovimentoContabilidade.RecordCount > 0 Then

            snpMovimentoContabilidade.MoveFirst()

        End If


        locLinha = String6(132, " ")

        Dim lClassificacao(0) As String
        Dim lDescClassificacao(0) As String
        Dim lTotalClassificacaoDebito(0) As Double
        Dim lTotalClassificacaoCredito(0) As Double
        Dim lExiste As Short
        Dim cddfe = New VB6FixedString(2)
        Dim i As Short
        Dim tam As Short
        Dim TotalVLLotacaoDebito As Double
        Dim TotalVLLotacaoCredito As Double
        Dim TotalVLLotacaoDebitoGeral As Double
        Dim TotalVLLotacaoCreditoGeral As Double


        If supInicializaRelatorio(116, "<@" & glbNomeEmpresa & "@><@ Movimento: " & Me.mskdtDe.FormattedText & " - " & mskdtAte.FormattedText & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@><1/6>" & If(cddfe.Value = "N", "<SR>", "")) Then

            While Not snpMovimentoContabilidade.EOF

                If glbRelatorioCancelado Then
                    Exit While
                End If

                glbParametro = False

                ' LoccdTipoObrigacao is read as row 1 code, row 2 description, row 3 debit, row 4
                ' credit, with entries from column 1.
                tam = UBound6(LoccdTipoObrigacao, 2)

                i = 1

                While i <= tam
                    If Trim(snpMovimentoContabilidade("CdTipoClassificacao").Value) = Trim(LoccdTipoObrigacao(1, i)) Then

                        If snpMovimentoContabilidade("tpNatureza").Value = "D" Then

                            ' Rows 3 and 4 hold running debit and credit totals as text, so they
                            ' must already hold numeric text. CDbl throws on an empty string. A
                            ' movement matching several entries is added to each of them.
                            LoccdTipoObrigacao(3, i) = CDbl(LoccdTipoObrigacao(3, i)) + snpMovimentoContabilidade("vlLotacao").Value
                        Else

                            LoccdTipoObrigacao(4, i) = CDbl(LoccdTipoObrigacao(4, i)) + snpMovimentoContabilidade("vlLotacao").Value
                        End If
                        ' A movement that matches any obligation is left out of the per-sequence
                        ' summary below, and so out of Total Geral.
                        glbParametro = True

                    End If

                    i += 1

                End While

                ' Only natures "D" and "C" count here, while the obligation and sequence totals
                ' treat anything not "D" as credit.
                If Not glbParametro Then
                    If snpMovimentoContabilidade("tpNatureza").Value = "D" Then
                        TotalVLLotacaoDebito += snpMovimentoContabilidade("vlLotacao").Value
                    ElseIf snpMovimentoContabilidade("tpNatureza").Value = "C" Then
                        TotalVLLotacaoCredito += snpMovimentoContabilidade("vlLotacao").Value
                    End If
                End If


                lExiste = False

                tam = UBound6(lClassificacao)

                i = 1
                While i <= tam
                    'Se a sequência já foi processada una mais uma
                    If Not glbParametro Then
                        ' Compared without Trim here, unlike the obligation match above, so codes
                        ' differing only by padding become separate rows.
                        If lClassificacao(i) = snpMovimentoContabilidade("CdTipoClassificacao").Value Then
                            If snpMovimentoContabilidade("tpNatureza").Value = "D" Then

                                lTotalClassificacaoDebito(i) += snpMovimentoContabilidade("vlLotacao").Value

                            Else
                                lTotalClassificacaoCredito(i) += snpMovimentoContabilidade("vlLotacao").Value
                            End If

                            lExiste = True
                            Exit While

                        End If

                    End If
                    i += 1

                End While

                'Se ainda não tem a sequência no array cria
                If lExiste = False Then
                    ' Index 0 of these four arrays stays unused. Each new sequence is appended at
                    ' UBound + 1 and read from 1 upward.
                    If Not glbParametro Then
                        ReDim Preserve lClassificacao(UBound6(lClassificacao) + 1)
                        ReDim Preserve lDescClassificacao(UBound6(lDescClassificacao) + 1)
                        ReDim Preserve lTotalClassificacaoDebito(UBound6(lTotalClassificacaoDebito) + 1)
                        ReDim Preserve lTotalClassificacaoCredito(UBound6(lTotalClassificacaoCredito) + 1)

                        lClassificacao(UBound6(lClassificacao)) = snpMovimentoContabilidade("CdTipoClassificacao").Value

                        If snpMovimentoContabilidade("tpNatureza").Value = "D" Then
                            lTotalClassificacaoDebito(UBound6(lTotalClassificacaoDebito)) = snpMovimentoContabilidade("vlLotacao").Value

                        Else
                            lTotalClassificacaoCredito(UBound6(lTotalClassificacaoCredito)) = snpMovimentoContabilidade("vlLotacao").Value

                        End If

                        lDescClassificacao(UBound6(lDescClassificacao)) = TipoClassificacao(snpMovimentoContabilidade("CdTipoClassificacao").Value)
                    End If

                End If


                snpMovimentoContabilidade.MoveNext()

            End While


            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
            supImprimeLinha(locLinha, "")
            ' Debit and credit columns start at 91 and 112 with width 20, so they fit in the
            ' 132-character line.
            supMontaLinha(locLinha, "Débito", 20, "D", 91)
            supMontaLinha(locLinha, "Crédito", 20, "D", 112)
            supMontaLinha(locLinha, "Resumo por Sequência da Conta", 50, "E", 1)

            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            tam = UBound6(lClassificacao)
            i = 1

            While i <= tam

                supMontaLinha(locLinha, lClassificacao(i), 2, "D", 1)
                supMontaLinha(locLinha, lDescClassificacao(i), 30, "E", 4)
                supMontaLinha(locLinha, Format6(lTotalClassificacaoDebito(i), "###,###,###,##0.00"), 20, "D", 91)
                supMontaLinha(locLinha, Format6(lTotalClassificacaoCredito(i), "###,###,###,##0.00"), 20, "D", 112)

                TotalVLLotacaoDebitoGeral += lTotalClassificacaoDebito(i)
                TotalVLLotacaoCreditoGeral += lTotalClassificacaoCredito(i)

                supImprimeLinha(locLinha, "")

                i += 1

            End While

            supMontaLinha(locLinha, "Total Geral", 30, "E", 4)
            supMontaLinha(locLinha, Format6(TotalVLLotacaoDebitoGeral, "###,###,###,##0.00"), 20, "D", 91)
            supMontaLinha(locLinha, Format6(TotalVLLotacaoCreditoGeral, "###,###,###,##0.00"), 20, "D", 112)


            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Total das Obrigações Empresa", 30, "E", 3)
            supImprimeLinha(locLinha, "")

            tam = UBound6(LoccdTipoObrigacao, 2)
            i = 1

            While i <= tam

                ' Only the first three characters of the obligation code are printed.
                supMontaLinha(locLinha, Mid(LoccdTipoObrigacao(1, i), 1, 3), 3, "D", 1)
                supMontaLinha(locLinha, LoccdTipoObrigacao(2, i), 30, "E", 5)
                supMontaLinha(locLinha, Format6(LoccdTipoObrigacao(3, i), "###,###,###,##0.00"), 20, "D", 91)
                supMontaLinha(locLinha, Format6(LoccdTipoObrigacao(4, i), "###,###,###,##0.00"), 20, "D", 112)

                supImprimeLinha(locLinha, "")

                i += 1

            End While

            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "<N>")

            supFinalizaRelatorio()

        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    Private Sub MontaDataProcessamento()

        'Encontra o último dia útil
        locData = Format6(Now, "dd/mm/yyyy")

        ' Adds locNrDiasUteis calendar days to today before any weekend or holiday adjustment.
        locData = DateAdd6("d", locNrDiasUteis, locData)

        Dim snpFeriado As DAORecordset

        While True

            ' Weekday6 numbers Sunday as 1 and Saturday as 7. Both cases move the date to Monday.
            Select Case Weekday6(CDate(locData))

                Case 1 'Domingo

                    locData = DateAdd6("d", 1, locData)

                Case 7 'Sábado

                    locData = DateAdd6("d", 2, locData)

            End Select

            ' Jet date literals between # are read month-first, hence mm/dd/yyyy. The same applies
            ' in the INSERT.
            glbSQL = "SELECT dtFeriado FROM Feriado WHERE dtFeriado = #" & Format6(locData, "mm/dd/yyyy") & "#"

            ' If the query fails, the method returns and locData keeps whatever partly adjusted
            ' date it had reached.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFeriado) Then
                Return
            End If

            If snpFeriado.EOF Then

                snpFeriado.Close()
                Exit While

            End If

            ' A holiday moves the date one day and the loop runs again, so the weekend check
            ' reapplies. For example, a holiday Friday becomes Saturday and then Monday, which is
            ' checked again.
            locData = DateAdd6("d", 1, locData)

            snpFeriado.Close()
        End While


    End Sub

End Class
