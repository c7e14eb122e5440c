' Validates edits to the trgMovimento grid and recalculates each row's total voucher quantity
' (QtTotal) and spend (VlGasto) in glfMovimento. It also seeds the discount period from the most
' recent dtRefDesconto in MovimentoTransporte and fills the reference month once an employee
' selection finishes. UltimaData writes glfDtDescIni and glfDtDescFim, and
' SelecaoFuncionario_AposSelecaoCompleta reads glfDtDescIni, so UltimaData has to run before a
' selection completes for that handler to get a month. The grid handler only changes
' glfMovimento(Row) and reports failures through supTrataErro.
Imports Torravo.SU
Imports Torravo.SUControls
Imports Torravo.VBLibrary
Imports Torravo.GP.Comum
Imports Torravo.SULibrary
Imports Torravo.SULibrary.modSULIB
Imports Torravo.SULibrary.modSUSQL
Imports System.Math
Imports System.Linq

Partial  Public Class clrManutencaoValeTransporte

    Inherits SUControlador

    ''' <summary>
    ''' Carries the dtDe/dtAte range that the selection-complete handler fills from glfDtDescIni.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    Private glfDtRef As String = ""
    Private glfInicio As String = ""
    Private glfFim As String = ""
    Private glfMascara As String = ""
    Private glfCdLotacao As String = ""
    Private glfNaLotacao As String = ""
    Private glfDtRefDesconto As String = ""
    Private glfLinhaDetalhe As String = ""
    Private glfSqContrato As String = ""



    ''' <summary>
    ''' Both hold "01/mm/yyyy", the first day of the month UltimaData read, while the masked fields
    ''' show the same month as "mmyyyy".
    ''' </summary>
    Private glfDtDescIni As String = ""
    Private glfDtDescFim As String = ""

    Private glfTeste As String = ""

    Private glfTemMovimentoTransporte As Boolean = False

    ''' <summary>
    ''' A VB6-style fixed-length string, so its value is held at exactly 30 characters.
    ''' </summary>
    Private glfNmFuncionario As New VB6FixedString(30)

    ''' <summary>
    ''' Handles a cell edit by column index. It checks the value, stores it in glfMovimento(Row)
    ''' and, for the quantity columns, rebuilds QtTotal and then VlGasto. Cancel = True rejects the
    ''' edit and keeps the cell in edit mode. Quantities are converted with CShort, so a value or
    ''' product too large for a Short raises an exception, which the Catch passes to supTrataErro.
    ''' </summary>
    Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            ' If the grid-level check fails, the handler returns without touching the row and
            ' without setting Cancel.
            If Not supValidaCampo(trgMovimento) Then Exit Sub

            Select Case Col
                Case 7
                    If Trim(Value) = "" Then
                        supSMsgBox("Informe a quantidade de dias !", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The stored text counts as an override only when Val of it is positive. Zero
                    ' or non-numeric text falls back to QtDiasCalculado.
                    glfMovimento(Row).QtDiasInformado = Value

                    If Val(glfMovimento(Row).QtDiasInformado) > 0 Then

                        If Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                            ' Uses the informed extra when it is positive, otherwise QtExtra.
                            ' Example: 22 days × 2 vales per day + informed extra 3 gives QtTotal
                            ' 47.
                            glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasInformado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtraInformado))
                        Else
                            glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasInformado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtra))
                        End If
                    ElseIf Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                        glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasCalculado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtraInformado))
                    Else
                        glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasCalculado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtra))
                    End If

                    ' Spend is total vales times the fare. For example, 47 vales at VlTarifa 4.50
                    ' gives VlGasto 211.5. Every quantity column repeats this step after QtTotal
                    ' changes.
                    glfMovimento(Row).VlGasto = CShort(glfMovimento(Row).QtTotal) * CDbl(glfMovimento(Row).VlTarifa)

                Case 9
                    If Trim(Value) = "" Then
                        supSMsgBox("Informe a quantidade!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfMovimento(Row).QtMensalInformado = Value

                    ' Priority for the monthly column: informed monthly, then the stored QtMensal
                    ' less QtDiasDescontados, then informed days, then calculated days. Each
                    ' branch adds the informed extra if it is positive, otherwise QtExtra.
                    If Val(glfMovimento(Row).QtMensalInformado) > 0 Then
                        If Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                            glfMovimento(Row).QtTotal = CInt(CShort(glfMovimento(Row).QtMensalInformado) + CShort(glfMovimento(Row).QtExtraInformado))
                        Else
                            glfMovimento(Row).QtTotal = CInt(CShort(glfMovimento(Row).QtMensalInformado) + CShort(glfMovimento(Row).QtExtra))
                        End If
                    ElseIf Val(glfMovimento(Row).QtMensal) > 0 Then
                        If Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                            glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtMensal) - CShort(glfMovimento(Row).QtDiasDescontados)) + CShort(glfMovimento(Row).QtExtraInformado))
                        Else
                            glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtMensal) - CShort(glfMovimento(Row).QtDiasDescontados)) + CShort(glfMovimento(Row).QtExtra))
                        End If
                    ElseIf Val(glfMovimento(Row).QtDiasInformado) > 0 Then
                        If Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                            glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasInformado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtraInformado))
                        Else
                            glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasInformado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtra))
                        End If
                    ElseIf Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                        glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasCalculado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtraInformado))
                    Else
                        glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasCalculado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtra))
                    End If

                    glfMovimento(Row).VlGasto = CShort(glfMovimento(Row).QtTotal) * CDbl(glfMovimento(Row).VlTarifa)

                Case 11
                    If Trim(Value) = "" Then
                        supSMsgBox("Informe a quantidade!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfMovimento(Row).QtExtraInformado = Value

                    ' The extra column recomputes QtTotal according to glfInMensal. In monthly
                    ' mode the monthly quantities come first and the daily ones serve as fallback.
                    ' In daily mode only the day counts apply. If none of the tested quantities is
                    ' positive, QtTotal keeps its earlier value.
                    If glfInMensal Then 'Verifica se esta em dias ou mensal
                        If Val(glfMovimento(Row).QtMensalInformado) > 0 Then
                            If Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                                glfMovimento(Row).QtTotal = CInt(CShort(glfMovimento(Row).QtMensalInformado) + CShort(glfMovimento(Row).QtExtraInformado))
                            Else
                                glfMovimento(Row).QtTotal = CInt(CShort(glfMovimento(Row).QtMensalInformado) + CShort(glfMovimento(Row).QtExtra))
                            End If
                        ElseIf Val(glfMovimento(Row).QtMensal) > 0 Then
                            If Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                                glfMovimento(Row).QtTotal = CInt(CShort(glfMovimento(Row).QtMensal) + CShort(glfMovimento(Row).QtExtraInformado))
                            Else
                                glfMovimento(Row).QtTotal = CInt(CShort(glfMovimento(Row).QtMensal) + CShort(glfMovimento(Row).QtExtra))
                            End If
                        ElseIf Val(glfMovimento(Row).QtDiasInformado) > 0 Then
                            If Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                                glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasInformado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtraInformado))
                            Else
                                glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasInformado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtra))
                            End If
                        ElseIf Val(glfMovimento(Row).QtDiasCalculado) > 0 Then
                            If Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                                glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasCalculado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtraInformado))
                            Else
                                glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasCalculado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtra))
                            End If
                        End If
                    Else
                        If Val(glfMovimento(Row).QtDiasInformado) > 0 Then
                            If Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                                glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasInformado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtraInformado))
                            Else
                                glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasInformado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtra))
                            End If
                        ElseIf Val(glfMovimento(Row).QtDiasCalculado) > 0 Then
                            If Val(glfMovimento(Row).QtExtraInformado) > 0 Then
                                glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasCalculado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtraInformado))
                            Else
                                glfMovimento(Row).QtTotal = CInt((CShort(glfMovimento(Row).QtDiasCalculado) * CShort(glfMovimento(Row).QtValesPorDia)) + CShort(glfMovimento(Row).QtExtra))
                            End If
                        End If
                    End If

                    ' VlGasto is recomputed even when no branch above changed QtTotal, so it
                    ' always reflects the current QtTotal and tariff.
                    glfMovimento(Row).VlGasto = CShort(glfMovimento(Row).QtTotal) * CDbl(glfMovimento(Row).VlTarifa)

                Case 12
                    ' Returned quantity is stored as typed, with no check.
                    glfMovimento(Row).QtDevolvida = Value

                Case 20  'InSuspenso
                    ' A blank suspension flag defaults to "N". The value is upper-cased, so only S
                    ' or N gets past the next test.
                    If Trim(Value) = "" Then
                        Value = "N"
                    End If
                    Value = UCase$(Value)
                    If Value <> " " And Trim(Value) <> "" And Trim(Value) <> "S" And Trim(Value) <> "N" Then
                        supSMsgBox("Informe indicador suspenso",
                                   vbExclamation)
                        ' On a bad flag, moves the grid focus to column 8 before cancelling the
                        ' edit.
                        Me.trgMovimento.ColumnIndex = 8
                        Cancel = True
                        Exit Sub
                    Else
                        glfMovimento(Row).inSuspenso = Value
                        ' Clearing the suspension also clears its end date, so a row never keeps
                        ' an end date with flag N.
                        If Trim(Value) = "N" Then
                            glfMovimento(Row).dtFimSuspenso = ""
                        End If
                    End If

                Case 21 'dtFimSuspenso
                    ' The end date is required and validated only when column 20 already holds
                    ' "S". Otherwise any typed value is dropped and the date is cleared.
                    If Trim(glfMovimento(Row).inSuspenso) = "S" Then

                        If Trim(Value) <> "" Then
                            If Not IsDate6(Value) Then
                                supSMsgBox("Data de Fim Inválida.",
                                           vbExclamation)
                                Cancel = True
                                Me.trgMovimento.Refresh(0)
                                Exit Sub
                            End If
                        Else
                            supSMsgBox("Informe a data Fim de suspenso.",
                                   vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        glfMovimento(Row).dtFimSuspenso = Value
                    Else
                        glfMovimento(Row).dtFimSuspenso = ""
                    End If

                Case 22 'nrInicioValeTransporte
                    ' The starting number is saved without a check. Column 23 compares against it.
                    glfMovimento(Row).NrInicioValeTransporte = Value

                Case 23 'nrFinalValeTransporte
                    ' Rejects a final number not greater than the start whenever either is
                    ' positive. Start 100 with final 100 is refused, start 100 with final 150 is
                    ' accepted, and both zero or blank pass. Val turns non-numeric text into 0.
                    If (Val(Value) > 0 Or Val(glfMovimento(Row).NrInicioValeTransporte) > 0) AndAlso Val(Value) <= Val(glfMovimento(Row).NrInicioValeTransporte) Then
                        supSMsgBox("Número Final deve ser maior que o Número Inicial",
                                   vbExclamation)
                        Cancel = True
                        Me.trgMovimento.ColumnIndex = 23

                        Exit Sub
                    Else
                        glfMovimento(Row).NrFinalValeTransporte = Value
                    End If

                ' Columns 8 and 10 are accepted as typed, with no change to glfMovimento.
                Case 8

                Case 10

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the latest discount reference month and uses it to preset both ends of the discount
    ''' period. An empty table leaves the fields and glf variables as they were.
    ''' </summary>
    Private Sub UltimaData()

        Dim rsDadosVT As DAORecordset

        ' The recordset is used only when supCreateRecordset returns True (bitwise Not of -1 is
        ' 0). The ORDER BY DESC with TOP 1 yields the newest dtRefDesconto.
        If (Not supCreateRecordset("SELECT TOP 1 
                dtRefDesconto 
            FROM MovimentoTransporte 
            ORDER BY dtRefDesconto DESC",
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            TipoRecordset.INSTANTANEO,
            glbPlataforma,
            rsDadosVT)) = 0 Then

            Try
                If Not rsDadosVT.EOF Then
                    mskDtDescIni.Text = Format6(rsDadosVT("DtRefDesconto").Value, "mmyyyy", 0, 0)
                    mskDtDescFim.Text = Format6(rsDadosVT("DtRefDesconto").Value, "mmyyyy", 0, 0)
                    ' Prefixing "01/" turns the "mm/yyyy" month into the first day of that month,
                    ' in the form the selection handler passes to dtDe and dtAte.
                    glfDtDescIni = "01/" + Format6(rsDadosVT("DtRefDesconto").Value, "mm/yyyy", 0, 0)
                    glfDtDescFim = "01/" + Format6(rsDadosVT("DtRefDesconto").Value, "mm/yyyy", 0, 0)
                End If
            Finally
                ' Finally closes the recordset whether or not a row was found or formatting
                ' failed.
                rsDadosVT.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Runs after an employee selection completes. It disables the specific-query button, fills the
    ''' reference date fields if the mask is empty, and returns focus to the date field. It then
    ''' calls Finalize on the selection. Errors jump to the handler label and go to supTrataErro.
    ''' </summary>
    Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        On Error GoTo SelecaoFuncionario_AposSelecaoCompleta_ErrorHandler

        'Desabilita teclas atalhos
        CmdBotaoConsultaEspecifica.Enabled = False

        'Verifica se não foi mudado a data de referencia
        If mskDtRefDesconto.Text = "" Or mskDtRefDesconto.Text = "" Then
            ' Both reference dates fall back to the global glbDtRef only when the user has left
            ' the reference mask empty.
            glfDtRef = glbDtRef
            glfDtRefDesconto = glbDtRef
            ' The selection range is a single month, with dtDe and dtAte both set to the first day
            ' of the month UltimaData found.
            dadosSelecaoFuncionario.dtDe = glfDtDescIni
            dadosSelecaoFuncionario.dtAte = glfDtDescIni
            mskDtRefDesconto.Text = Format6(glfDtDescIni, "mmyyyy", 0, 0)
        End If

        ' Returns focus to the reference date field before the selection is finalized.
        supVoltaCampo(Me.mskDtRefDesconto)

        SelecaoFuncionario.Finalize()

        Exit Sub

SelecaoFuncionario_AposSelecaoCompleta_ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Passes the owning form to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
