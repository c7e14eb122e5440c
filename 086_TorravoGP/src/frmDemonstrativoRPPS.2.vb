' Builds the RPPS statement figures for one contract and formats its verbas into a printable
' three-column text layout. funRetornaVlProventosFolha reads payroll verba 1155 for a competence
' and subtracts holiday and 13th-salary portions. funRetornaVlProventosFeriasADeduzir1155 decides
' the holiday portion from the contract's concession period, using either the advance-verba sum or
' funRetornaVlProventosFerias. funValidaParametrosRelatorio must succeed before report data is
' built, and subAlimentaContainerImpressaoIncidencias fills three containers and then merges them
' row by row into glfImpressaoIncidentes. Every routine catches its own exceptions and shows a
' translated message, so callers get the type's default value instead of an error.
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmDemonstrativoRPPS
    Inherits frmBase

    ''' <summary>
    ''' Its selected ItemData picks the calculation-type list returned by
    ''' funRetornaTiposCalculoSelecionados.
    ''' </summary>
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox


    Private Function funRetornaVlProventosFeriasADeduzir1155(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal pardtCompetencia As Date) As Decimal

        Dim vdtInicioConcessao As String

        Try

            ' Preset to zero so that every early exit, an unmatched month or a caught exception
            ' returns 0.
            funRetornaVlProventosFeriasADeduzir1155 = 0

            ' The row is matched on its payroll date when present. Otherwise the payment date is
            ' turned into the first of its month by casting 'M/01/YYYY' to DATETIME, so a payment
            ' on the 15th of March matches a competence on the 1st of March. With both dates null
            ' the CASE yields NULL, which never equals the competence.
            Dim vsql = " SELECT dtInicioConcessao, " _
                     & "   Dtpgtofolha," _
                     & "   Dtpagamento, " _
                     & "   inPagarComoAdto, InPagtoFolha, inTransicaoVerbas " _
                     & " FROM" _
                     & "   Periodoconcessao" _
                     & " WHERE  Periodoconcessao.Cdmatricula = " & parcdMatricula _
                     & "    AND Periodoconcessao.Sqcontrato = " & parsqContrato _
                     & "    AND " & funSQLAjustaData(pardtCompetencia) & " = " _
                     & "                         CASE WHEN Periodoconcessao.Dtpgtofolha IS NOT NULL" _
                     & "                         THEN " _
                     & "                            Periodoconcessao.Dtpgtofolha" _
                     & "                         ELSE " _
                     & "                            CASE WHEN Periodoconcessao.Dtpagamento IS NOT NULL" _
                     & "                            THEN Cast(Cast(Month(Periodoconcessao.Dtpagamento) AS VARCHAR(2)) + " _
                     & "                                 '/01/' + " _
                     & "                                 Cast(Year(Periodoconcessao.Dtpagamento) AS VARCHAR(4)) AS DATETIME)" _
                     & "                            ELSE " _
                     & "                                 Cast(NULL AS DATETIME)" _
                     & "                            END" _
                     & "                         END    "


            Dim glfTEMP As New clsContainer

            CarregaSQL_GPEmpresa(vsql, glfTEMP)
            ' Only the first returned row is read. With no matching period the full holiday amount
            ' is deducted.
            If Not glfTEMP.EOF Then
                ' For transition rows marked "P", the reference date is the two payment dates
                ' concatenated after TrataNulo, so the result is whichever one is set. Other rows
                ' compare against the concession start date.
                If glfTEMP.FieldByName("inTransicaoVerbas").AsString = "P" Then
                    vdtInicioConcessao = TrataNulo(glfTEMP.FieldByName("Dtpgtofolha").AsString, "S") & TrataNulo(glfTEMP.FieldByName("Dtpagamento").AsString, "S")
                Else
                    vdtInicioConcessao = glfTEMP.FieldByName("dtInicioConcessao").AsString
                End If

                ' The deduction applies only when the reference month and year equal the
                ' competence's. Otherwise the function keeps its preset 0.
                If Format6(vdtInicioConcessao, "mm/yyyy", 0, 0) = Format6(pardtCompetencia, "mm/yyyy", 0, 0) Then
                    ' -1 is VB's True. A period paid as an advance and not through payroll deducts
                    ' the advance-verba sum instead of the holiday proventos.
                    If glfTEMP.FieldByName("inPagarComoAdto").AsInteger = -1 And glfTEMP.FieldByName("inPagtoFolha").AsString <> "S" Then
                        funRetornaVlProventosFeriasADeduzir1155 = funvlProventosVerbasAdiantamento(parcdMatricula, parsqContrato, pardtCompetencia)
                    Else
                        funRetornaVlProventosFeriasADeduzir1155 = funRetornaVlProventosFerias(parcdMatricula, parsqContrato, pardtCompetencia)
                    End If
                Else
                    Exit Function
                End If
            Else
                funRetornaVlProventosFeriasADeduzir1155 = funRetornaVlProventosFerias(parcdMatricula, parsqContrato, pardtCompetencia)
            End If

            glfTEMP = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Private Function funRetornaVlProventosFolha(ByVal parcdMatricula As Integer, ByVal parsqContrato As Integer, ByVal pardtCompetencia As Date) As Decimal

        Try

            ' A row with tpCalculo 1 counts only when no tpCalculo 9 row exists with the same
            ' matricula, contract, competence, verba and inRetificacao, so type 9 takes precedence
            ' over type 1.
            Dim vsql = "SELECT Vlmensal" _
                     & " FROM Fichafinanceira AS Fichafinanceira1155" _
                     & " Where Fichafinanceira1155.cdMatricula = " & parcdMatricula _
                     & "    AND Fichafinanceira1155.Sqcontrato = " & parsqContrato _
                     & "    AND Fichafinanceira1155.Dtcompetencia = " & funSQLAjustaData(pardtCompetencia) _
                     & "    AND (Tpcalculo = 9" _
                     & "         OR (tpCalculo = 1" _
                     & "        AND NOT exists" _
                     & "         (" _
                     & "              Select cdVerba From FichaFinanceira FF9" _
                     & "              Where FF9.cdMatricula = Fichafinanceira1155.cdMatricula" _
                     & "                and FF9.sqContrato = Fichafinanceira1155.sqContrato" _
                     & "                and FF9.dtCompetencia = Fichafinanceira1155.dtCompetencia" _
                     & "                and FF9.cdVerba = Fichafinanceira1155.cdVerba" _
                     & "                and FF9.inRetificacao = Fichafinanceira1155.inRetificacao" _
                     & "                and FF9.tpCalculo = 9" _
                     & "         )" _
                     & "     )" _
                     & "    )" _
                     & "    AND Cdverba = 1155"

            Dim glfTEMP As New clsContainer
            CarregaSQL_GPEmpresa(vsql, glfTEMP)
            ' Only the container's current row is read. For example, vlMensal 5000 with a holiday
            ' deduction of 1200 and no 13th deduction gives 3800.
            funRetornaVlProventosFolha = glfTEMP.FieldByName("vlMensal").AsCurrency - funRetornaVlProventosFeriasADeduzir1155(parcdMatricula, parsqContrato, pardtCompetencia) _
                                                                                    - funRetornaVlProventos13SalarioADeduzir1155(parcdMatricula, parsqContrato, pardtCompetencia)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function


    Private Function funRetornaTiposCalculoSelecionados() As String

        Try

            ' ItemData 0 maps to all three types, 9 maps to types 3 and 9, and any other value
            ' maps to type 6. If the lookup throws, the message is shown and Nothing is returned.
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Then
                funRetornaTiposCalculoSelecionados = "3,6,9"
                Exit Function
            End If
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
                funRetornaTiposCalculoSelecionados = "3,9"
                Exit Function
            End If

            funRetornaTiposCalculoSelecionados = "6"

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Private Function funValidaParametrosRelatorio() As Boolean

        Try

            funValidaParametrosRelatorio = False

            ' Parameters are loaded first, because every check below reads ExisteParametrizacao or
            ' glfParametrosVerbas.
            subCarregaParametros()

            ' Only this failure returns focus to the fund field. The six verba checks that follow
            ' show the same message, and the first zero code found makes the function return
            ' False.
            If ExisteParametrizacao = 0 Then
                supSMsgBox("Não foi encontrada parametrização de Verbas para o Fundo de Previdência informado.", vbExclamation)
                supVoltaCampo(mskcdFundoPrevidencia)
                Exit Function
            End If

            If glfParametrosVerbas.FieldByName("cdverbaBaseFolha").AsInteger = 0 Then
                supSMsgBox("Não foi encontrada parametrização de Verbas para o Fundo de Previdência informado.", vbExclamation)
                Exit Function
            End If

            If glfParametrosVerbas.FieldByName("cdverbaBaseFerias").AsInteger = 0 Then
                supSMsgBox("Não foi encontrada parametrização de Verbas para o Fundo de Previdência informado.", vbExclamation)
                Exit Function
            End If

            If glfParametrosVerbas.FieldByName("cdverbaBase13slr").AsInteger = 0 Then
                supSMsgBox("Não foi encontrada parametrização de Verbas para o Fundo de Previdência informado.", vbExclamation)
                Exit Function
            End If

            If glfParametrosVerbas.FieldByName("Cdverbadescfolha").AsInteger = 0 Then
                supSMsgBox("Não foi encontrada parametrização de Verbas para o Fundo de Previdência informado.", vbExclamation)
                Exit Function
            End If

            If glfParametrosVerbas.FieldByName("Cdverbadescferias").AsInteger = 0 Then
                supSMsgBox("Não foi encontrada parametrização de Verbas para o Fundo de Previdência informado.", vbExclamation)
                Exit Function
            End If

            If glfParametrosVerbas.FieldByName("Cdverbadesc13slr").AsInteger = 0 Then
                supSMsgBox("Não foi encontrada parametrização de Verbas para o Fundo de Previdência informado.", vbExclamation)
                Exit Function
            End If

            funValidaParametrosRelatorio = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Private Function funVlInicialTipoCalculo() As Short
        ' 0 is the ItemData value that funRetornaTiposCalculoSelecionados maps to "3,6,9".
        funVlInicialTipoCalculo = 0
    End Function

    Private Function funvlProventosVerbasAdiantamento(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal pardtCompetencia As Date) As Decimal

        Try

            ' COALESCE makes the aggregate return 0 rather than NULL when no listed verba exists,
            ' so the single result row always holds a number. The tpCalculo 9 over 1 precedence is
            ' the same as in funRetornaVlProventosFolha.
            Dim vsql = " SELECT" _
                       & "   COALESCE(sum(Vlmensal), 0) as vlmensal " _
                       & " FROM" _
                       & "   Fichafinanceira AS Fichafinanceira1155" _
                       & " WHERE  Fichafinanceira1155.Cdmatricula = " & parcdMatricula _
                       & "    AND Fichafinanceira1155.Sqcontrato = " & parsqContrato _
                       & "    AND Fichafinanceira1155.Dtcompetencia = " & funSQLAjustaData(pardtCompetencia) _
                       & "    AND (Tpcalculo = 9" _
                       & "         OR (tpCalculo = 1" _
                       & "        AND NOT exists" _
                       & "         (" _
                       & "              Select cdVerba From FichaFinanceira FF9" _
                       & "              Where FF9.cdMatricula = Fichafinanceira1155.cdMatricula" _
                       & "                and FF9.sqContrato = Fichafinanceira1155.sqContrato" _
                       & "                and FF9.dtCompetencia = Fichafinanceira1155.dtCompetencia" _
                       & "                and FF9.cdVerba = Fichafinanceira1155.cdVerba" _
                       & "                and FF9.inRetificacao = Fichafinanceira1155.inRetificacao" _
                       & "                and FF9.tpCalculo = 9" _
                       & "         )))" _
                       & "    AND Cdverba IN (1092, 1030, 1031, 1033, 1034, 1036) "


            Dim glfTEMP As New clsContainer

            CarregaSQL_GPEmpresa(vsql, glfTEMP)

            funvlProventosVerbasAdiantamento = glfTEMP.FieldByName("vlMensal").AsCurrency

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function


    Private Sub subAlimentaContainerImpressaoIncidencias(ByVal parnmTabelaTemporaria As String, ByVal parinSituacaoFuncional As frmDemonstrativoRPPS.SituacaoFuncional)
        Dim vlTotal As Integer
        Dim dsLinha As String

        dsLinha = ""

        Try

            ' These three calls prepare the source data that the loops below read from
            ' glfVerbasIncidentes, glfVerbasNaoIncidentes and glfVerbasDescLegais.
            subIncluiTempIncidemRPPS(parnmTabelaTemporaria, parinSituacaoFuncional)
            subIncluiTempNAOIncidemRPPS(parnmTabelaTemporaria, parinSituacaoFuncional)
            subIncluiTempDescontosLegaisRPPS(parnmTabelaTemporaria, parinSituacaoFuncional)

            glfVerbasIncidentes.MoveFirst()
            glfImpressaoIncidentes.DeleteAll()

            Dim vltpcalculo As Short
            ' -1 differs from any real type, so the first row always opens a group. Groups stay
            ' contiguous only if rows arrive ordered by TpCalculo; each change of value starts a
            ' new header.
            vltpcalculo = -1

            While Not glfVerbasIncidentes.EOF

                dsLinha = Space(132)

                If vltpcalculo <> glfVerbasIncidentes.FieldByName("TpCalculo").AsInteger Then

                    ' The blank row is overwritten by the header on the first group. On later
                    ' groups a second row is inserted, leaving a blank separator above the header.
                    glfImpressaoIncidentes.Insert()
                    glfImpressaoIncidentes.FieldByName("dsLinha").AsString = Space(132)

                    If glfImpressaoIncidentes.Index <> 1 Then
                        glfImpressaoIncidentes.Insert()
                    End If

                    Select Case glfVerbasIncidentes.FieldByName("TpCalculo").AsInteger

                        Case 3
                            ' The header is written into dsLinha and saved to the current row. The
                            ' verba columns written next overwrite positions 1 to 30 of the same
                            ' buffer, so the header text does not carry into the verba line.
                            supMontaLinha(dsLinha, "Base RPPS Férias", Len6("Base RPPS Férias"), "E", 1)

                        Case 6
                            supMontaLinha(dsLinha, "Base RPPS 13º Salário", Len6("Base RPPS Base RPPS 13º Salário"), "E", 1)

                        Case 9
                            supMontaLinha(dsLinha, "Base RPPS Folha", Len6("Base RPPS Folha"), "E", 1)

                    End Select

                    glfImpressaoIncidentes.FieldByName("dsLinha").AsString = dsLinha

                    vltpcalculo = glfVerbasIncidentes.FieldByName("TpCalculo").AsInteger

                End If

                ' The left column holds the code at position 1, a description padded or cut to 25
                ' characters at 6, and the value at 32. The other columns repeat this layout at
                ' 45/50/76 and 89/94/120 within the 132-character line.
                supMontaLinha(dsLinha, glfVerbasIncidentes.FieldByName("cdverba").AsString, 4, "D", 1)
                supMontaLinha(dsLinha, Strings.Left(glfVerbasIncidentes.FieldByName("dsAbreviada").AsString & Space(25), 25), 25, "E", 6)
                supMontaLinha(dsLinha, Format6(glfVerbasIncidentes.FieldByName("vlMensal").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 32)

                glfImpressaoIncidentes.Insert()
                glfImpressaoIncidentes.FieldByName("dsLinha").AsString = dsLinha

                glfVerbasIncidentes.MoveNext()

            End While


            ' The printed rows are padded to the longest of the three columns. For example, a
            ' header plus four incidentes (5 rows) against 7 non-incidentes and 2 legal deductions
            ' gives 7 rows, so every column can be written onto an existing row.
            vlTotal = glfImpressaoIncidentes.Count

            If glfVerbasNaoIncidentes.Count > vlTotal Then
                vlTotal = glfVerbasNaoIncidentes.Count
            End If

            If glfVerbasDescLegais.Count > vlTotal Then
                vlTotal = glfVerbasDescLegais.Count
            End If

            While glfImpressaoIncidentes.Count < vlTotal
                glfImpressaoIncidentes.Insert()
                glfImpressaoIncidentes.FieldByName("dsLinha").AsString = Space(132)
            End While

            ' The non-incidentes column starts at the first row, beside the first header, and
            ' fills downward by editing existing lines instead of inserting.
            glfImpressaoIncidentes.MoveFirst()

            glfVerbasNaoIncidentes.MoveFirst()
            While Not glfVerbasNaoIncidentes.EOF
                dsLinha = glfImpressaoIncidentes.FieldByName("dsLinha").AsString

                supMontaLinha(dsLinha, glfVerbasNaoIncidentes.FieldByName("cdverba").AsString, 4, "D", 45)
                supMontaLinha(dsLinha, Strings.Left(glfVerbasNaoIncidentes.FieldByName("dsAbreviada").AsString & Space(25), 25), 25, "E", 50)
                supMontaLinha(dsLinha, Format6(glfVerbasNaoIncidentes.FieldByName("vlMensal").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 76)

                glfImpressaoIncidentes.FieldByName("dsLinha").AsString = dsLinha
                glfImpressaoIncidentes.MoveNext()

                glfVerbasNaoIncidentes.MoveNext()
            End While

            ' The cursor is rewound again so the legal-deduction column also starts at the top
            ' row.
            glfImpressaoIncidentes.MoveFirst()

            glfVerbasDescLegais.MoveFirst()

            While Not glfVerbasDescLegais.EOF

                dsLinha = glfImpressaoIncidentes.FieldByName("dsLinha").AsString

                supMontaLinha(dsLinha, glfVerbasDescLegais.FieldByName("cdverba").AsString, 4, "D", 89)
                supMontaLinha(dsLinha, Strings.Left(glfVerbasDescLegais.FieldByName("dsAbreviada").AsString & Space(25), 25), 25, "E", 94)
                supMontaLinha(dsLinha, Format6(glfVerbasDescLegais.FieldByName("vlMensal").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 120)

                glfImpressaoIncidentes.FieldByName("dsLinha").AsString = dsLinha
                glfImpressaoIncidentes.MoveNext()

                glfVerbasDescLegais.MoveNext()

            End While

            dsLinha = Space(132)

            supMontaLinha(dsLinha, "                            --------------                                ------------                                 -----------", 130, _
                          "E", 2)

            ' Moving to the last row first places the dash separator after all padded rows.
            glfImpressaoIncidentes.MoveLast()
            glfImpressaoIncidentes.Insert()
            glfImpressaoIncidentes.FieldByName("dsLinha").AsString = dsLinha

            dsLinha = Space(132)

            supMontaLinha(dsLinha, "TOTAL:   ", 10, "E", 17)
            ' The totals come from each source container's vlMensal sum, not from the formatted
            ' text, so they stay aligned under each column's value position.
            supMontaLinha(dsLinha, Format6(glfVerbasIncidentes.FieldByName("vlMensal").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 32)
            supMontaLinha(dsLinha, Format6(glfVerbasNaoIncidentes.FieldByName("vlMensal").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 76)
            supMontaLinha(dsLinha, Format6(glfVerbasDescLegais.FieldByName("vlMensal").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 120)

            glfImpressaoIncidentes.Insert()
            glfImpressaoIncidentes.FieldByName("dsLinha").AsString = dsLinha

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Class
