' Prints the per-funding-source lines of a budget expense summary report and keeps their totals in
' a per-user work table. One routine prints the total line for the current funding source from
' four running amounts kept on the form. It then inserts those amounts into the ResumoFonteRecurso
' table named with the user code and zeroes them for the next source. A second routine reads that
' table back in funding-source order and prints one line per source, an optional breakdown by
' application code, and a grand total. Two spin-button handlers step the month field and refresh
' its caption.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmResumoDespesaOrcam
    Inherits SUForm


    ''' <summary>
    ''' Call once the four running amounts hold one funding source's sums. The insert uses
    ''' locFonteRecurso as the key, and the amounts are reset at the end.
    ''' </summary>
    Private Sub ListaTotalFonteEmpenhadoPago()

        If glbRelatorioCancelado = False Then

            ' Paging rule: with fewer than two lines left and no page jump pending, print a form
            ' feed (Chr(12)) and the header. A pending jump only reprints the header, in the block
            ' below.
            If glbLinhasRestantes < 2 And CBool(Not glbSaltouPagina) Then
                supImprimeLinha(Chr(12))
                ImprimeCabecalho()
            End If

            If glbSaltouPagina <> 0 Then
                ImprimeCabecalho()
            End If

            ' Amounts are right-aligned in 19-character fields at columns 54, 74, 94 and 114, the
            ' same columns the summary section uses.
            supMontaLinha(locLinha, "Total Fonte de Recursos", 32, "E")
            supMontaLinha(locLinha, VB6Methods.Format6(locvlEmpenhadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 54)
            supMontaLinha(locLinha, VB6Methods.Format6(locVlEmpenhadoAno, "####,###,###,##0.00", 0, 0), 19, "D", 74)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlCredito, "####,###,###,##0.00", 0, 0), 19, "D", 94)
            supMontaLinha(locLinha, VB6Methods.Format6(locvlDisponivel, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            supImprimeLinha(locLinha)

            ' The table name ends with the user code, so each user has a separate work table.
            ' Amounts pass through supConverteNumeroFormatoAmericano before being placed as
            ' literals in the SQL.
            glbSQL = "INSERT INTO ResumoFonteRecurso" & glbCdUsuario & " ("
            glbSQL = glbSQL & "cdFonteRecurso,"
            glbSQL = glbSQL & " vlValor1, vlValor2, vlValor3, vlValor4)"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & locFonteRecurso
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlEmpenhadoMes)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlEmpenhadoAno)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlCredito)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlDisponivel)

            glbSQL = glbSQL & ")"

            ' If the insert fails, the transaction is rolled back, the mouse pointer is restored
            ' and the routine returns before the amounts are reset.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                  TipoRecordset.OpenSnapshot, glbPlataforma) Then
                sugRollback()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Zeroing keeps one source's sums from carrying into the next source's total.
            locvlEmpenhadoMes = 0
            locVlEmpenhadoAno = 0
            locvlCredito = 0
            locvlDisponivel = 0
        End If

    End Sub

    ''' <summary>
    ''' Prints the funding-source summary section from the work table filled by
    ''' ListaTotalFonteEmpenhadoPago, followed by a grand total.
    ''' </summary>
    Private Sub ImprimeResumoFonteEmpenhadoPago()

        ' The grand totals are summed from the rows read, not taken from the running amounts,
        ' which are already zeroed after each insert.
        Dim locTotalMes As Decimal = 0
        Dim locTotalAno As Decimal = 0
        Dim locTotalCredito As Decimal = 0
        Dim locTotalDisponivel As Decimal = 0

        If glbRelatorioCancelado = False Then

            glbSQL = "SELECT * FROM ResumoFonteRecurso" & glbCdUsuario
            glbSQL = glbSQL & " ORDER BY cdFonteRecurso"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OpenDynaset, glbPlataforma, snpResumo) Then
                Exit Sub
            End If

            ' An empty work table prints nothing: no new page, no lines and no grand total.
            If Not snpResumo.EOF Then

                supNovaPagina()

                Do Until snpResumo.EOF

                    If glbRelatorioCancelado = True Then
                        Exit Do
                    End If

                    ' A pending page jump reprints the summary header. Otherwise fewer than two
                    ' remaining lines forces a form feed and a header.
                    If glbSaltouPagina <> 0 Then
                        ImprimeCabecalhoResumo()

                    ElseIf glbLinhasRestantes < 2 Then
                        supImprimeLinha(Chr(12))
                        ImprimeCabecalhoResumo()
                    End If

                    supImprimeLinha(locLinha)

                    locFonteRecurso = snpResumo("cdFonteRecurso").Value
                    ' The source description is cut to 52 characters so it ends before the first
                    ' amount column at 54.
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(locFonteRecurso), 1, 52), 52, "E")
                    supMontaLinha(locLinha, VB6Methods.Format6(snpResumo("vlValor1").Value, "####,###,###,##0.00", 0, 0), 19, "D", 54)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpResumo("vlValor2").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpResumo("vlValor3").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpResumo("vlValor4").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                    supImprimeLinha(locLinha)

                    ' Null values count as zero. For example, a Null vlValor1 and a vlValor2 of 10
                    ' add 0 and 10.
                    locTotalMes += If(IsNull(snpResumo("vlValor1").Value), 0, snpResumo("vlValor1").Value)
                    locTotalAno += If(IsNull(snpResumo("vlValor2").Value), 0, snpResumo("vlValor2").Value)
                    locTotalCredito += If(IsNull(snpResumo("vlValor3").Value), 0, snpResumo("vlValor3").Value)
                    locTotalDisponivel += If(IsNull(snpResumo("vlValor4").Value), 0, snpResumo("vlValor4").Value)

                    ' The application-code breakdown is queried and printed only when
                    ' PorCodigoAplicacao is set. The current source code goes straight into the
                    ' WHERE clause.
                    If PorCodigoAplicacao Then
                        glbSQL = "SELECT * FROM ResumoCodigoAplicacao" & glbCdUsuario

                        glbSQL = glbSQL & " WHERE cdFonteRecurso = " & snpResumo("cdFonteRecurso").Value

                        glbSQL = glbSQL & " ORDER BY cdFonteRecurso, cdAplicacao"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OpenDynaset,
                            glbPlataforma, snpResumoAplicacao) Then
                            Exit Sub
                        End If

                        Do Until snpResumoAplicacao.EOF

                            If glbRelatorioCancelado = True Then
                                Exit Do
                            End If

                            If glbSaltouPagina <> 0 Then
                                ImprimeCabecalhoResumo()

                            ElseIf glbLinhasRestantes < 3 Then
                                supImprimeLinha(Chr(12))
                                ImprimeCabecalhoResumo()
                            End If

                            supImprimeLinha(locLinha)

                            AplicacaoAnterior = snpResumoAplicacao("cdAplicacao").Value
                            ' The text is offset 5 columns and cut to 47 characters, so 5 + 47
                            ' stays inside the same 52-character span as the source description.
                            supMontaLinha(locLinha, Mid(funBuscaCodigoAplicacao(AplicacaoAnterior), 1, 47), 47, "E", 5)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpResumoAplicacao("vlValor1").Value, "####,###,###,##0.00", 0, 0), 19, "D", 54)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpResumoAplicacao("vlValor2").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpResumoAplicacao("vlValor3").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpResumoAplicacao("vlValor4").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                            supImprimeLinha(locLinha)

                            ' If printing the row set off a page jump, the header is printed right
                            ' away.
                            If glbSaltouPagina <> 0 Then
                                ImprimeCabecalhoResumo()
                            End If

                            snpResumoAplicacao.MoveNext()

                        Loop

                        ' The breakdown recordset is opened again for each source, so it is closed
                        ' inside the outer loop.
                        snpResumoAplicacao.Close()

                    End If

                    snpResumo.MoveNext()

                Loop

                snpResumo.Close()

                ' The same two-line paging rule applies before the grand total.
                If glbLinhasRestantes < 2 Then
                    supImprimeLinha(Chr(12))
                    ImprimeCabecalhoResumo()
                End If

                supImprimeLinha(locLinha)

                ' If the report was cancelled partway, the grand total covers only the rows read
                ' before the cancel.
                supMontaLinha(locLinha, "Total Geral", 32, "E")
                supMontaLinha(locLinha, VB6Methods.Format6(locTotalMes, "####,###,###,##0.00", 0, 0), 19, "D", 54)
                supMontaLinha(locLinha, VB6Methods.Format6(locTotalAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                supMontaLinha(locLinha, VB6Methods.Format6(locTotalCredito, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(locTotalDisponivel, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                supImprimeLinha(locLinha)

            End If

        End If

    End Sub

    ''' <summary>
    ''' A value above 12 becomes 12, a value from 2 to 12 goes down by one, and 1 or less stays as
    ''' it is. For example, "15" becomes 12 and "5" becomes 4.
    ''' </summary>
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        If Val(mskdtMesInicial.Text) > 12 Then
            mskdtMesInicial.Text = "12"
        ElseIf Val(mskdtMesInicial.Text) > 1 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) - 1
        End If
        ' The caption combines the month name with the year of the movement date.
        lbldsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMesInicial.Text)))) & " de " & Year(VariaveisGlobais.glbDtMovimento)
    End Sub

    ''' <summary>
    ''' Values below 12 go up by one, with no lower clamp. For example, "0" becomes 1, and 12 or
    ''' more stays unchanged.
    ''' </summary>
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        If Val(mskdtMesInicial.Text) < 12 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) + 1
        End If
        lbldsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMesInicial.Text)))) & " de " & Year(VariaveisGlobais.glbDtMovimento)
    End Sub

End Class
