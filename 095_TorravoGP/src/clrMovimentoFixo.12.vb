' Loads the fixed payroll movements of one registration and contract into the movement grid of
' this controller. The query result fills LocMovimento, one column of 30 fields per row, plus
' parallel start, end and suspension arrays, and copies each loaded row into ArrayAnterior as a
' snapshot of what was read. Rows are flagged in field 14 when a closed calculation or a
' rescission check applies. The Grava and Exclui buttons are then enabled or disabled, and the
' grid row count is taken from the array upper bound.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports SULibrary
Partial Public Class clrMovimentoFixo
	Inherits SUControlador

    ''' <summary>
    ''' Rebuilds all grid arrays from scratch, so any unsaved edits held in LocMovimento are
    ''' discarded. It reads LoccdMatricula, mskSqContrato, mskDtMov, chkTodasVerbas and glbDtRef.
    ''' Row index 0 of every array is a placeholder, and loaded rows start at 1.
    ''' </summary>
    Private Sub FuncionarioEspecifico()
        Dim snpMovimento As DAORecordset
        Dim LocRescisao As Short
        Dim locMotivoRescisao As Short
        Dim lblInativo As String
        Dim locResult As String

        ' A nonzero result switches on the per-row rescission checks below and later disables
        ' saving and deleting, unless a check clears it back to 0.
        LocRescisao = BuscaValorFicha(LoccdMatricula, Val(mskSqContrato.Text), glbDtRef)
        lblInativo = ""
        ' Each array is reset to hold only index 0, so after loading, UBound6(LocMovimento, 2)
        ' equals the number of rows loaded.
        ReDim LocMovimento(30, 0)
        ReDim LocDtInicioValidade(0)
        ReDim locDtFimValidade(0)
        ReDim locInSuspenso(0)
        ReDim ArrayAnterior(30, 0)
        ' LocAlterouGrid is cleared because the grid now matches what was just read.
        LocAlterouGrid = 0

        glbSQL = "Select * from MovimentoFixo where cdMatricula = " & LoccdMatricula & " and sqContrato = " & Val(mskSqContrato.Text)

        ' The mask holds month and year, so prefixing "01/" makes a full day/month/year date. When
        ' it is valid, the query is limited to movements starting on that first day, rewritten in
        ' mm/dd/yyyy order between # delimiters.
        If IsDate6("01/" & mskDtMov.FormattedText) Then
            glbSQL = glbSQL + " and dtInicioMovto =#" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        End If

        ' Ordering by verba and then start date fixes the row order the grid shows.
        glbSQL = glbSQL + " order by cdVerba, DtInicioMovto"
        ' The finished read query is kept in a class field, separate from glbSQL, which other code
        ' may overwrite.
        locSqlLeitura = glbSQL

        ' If the recordset cannot be opened, the grid is still refreshed with the entry line, and
        ' the button bar is left untouched.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpMovimento) Then
            IncluiNovaLinha()
            trgMovimento.Rows = UBound6(LocMovimento, 2)
            If UBound6(LocMovimento, 2) > 0 Then
                supTGPosicionaUltimaLinha(trgMovimento)
            End If
        Else
            ' The message left in glbParametro is captured now and shown only after the loop, so
            ' it appears once rather than once per row.
            If VerificaCalculoFechado(0, 9) Then
                LocInCalculoFechado = True
                locResult = glbParametro
            End If
            If Not snpMovimento.EOF Then
                Do While Not snpMovimento.EOF
                    ' A row is kept when all verbas are requested, when its final validity is not
                    ' a date (open-ended), or when that validity is on or after glbDtRef. With the
                    ' box unchecked, a movement whose validity ended before the reference date is
                    ' skipped.
                    If chkTodasVerbas.Value = 1 OrElse (Not IsDate6(snpMovimento.Item("DtFinalValidade").Value) OrElse CDate6(snpMovimento.Item("DtFinalValidade").Value) >= CDate6(glbDtRef)) Then
                        ' All five arrays grow by one together, so the same index addresses the
                        ' same row in each; the side arrays below rely on this when indexed by the
                        ' LocMovimento bound.
                        ReDim Preserve LocMovimento(30, UBound6(LocMovimento, 2) + 1)
                        ReDim Preserve LocDtInicioValidade(UBound6(LocDtInicioValidade, 1) + 1)
                        ReDim Preserve locDtFimValidade(UBound6(locDtFimValidade, 1) + 1)
                        ReDim Preserve locInSuspenso(UBound6(locInSuspenso, 1) + 1)
                        ReDim Preserve ArrayAnterior(30, UBound6(ArrayAnterior, 2) + 1)
                        LocMovimento(1, UBound6(LocMovimento, 2)) = snpMovimento.Item("cdMatricula").Value
                        LocMovimento(2, UBound6(LocMovimento, 2)) = snpMovimento.Item("sqContrato").Value
                        'Carrega nome da pessoa
                        LoccdMatricula = snpMovimento.Item("cdMatricula").Value
                        locNomePessoa = ProcuraPessoa(LoccdMatricula)
                        LocMovimento(3, UBound6(LocMovimento, 2)) = locNomePessoa

                        'Carrega verba
                        LocMovimento(4, UBound6(LocMovimento, 2)) = snpMovimento.Item("cdVerba").Value

                        Dim locTipoVerba As String

                        ' The "R" lookup returns a one-letter type code that becomes a label
                        ' prefix for column 5. Any other code leaves glbItemSelect holding
                        ' whatever it held before.
                        locTipoVerba = Procuraverba(CShort(snpMovimento.Item("cdVerba").Value), "R")
                        Select Case (locTipoVerba)
                            Case "D"
                                glbItemSelect = "Dias "
                            Case "H"
                                glbItemSelect = "Horas"
                            Case "V"
                                glbItemSelect = "Valor"
                            Case "P"
                                glbItemSelect = "Perc."
                            Case "U"
                                glbItemSelect = "Unid."
                        End Select

                        LocMovimento(5, UBound6(LocMovimento, 2)) = (glbItemSelect & " " & Procuraverba(snpMovimento.Item("cdVerba").Value, "A"))

                        ' Column 6 is the formatted display text, for example 1234.5 shows as
                        ' 1,234.50. Column 15 keeps the raw value for calculations.
                        LocMovimento(6, UBound6(LocMovimento, 2)) = Format6(snpMovimento.Item("vlMovimento").Value, "###,##0.00", 0, 0)

                        'Variavel Auxiliar
                        LocMovimento(15, UBound6(LocMovimento, 2)) = snpMovimento.Item("vlMovimento").Value
                        LocDtInicioValidade(UBound6(LocMovimento, 2)) = snpMovimento.Item("dtInicioValidade").Value
                        locDtFimValidade(UBound6(LocMovimento, 2)) = snpMovimento.Item("DtFinalValidade").Value
                        locInSuspenso(UBound6(locInSuspenso, 1)) = snpMovimento.Item("inSuspenso").Value
                        ' Columns 7 to 9 are display strings: start month as mm/yyyy, and validity
                        ' start and end as dd/mm/yyyy.
                        LocMovimento(7, UBound6(LocMovimento, 2)) = Format6(snpMovimento.Item("dtInicioMovto").Value, "mm/yyyy", 0, 0)
                        LocMovimento(8, UBound6(LocMovimento, 2)) = Format6(snpMovimento.Item("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0)
                        LocMovimento(9, UBound6(LocMovimento, 2)) = Format6(snpMovimento.Item("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)

                        LocMovimento(10, UBound6(LocMovimento, 2)) = snpMovimento.Item("nrOcorrencia").Value
                        LocMovimento(11, UBound6(LocMovimento, 2)) = snpMovimento.Item("NrOcorrido").Value
                        LocMovimento(12, UBound6(LocMovimento, 2)) = snpMovimento.Item("inSuspenso").Value
                        LocMovimento(13, UBound6(LocMovimento, 2)) = Format6(snpMovimento.Item("vlAnterior").Value, "###,##0.00", 0, 0)
                        LocMovimento(29, UBound6(LocMovimento, 2)) = snpMovimento.Item("DsObservacoes").Value
                        LocMovimento(30, UBound6(LocMovimento, 2)) = snpMovimento.Item("dsComplemento").Value

                        ' The check receives the formatted validity strings from columns 8 and 9.
                        ' Field 14 is set to "Sim" only when the period check passes and a closed
                        ' calculation was detected above.
                        If VerificaDataMovimentoFolha(LocMovimento(8, UBound6(LocMovimento, 2)), LocMovimento(9, UBound6(LocMovimento, 2))) = True Then
                            If LocInCalculoFechado Then
                                LocMovimento(14, UBound6(LocMovimento, 2)) = "Sim"
                            End If
                        End If

                        ' In the rescission case, only verba 1003 gets a database check; every
                        ' other verba row is marked "Sim" directly.
                        If LocRescisao Then
                            If snpMovimento.Item("cdVerba").Value = 1003 Then
                                locSQL = "Select * from Funcionario"
                                locSQL = locSQL & " where cdMatricula =" & snpMovimento.Item("cdMatricula").Value
                                locSQL = locSQL & " and sqContrato =" & snpMovimento.Item("sqContrato").Value
                                ' A failed lookup leaves the method at once, so the grid rows and
                                ' buttons are not refreshed.
                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then
                                    Exit Sub
                                End If
                                If snpWork.EOF = False Then
                                    ' Both dates are formatted as yyyy/mm/dd, so comparing the
                                    ' strings follows calendar order. A calculated rescission date
                                    ' earlier than glbDtRef marks the row.
                                    If Not IsNull(snpWork.Item("dtcalcrescisao").Value) And Format6(snpWork.Item("dtcalcrescisao").Value, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                                        LocMovimento(14, UBound6(LocMovimento, 2)) = "Sim"
                                    Else
                                        ' Clearing LocRescisao stops the checks for later rows and
                                        ' keeps the buttons enabled below. locMotivoRescisao then
                                        ' prevents the Exclui state from being reset.
                                        LocRescisao = 0
                                        locMotivoRescisao = True
                                    End If
                                End If
                                snpWork.Close()
                            Else
                                LocMovimento(14, UBound6(LocMovimento, 2)) = "Sim"
                            End If
                        End If

                        ''Guarda valores novos antes de alterar

                        If snpMovimento.Item("inIncidencia").Value = -1 Then
                            LocMovimento(22, UBound6(LocMovimento, 2)) = "S"
                        Else
                            LocMovimento(22, UBound6(LocMovimento, 2)) = "N"
                        End If

                        If snpMovimento.Item("inFerias").Value = -1 Then
                            LocMovimento(23, UBound6(LocMovimento, 2)) = "S"
                        Else
                            LocMovimento(23, UBound6(LocMovimento, 2)) = "N"
                        End If

                        If snpMovimento.Item("in13Slr").Value = -1 Then
                            LocMovimento(24, UBound6(LocMovimento, 2)) = "S"
                        Else
                            LocMovimento(24, UBound6(LocMovimento, 2)) = "N"
                        End If

                        If snpMovimento.Item("inRescisao").Value = -1 Then
                            LocMovimento(26, UBound6(LocMovimento, 2)) = "S"
                        Else
                            LocMovimento(26, UBound6(LocMovimento, 2)) = "N"
                        End If

                        If snpMovimento.Item("inVlIntegralProp").Value = -1 Then
                            LocMovimento(27, UBound6(LocMovimento, 2)) = "S"
                        Else
                            LocMovimento(27, UBound6(LocMovimento, 2)) = "N"
                        End If

                        ' The snapshot copies columns 1 to 14, 22 to 27, 29 and 30. Columns 15 to
                        ' 21 and 28 are not copied, so any comparison against ArrayAnterior covers
                        ' only the copied fields.
                        ArrayAnterior(1, UBound6(ArrayAnterior, 2)) = LocMovimento(1, UBound6(LocMovimento, 2))
                        ArrayAnterior(2, UBound6(ArrayAnterior, 2)) = LocMovimento(2, UBound6(LocMovimento, 2))
                        ArrayAnterior(3, UBound6(ArrayAnterior, 2)) = LocMovimento(3, UBound6(LocMovimento, 2))
                        ArrayAnterior(4, UBound6(ArrayAnterior, 2)) = LocMovimento(4, UBound6(LocMovimento, 2))
                        ArrayAnterior(5, UBound6(ArrayAnterior, 2)) = LocMovimento(5, UBound6(LocMovimento, 2))
                        ArrayAnterior(6, UBound6(ArrayAnterior, 2)) = LocMovimento(6, UBound6(LocMovimento, 2))
                        ArrayAnterior(7, UBound6(ArrayAnterior, 2)) = LocMovimento(7, UBound6(LocMovimento, 2))
                        ArrayAnterior(8, UBound6(ArrayAnterior, 2)) = LocMovimento(8, UBound6(LocMovimento, 2))
                        ArrayAnterior(9, UBound6(ArrayAnterior, 2)) = LocMovimento(9, UBound6(LocMovimento, 2))
                        ArrayAnterior(10, UBound6(ArrayAnterior, 2)) = LocMovimento(10, UBound6(LocMovimento, 2))
                        ArrayAnterior(11, UBound6(ArrayAnterior, 2)) = LocMovimento(11, UBound6(LocMovimento, 2))
                        ArrayAnterior(12, UBound6(ArrayAnterior, 2)) = LocMovimento(12, UBound6(LocMovimento, 2))
                        ArrayAnterior(13, UBound6(ArrayAnterior, 2)) = LocMovimento(13, UBound6(LocMovimento, 2))
                        ArrayAnterior(14, UBound6(ArrayAnterior, 2)) = LocMovimento(14, UBound6(LocMovimento, 2))

                        ArrayAnterior(22, UBound6(ArrayAnterior, 2)) = LocMovimento(22, UBound6(LocMovimento, 2))
                        ArrayAnterior(23, UBound6(ArrayAnterior, 2)) = LocMovimento(23, UBound6(LocMovimento, 2))
                        ArrayAnterior(24, UBound6(ArrayAnterior, 2)) = LocMovimento(24, UBound6(LocMovimento, 2))
                        ArrayAnterior(25, UBound6(ArrayAnterior, 2)) = LocMovimento(25, UBound6(LocMovimento, 2))
                        ArrayAnterior(26, UBound6(ArrayAnterior, 2)) = LocMovimento(26, UBound6(LocMovimento, 2))
                        ArrayAnterior(27, UBound6(ArrayAnterior, 2)) = LocMovimento(27, UBound6(LocMovimento, 2))

                        ArrayAnterior(29, UBound6(ArrayAnterior, 2)) = LocMovimento(29, UBound6(LocMovimento, 2))
                        ArrayAnterior(30, UBound6(ArrayAnterior, 2)) = LocMovimento(30, UBound6(LocMovimento, 2))
                    End If
                    snpMovimento.MoveNext()
                Loop
            End If
            snpMovimento.Close()
            ' With a closed calculation, the captured message is shown first, then a notice that
            ' maintenance is still allowed for later validity periods.
            If LocInCalculoFechado Then
                Call supSMsgBox(locResult, MsgBoxStyle.Exclamation)
                MsgBox6("Permite manutenção de movimentos com validade posterior ao da folha!", MsgBoxStyle.Exclamation, Nothing)
            Else
                ' When no row was loaded, the rescission date is checked once for the contract
                ' itself. With UBound at 0, any "Sim" mark lands on placeholder row 0.
                If UBound6(LocMovimento, 2) = 0 Then
                    locSQL = "Select * from Funcionario"
                    locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
                    locSQL = locSQL & " and sqContrato =" & Val(mskSqContrato.Text)
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If
                    If snpWork.EOF = False Then
                        If Not IsNull(snpWork.Item("dtcalcrescisao").Value) And Format6(snpWork.Item("dtcalcrescisao").Value, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                            LocMovimento(14, UBound6(LocMovimento, 2)) = "Sim"
                        Else
                            LocRescisao = 0
                            locMotivoRescisao = True
                        End If
                    End If
                    snpWork.Close()
                End If
            End If

            ' A rescission that survived the checks disables both buttons. Otherwise each button
            ' follows the permission helpers for this form.
            If LocRescisao Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            Else
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                ' When a check cleared the rescission, Exclui keeps whatever state it already had.
                If Not locMotivoRescisao Then
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                End If
            End If
            ' After the entry line is added, the grid row count is taken from the upper bound, and
            ' the last row is selected when there is at least one.
            IncluiNovaLinha()
            trgMovimento.Rows = UBound6(LocMovimento, 2)
            If UBound6(LocMovimento, 2) > 0 Then
                supTGPosicionaUltimaLinha(trgMovimento)
            End If
        End If
    End Sub

#Region "Variaveis de Classe"

#End Region

    ''' <summary>
    ''' This month/year mask supplies the start-month filter used by the query.
    ''' </summary>
    Public WithEvents mskDtMov As ISUMask
End Class
