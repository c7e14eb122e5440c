' Copies the qualifying payment rows of a selection query into the temporary net-pay table named
' by LocTabelaLiquidoTemp, one INSERT per row. GravaTabelaTemp opens the caller's SQL into
' snpSelecao and filters each row by the run's calculation type (locTpCalculo) against the row's
' own tpCalculo, termination or reinstatement dates and tpPensao. Rows that pass are written at
' the GravaTemp label. The routine shares class-level state with the rest of the class: the
' recordset, the row counter and status text, the cancel flag and the on-screen panels.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

#Region "Controles do Formulário"
#End Region

#Region "Constantes"
#End Region

#Region "Variáveis"

#End Region

#Region "Rotinas Genéricas"
    ''' <summary>
    ''' PSql must return every column read below; a missing field fails at the point it is read.
    ''' Rows are written as they pass, so an early exit keeps the rows already inserted.
    ''' </summary>
    Private Sub GravaTabelaTemp(ByVal PSql As String)
        Dim LocSql As String = ""
        Dim LocVlSal As Double

        ' Runs only when (Not result) equals 0, which for a Boolean True result means the
        ' selection opened. Otherwise nothing is written and the routine simply ends.
        If (Not supCreateRecordset(PSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, LOCKADV, glbPlataforma, snpSelecao)) = 0 Then
            ' LocCdContador counts rows visited, written or not, and drives the progress bar
            ' further down.
            LocCdContador = 0
            Do While Not snpSelecao.EOF
                ' Lets the form process pending events during a long loop, which is how the panels
                ' repaint and locCancela can change mid-run.
                VB6Methods.DoEvents6()

                ' Rows with a zero or negative parcel are never written, but they still advance
                ' the counter and progress.
                If snpSelecao("vlParcela").Value > 0 Then
                    ' Each branch below either falls through an empty If arm, which skips the row,
                    ' or jumps to GravaTemp to write it. If locTpCalculo is neither 9 nor 1, the
                    ' Else branch holding the label writes every positive row directly.
                    If locTpCalculo = 9 Then

                        ' A row with either a termination or a reinstatement date goes through the
                        ' per-tpCalculo rules. A row with neither is written.
                        If VB6Methods.IsDate6(snpSelecao("dtRescisao").Value) Or VB6Methods.IsDate6(snpSelecao("dtReintegracao").Value) Then

                            If snpSelecao("tpCalculo").Value = 1 Then
                                ' A row with tpCalculo 1 is skipped when it has a reinstatement
                                ' date, when LocNaoTransitaResciFolha is set, when it has tpPensao
                                ' 1 and VerificaPagJuntoFolha is False, or when it has tpPensao 0.
                                ' VB's And evaluates both sides, so VerificaPagJuntoFolha runs
                                ' whenever the OrElse chain reaches that operand, even if tpPensao
                                ' is not 1.
                                If VB6Methods.IsDate6(snpSelecao("dtReintegracao").Value) OrElse LocNaoTransitaResciFolha OrElse ((snpSelecao("tpPensao").Value = 1) And (Not SelecaoCNAB240BLL.VerificaPagJuntoFolha(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value))) Then
                                ElseIf snpSelecao("tpPensao").Value = 0 Then
                                ElseIf snpSelecao("vlParcela").Value = 0 Then
                                Else
                                    GoTo GravaTemp
                                End If

                            ElseIf snpSelecao("tpCalculo").Value = 9 Then
                                ' A row with tpCalculo 9 is held back only for tpPensao 1 with
                                ' VerificaPagJuntoFolha False. Any other row is written.
                                If (snpSelecao("tpPensao").Value = 1) And (Not SelecaoCNAB240BLL.VerificaPagJuntoFolha(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value)) Then
                                ElseIf snpSelecao("vlParcela").Value = 0 Then
                                Else
                                    GoTo GravaTemp
                                End If

                            Else
                                If snpSelecao("vlParcela").Value = 0 Then
                                Else
                                    GoTo GravaTemp
                                End If
                            End If

                        Else 'Se não tiver rescisão
                            If snpSelecao("vlParcela").Value = 0 Then
                            Else
                                GoTo GravaTemp
                            End If
                        End If

                    ElseIf locTpCalculo = 1 Then
                        ' For locTpCalculo 1, only the termination date matters here; a
                        ' reinstatement date alone does not route the row through these checks.
                        If VB6Methods.IsDate6(snpSelecao("dtRescisao").Value) Then
                            If snpSelecao("tpCalculo").Value = 9 Then
                                ' Same test as the tpCalculo 9 case above: tpPensao 1 whose
                                ' VerificaPagJuntoFolha lookup is False is skipped.
                                If (snpSelecao("tpPensao").Value = 1) And (Not SelecaoCNAB240BLL.VerificaPagJuntoFolha(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value)) Then
                                ElseIf snpSelecao("vlParcela").Value = 0 Then
                                Else
                                    GoTo GravaTemp
                                End If
                            Else
                                If snpSelecao("vlParcela").Value = 0 Then
                                Else
                                    GoTo GravaTemp
                                End If
                            End If
                        Else
                            ' For a row without termination, any tpPensao 1 row is skipped. For
                            ' example, tpPensao 1 is dropped while tpPensao 0 is written.
                            If snpSelecao("tpPensao").Value = 1 Then
                            ElseIf snpSelecao("vlParcela").Value = 0 Then
                            Else
                                GoTo GravaTemp
                            End If
                        End If
                    Else

' Reached either by GoTo from the filters above or by falling into the Else branch when
' locTpCalculo is another value.
GravaTemp:
                        LocVlSal += 1
                        locAviso = "Aguarde Gravando Tabela Temporária..."
                        If supAmbienteDesktop() Then
                            pnlProcesso.Caption = locAviso
                            pnlProcesso.Refresh()
                        End If

                        ' The cancel prompt is shown only before an insert. Confirming exits
                        ' without closing snpSelecao, and rows already inserted stay in the table.
                        ' Declining clears the flag and continues with this row.
                        If locCancela Then
                            If supFMsgBox("Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                                Exit Sub
                            Else
                                locCancela = False
                            End If
                        End If

                        ' The INSERT is built by concatenation, and the 38 column names must stay
                        ' in the same order as the 38 values appended below. Adding or moving a
                        ' column means changing both lists together.
                        LocSql = "Insert into " & LocTabelaLiquidoTemp
                        LocSql = LocSql & " (CdPessoa, "
                        LocSql = LocSql & "Nmfuncionario, "
                        LocSql = LocSql & "nrCpf, "
                        LocSql = LocSql & "dtNascimento, "
                        LocSql = LocSql & "cdLotacao,"
                        LocSql = LocSql & "cdLocal, "
                        LocSql = LocSql & "vlParcela, "
                        LocSql = LocSql & "inPago, "
                        LocSql = LocSql & "dtCompetencia, "
                        LocSql = LocSql & "dtPagamento, "
                        LocSql = LocSql & "tpPensao, "
                        LocSql = LocSql & "cdBeneficiario, "
                        LocSql = LocSql & "inLiquido, "
                        LocSql = LocSql & "cdFilial, "
                        LocSql = LocSql & "CdMatricula, "
                        LocSql = LocSql & "SqContrato, "
                        LocSql = LocSql & "dtAdmissao, "
                        LocSql = LocSql & "nrAgenciaContaCorrente, "
                        LocSql = LocSql & "nrBancoContaCorrente, "
                        LocSql = LocSql & "nrContaCorrente, "
                        LocSql = LocSql & "dgContaCorrente, "
                        LocSql = LocSql & "cdTipoContaCorrente, "
                        LocSql = LocSql & "cdTipoContaDOCOP, "
                        LocSql = LocSql & "cdCargo, "
                        LocSql = LocSql & "CdMunicipio, "
                        LocSql = LocSql & "cdUf, "
                        LocSql = LocSql & "cdPais, "
                        LocSql = LocSql & "cdLogradouro, "
                        LocSql = LocSql & "nrSegmento, "
                        LocSql = LocSql & "DsComplLogradouro, "
                        LocSql = LocSql & "nrEndereco, "
                        LocSql = LocSql & "nrInscricao, "
                        LocSql = LocSql & "nmFilial, "
                        LocSql = LocSql & "nmBanco, "
                        LocSql = LocSql & "nmAgencia, "
                        LocSql = LocSql & "dgAgencia, "
                        LocSql = LocSql & "nrSequencia, "
                        LocSql = LocSql & "sqHabilitacao "
                        LocSql = LocSql & ")"
                        LocSql = LocSql & " values ("
                        LocSql = LocSql & snpSelecao("cdPessoa").Value
                        ' Text values are wrapped in double quotes after supDuplicaAspas, so an
                        ' embedded quote does not end the literal early.
                        LocSql = LocSql & ",""" & supDuplicaAspas(snpSelecao("nmFuncionario").Value) & """"
                        LocSql = LocSql & "," & snpSelecao("nrCPF").Value
                        ' Dates are written as #mm/dd/yyyy# literals. The month-first order
                        ' matters: with day-first, 03/04 would be read as a different day.
                        LocSql = LocSql & ",#" & VB6Methods.Format6(snpSelecao("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                        LocSql = LocSql & ",'" & snpSelecao("cdLotacao").Value & "'"

                        LocSql = LocSql & "," & snpSelecao("cdlocal").Value
                        ' The parcel must not carry a comma decimal separator, because commas
                        ' separate the values list. That is why it goes through the conversion
                        ' routine rather than being appended raw.
                        LocSql = LocSql & "," & supConverteNumeroFormatoAmericano(snpSelecao("vlParcela").Value)
                        LocSql = LocSql & ",""" & supDuplicaAspas(snpSelecao("inPago").Value) & """"
                        LocSql = LocSql & ",#" & VB6Methods.Format6(snpSelecao("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                        LocSql = LocSql & ",#" & VB6Methods.Format6(snpSelecao("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                        LocSql = LocSql & "," & snpSelecao("tpPensao").Value
                        LocSql = LocSql & "," & snpSelecao("cdBeneficiario").Value
                        LocSql = LocSql & "," & snpSelecao("inLiquido").Value
                        LocSql = LocSql & "," & snpSelecao("cdFilial").Value
                        LocSql = LocSql & "," & snpSelecao("cdMatricula").Value
                        LocSql = LocSql & "," & snpSelecao("sqContrato").Value
                        LocSql = LocSql & ",#" & VB6Methods.Format6(snpSelecao("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"

                        LocSql = LocSql & "," & snpSelecao("nrAgenciaContaCorrente").Value
                        LocSql = LocSql & "," & snpSelecao("nrBancoContaCorrente").Value
                        LocSql = LocSql & ",""" & supDuplicaAspas(snpSelecao("NrContaCorrente").Value) & """"
                        LocSql = LocSql & ",""" & supDuplicaAspas(snpSelecao("dgContaCorrente").Value) & """"

                        LocSql = LocSql & "," & snpSelecao("cdTipoContaCorrente").Value
                        '********************DOCOP **********************
                        LocSql = LocSql & "," & TrataNulo(snpSelecao("cdTipoContaDOCOP").Value, "V")
                        LocSql = LocSql & "," & snpSelecao("cdCargo").Value
                        LocSql = LocSql & "," & snpSelecao("cdMunicipio").Value
                        LocSql = LocSql & "," & snpSelecao("cdUF").Value
                        LocSql = LocSql & "," & snpSelecao("cdPais").Value
                        LocSql = LocSql & "," & snpSelecao("cdLogradouro").Value
                        LocSql = LocSql & "," & snpSelecao("nrSegmento").Value
                        ' Only the first 30 characters of the address complement are kept.
                        LocSql = LocSql & ",""" & supDuplicaAspas(Mid(snpSelecao("DsComplLogradouro").Value, 1, 30)) & """"
                        ' A null house number becomes 0, so the values list never contains an
                        ' empty slot.
                        LocSql = LocSql & "," & If(IsNull(snpSelecao("NrEndereco").Value), 0, snpSelecao("NrEndereco").Value)
                        LocSql = LocSql & "," & snpSelecao("nrInscricao").Value
                        LocSql = LocSql & ",""" & supDuplicaAspas(snpSelecao("NmFilial").Value) & """"
                        LocSql = LocSql & ",""" & supDuplicaAspas(snpSelecao("nmBanco").Value) & """"
                        LocSql = LocSql & ",""" & supDuplicaAspas(snpSelecao("NmAgencia").Value) & """"
                        LocSql = LocSql & ",""" & supDuplicaAspas(snpSelecao("dgAgencia").Value) & """"
                        ' nrSequencia is taken from the row only when locBanco is 4 and
                        ' txtIndFuncional's numeric value is positive; Val of empty text is 0. In
                        ' every other case, including a null nrSequencia, 0 is written.
                        If (locBanco = 4 And Val(txtIndFuncional.Text) > 0) Then
                            If (IsNull(snpSelecao("nrSequencia").Value)) Then
                                LocSql = LocSql & "," & 0
                            Else
                                LocSql = LocSql & "," & snpSelecao("nrSequencia").Value
                            End If
                        Else
                            LocSql = LocSql & "," & 0
                        End If
                        LocSql = LocSql & "," & snpSelecao("sqHabilitacao").Value
                        LocSql = LocSql & ")"

                        ' If one insert fails, the routine exits and leaves the remaining rows
                        ' unwritten and the selection open.
                        If Not supCreateRecordset(LocSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, LOCKREADWRITE, glbPlataforma) Then
                            Exit Sub
                        End If

                    End If
                End If

                ' Every row visited advances the counter, whether it was written or skipped.
                snpSelecao.MoveNext()
                LocCdContador += 1
                If supAmbienteDesktop() Then
                    pnlProcesso.Caption = locAviso
                    pnlProcesso.Refresh()
                End If
                ' Percentage of rows visited. For example, 50 of 200 gives 50*100/200 = 25.
                glbItemSelect = LocCdContador * 100 / snpSelecao.RecordCount
                pnlProgresso.FloodPercent = glbItemSelect

            Loop
            ' The selection is closed only when the loop reaches EOF. The cancel and
            ' insert-failure exits return before this line.
            snpSelecao.Close()
        End If

    End Sub


#End Region

End Class
