' Records or reports the transport-voucher outcome for the current employee, using shared fields:
' the employee recordset sncFuncionario, the line/period recordset snpLinhaPeriodo, the day
' counters and the print buffers. When no working days remain and there is no ceded or extra
' quantity, GravaMovtoTransporte deletes that employee's movement rows for each direction that has
' a quantity and prints one zero-day line. Otherwise it works out the discounted days and hands
' off to GravaCalculoModeloAtual or GravaCalculoPelaQtMensal. Imprime prints a line saying the
' tariff is not registered, and IncluiNovaLinha grows the display array and its grid. Both
' recordsets must already be positioned on the right records before any of these is called.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrCalculoValeTransp
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Chooses between the zero-day path and the calculation path; each path reads only the current
    ''' rows of sncFuncionario and snpLinhaPeriodo.
    ''' </summary>
    Private Sub GravaMovtoTransporte()
        Dim Ret                 As Boolean
        Dim strLinhaBranco      As String

        ' Or is not short-circuiting, so both quantities are always evaluated. With glfNrDiasUteis
        ' = 0, glfQtCedido = 0 and QtExtra = 0 this branch runs; with QtExtra = 2 the Else branch
        ' runs even though there are zero days.
        If glfNrDiasUteis < 1 _
           AndAlso Not CBool(glfQtCedido > 0 Or sncFuncionario("QtExtra").Value > 0) Then

            ' The 132-space value is a marker: the direction-2 block prints its line only if
            ' glfDetalhe still equals it, so an employee with both directions gets one printed
            ' line, not two.
            glfDetalhe = Space(132)

            'imprime so o residencia
            If sncFuncionario("qtResEmp").Value > 0 Then

                ' Deletes only the direction '1' row for this date, employee, contract, lotação,
                ' company, line and period. The date is embedded as #mm/dd/yyyy#, and single
                ' quotes in glfTeste are doubled so the literal stays valid.
                Ret = Not modSUSQL.supCreateRecordset("DELETE FROM MovimentoTransporte " & _
                                             " WHERE DtRefPeriodo    = #" & VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0) & "# " & _
                                               " AND CdMatricula     = " & sncFuncionario("cdMatricula").Value & " " & _
                                               " AND SqContrato      = " & sncFuncionario("sqContrato").Value & " " & _
                                               " AND CdLotacao       = '" & Replace(glfTeste, "'", "''") & "' " & _
                                               " AND CdEmpresaTransp = " & sncFuncionario("CdEmpresaTransp").Value & _
                                               " AND CdLinhaTransp   = " & sncFuncionario("CdLinhaTransp").Value & _
                                               " AND CdPeriodoTransp = " & snpLinhaPeriodo("CdPeriodoTransp").Value & _
                                               " AND InSentido       = '1'", _
                                              128, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, _
                                              TipoRecordset.Execucao, _
                                              modSUSQL.glbPlataforma)

                ' Right-aligns the formatted registration in 9 columns, e.g. "12345-6" (7
                ' characters) gets 2 leading spaces.
                glfDetalhe = Space(9 - VB6Methods.Len6(VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "######-#", 0, 0)))

                glfDetalhe = glfDetalhe & _
                             VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "######-#", 0, 0) & "  "


                ' The name is cut to 41 characters and uppercased; the next line pads it back to
                ' 41 so " Empr. :" always starts in the same column.
                glfDetalhe = glfDetalhe & UCase(Mid(sncFuncionario("nmFuncionario").Value, 1, 41))
                glfDetalhe = glfDetalhe & Space(41 - VB6Methods.Len6(Mid(sncFuncionario("nmFuncionario").Value, 1, 41))) & _
                             " Empr. : " & sncFuncionario("cdEmpresaTransp").Value

                ' The day count is printed as a fixed 0, and each reason (holiday, vacation,
                ' leave, absence) is appended only when its count is positive.
                glfDetalhe = glfDetalhe & " Nr. Dias Calculado = 0"
                If glfFeriadoDesc > 0 Then
                    glfDetalhe = glfDetalhe & " - Feriado = " & glfFeriadoDesc
                End If
                If glfFeriasDesc > 0 Then
                    glfDetalhe = glfDetalhe & " - Ferias = " & glfFeriasDesc
                End If
                If glfAfastDesc > 0 Then
                    glfDetalhe = glfDetalhe & " - Afastamento = " & glfAfastDesc
                End If
                If glfFaltaDesc > 0 Then
                    glfDetalhe = glfDetalhe & " - Falta = " & glfFaltaDesc
                End If

                glfLinha = glfDetalhe
                modSUPRINT.supImprimeLinha(glfLinha, "")

                ' A blank line follows each employee line, and glfNrCritica counts one critique
                ' per printed employee.
                strLinhaBranco = ""
                modSUPRINT.supImprimeLinha(strLinhaBranco, "")
                glfNrCritica = glfNrCritica + 1
            End If

            ' Same deletion for direction '2'; it runs independently of whether the direction-1
            ' block ran.
            If sncFuncionario("qtEmpRes").Value > 0 Then

                Ret = Not modSUSQL.supCreateRecordset("DELETE FROM MovimentoTransporte" & _
                         " WHERE DtRefPeriodo    = #" & VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0) & "# " & _
                           " AND CdMatricula     = " & sncFuncionario("cdMatricula").Value & _
                           " AND SqContrato      = " & sncFuncionario("sqContrato").Value & " " & _
                           " AND CdLotacao       = '" & Replace(glfTeste, "'", "''") & "' " & _
                           " AND CdEmpresaTransp = " & sncFuncionario("CdEmpresaTransp").Value & " " & _
                           " AND CdLinhaTransp   = " & sncFuncionario("CdLinhaTransp").Value & _
                           " AND CdPeriodoTransp = " & snpLinhaPeriodo("CdPeriodoTransp").Value & _
                           " AND InSentido       = '2'", _
                          128, _
                          glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, _
                          TipoRecordset.Execucao, _
                          modSUSQL.glbPlataforma)

                'imprime so o residencia
                If glfDetalhe = Space(132) Then

                    ' Reached only when the direction-1 block printed nothing, and builds the same
                    ' layout as that block.
                    glfDetalhe = Space(9 - VB6Methods.Len6(VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "######-#", 0, 0)))

                    glfDetalhe = glfDetalhe & _
                                 VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "######-#", 0, 0) & "  "

                    glfDetalhe = glfDetalhe & UCase(Mid(sncFuncionario("nmFuncionario").Value, 1, 41))
                    glfDetalhe = glfDetalhe & Space(41 - VB6Methods.Len6(Mid(sncFuncionario("nmFuncionario").Value, 1, 41))) & _
                                 " Empr. : " & sncFuncionario("cdEmpresaTransp").Value

                    glfDetalhe = glfDetalhe & " Nr. Dias Calculado = 0"
                    If glfFeriadoDesc > 0 Then
                        glfDetalhe = glfDetalhe & " - Feriado = " & glfFeriadoDesc
                    End If
                    If glfFeriasDesc > 0 Then
                        glfDetalhe = glfDetalhe & " - Ferias = " & glfFeriasDesc
                    End If
                    If glfAfastDesc > 0 Then
                        glfDetalhe = glfDetalhe & " - Afastamento = " & glfAfastDesc
                    End If
                    If glfFaltaDesc > 0 Then
                        glfDetalhe = glfDetalhe & " - Falta = " & glfFaltaDesc
                    End If

                    glfLinha = glfDetalhe
                    modSUPRINT.supImprimeLinha(glfLinha, "")

                    strLinhaBranco = ""
                    modSUPRINT.supImprimeLinha(strLinhaBranco, "")
                    glfNrCritica = glfNrCritica + 1
                End If
            End If
        Else
            ' Discounted days are the period total minus usable days, e.g. 22 total and 18 usable
            ' gives 4.
            glfExtraComputado = 0
            glfDiasDescontados = (glfNrDiasUteisTotal) - glfNrDiasUteis

            ' The second count is computed only when the check box is set and glfNrDiasUteis2 is
            ' positive; otherwise it is reset to 0 so no stale value carries over from a previous
            ' employee.
            If chkqtMensal.Value = 1 And _
               glfNrDiasUteis2 > 0 Then
                 glfDiasDescontados2 = (glfNrDiasUteisTotal) - glfNrDiasUteis2
            Else
                 glfDiasDescontados2 = 0
            End If

            ' With no monthly quantity on the employee, any monthly quantity already stored on the
            ' direction '0' row decides which recording routine is used. If the query fails, the
            ' sub exits without recording anything.
            If sncFuncionario("qtMensal").Value = 0 Then

                'Regras apenas para optantes de vinculo
                If Not modSUSQL.supCreateRecordset("SELECT DISTINCT QtMensalInformado " & _
                                         "  FROM MovimentoTransporte " & _
                                         " WHERE DtRefPeriodo    = #" & VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0) & "# " & _
                                          " AND CdMatricula     =  " & sncFuncionario("cdMatricula").Value & " " & _
                                          " AND SqContrato      =  " & sncFuncionario("sqContrato").Value & " " & _
                                          " AND CdLotacao       = '" & Replace(glfTeste, "'", "''") & "' " & _
                                          " AND CdEmpresaTransp =  " & sncFuncionario("CdEmpresaTransp").Value & _
                                          " AND CdLinhaTransp   =  " & sncFuncionario("CdLinhaTransp").Value & " " & _
                                          " AND CdPeriodoTransp =  " & snpLinhaPeriodo("CdPeriodoTransp").Value & " " & _
                                          " AND InSentido       = '0'", _
                                         0, _
                                         glbDataBaseEmpresa, _
                                         glbDatabaseEmpresaODBC, _
                                         TipoRecordset.Snapshot, _
                                         modSUSQL.glbPlataforma, _
                                         snpMovtoMensal_0) Then
                    Exit Sub
                End If

                ' Only the first row of the DISTINCT result is examined. A value of 0, or no row
                ' at all, selects the current-model calculation.
                If Not snpMovtoMensal_0.EOF Then
                    If snpMovtoMensal_0("QtMensalInformado").Value = 0 Then
                        snpMovtoMensal_0.Close()
                        GravaCalculoModeloAtual()
                    Else
                        'Grava de forma diferente
                        Call GravaCalculoPelaQtMensal()
                    End If
                Else
                    snpMovtoMensal_0.Close()
                    GravaCalculoModeloAtual()
                End If
            Else
                ' A nonzero monthly quantity on the employee always goes to the monthly-quantity
                ' recording, with no lookup.
                Call GravaCalculoPelaQtMensal()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Prints one critique line for the current employee unless the report was cancelled.
    ''' </summary>
    Private Sub Imprime()

        ' Processing pending events here lets a cancel request set glbRelatorioCancelado before
        ' the check below.
        VB6Methods.DoEvents6() 'Verifica se foi solicitado o cancelamento da impressão

        ' Only a value of 0 is replaced, so any other value already in glfControle is left
        ' unchanged.
        If glfControle = 0 Then glfControle = -1

        If modSUPRINT.glbRelatorioCancelado = False Then

            glfLinha = Space(9 - VB6Methods.Len6(VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "######-#", 0, 0)))

            glfLinha = glfLinha & _
                       VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "######-#", 0, 0) & "  "

            glfLinha = glfLinha & UCase(Mid(sncFuncionario("nmFuncionario").Value, 1, 41))
            ' Uses the same 9-column registration and 41-column name layout as
            ' GravaMovtoTransporte, so the message lines up with the other critique lines.
            glfLinha = glfLinha & Space(41 - VB6Methods.Len6(Mid(sncFuncionario("nmFuncionario").Value, 1, 41))) & "  " & "Tarifa não cadastrada"
            modSUPRINT.supImprimeLinha(glfLinha, "")

            glfNrCritica = glfNrCritica + 1

        End If

    End Sub

    ''' <summary>
    ''' Adds one element to glfMostra and resizes the grid to match.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        'Alteracao feita em 26/02/2008 em funcao da necessidade de
        'visualizar o sucesso de critica/calculo do funcionario.

        ReDim Preserve glfMostra(VB6ArrayMethods.UBound6(glfMostra, 1) + 1)

        ' Rows is set to the new upper bound. For example, an upper bound of 4 becomes 5 after the
        ' ReDim, so Rows becomes 5. The existing elements are kept by Preserve.
        TrgMostradata.Rows = VB6ArrayMethods.UBound6(glfMostra, 1)

        ' Redraws the grid so the added row shows at once.
        TrgMostradata.Refresh(0)

    End Sub
End Class
