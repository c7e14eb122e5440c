' Validates each edit in the credit-block grid trgMovimento and keeps the module array
' LocMovimento in step, with the column in the first index and the grid row in the second. Columns
' 1 and 2 look up the registration and contract, column 4 fixes the reference month, and columns 5
' to 8 keep start date (11), end date (12), day count (13) and flag (10) consistent. Columns 11
' and 12 set the cancelled flag (16) and the reason (8). Several steps pass data through shared
' globals (glbSqContrato, glbCdMatricula, GlbDarExitSub, LocCdMatricula), so later cases depend on
' values that earlier edits left behind. VerificaFuncAfastamento supplies the leave check used
' when a contract is chosen.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrBloqueiaCredito
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs once per edited cell. Setting Cancel rejects the edit. Each valid path ends by
    ''' refreshing the grid, and any exception goes to supTrataErro.
    ''' </summary>
    Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate
        Dim LocRow As Short
        Try
            ' Cleared on every edit so that the check in case 1 only calls the contract-listing
            ' routine when nothing has filled a contract yet.
            glbSqContrato = 0
            VB6Methods.DoEvents6()
            ' Rows marked "Sim" or "Mov" in column 15 are locked: an edit to them exits without
            ' Cancel and changes nothing. Case 2 sets "Sim" on repeated registration/contract
            ' rows.
            If LocMovimento(15, trgMovimento.RowIndex) = "Sim" Or LocMovimento(15, trgMovimento.RowIndex) = "Mov" Then Exit Sub '27/06/2013 chamado 1075
            If supValidaCampo(trgMovimento) = False Then Exit Sub
            Select Case col
                Case 1
                    If Value <> "" Then
                        ' Re-entering the same registration skips the lookup, which would
                        ' otherwise reset the contract and clear columns 8 to 14.
                        If LocMovimento(1, Row) = Value Then Exit Sub '16/05/2014
                        'KT344-06/Jan/2011
                        If InStr(Value, "-") Then
                            ' Drops the hyphen before the check digit, e.g. "123456-7" (length 8)
                            ' gives Mid(1,6)="123456" plus Mid(8,1)="7", so "1234567".
                            glbParametro = Mid(Value, 1, VB6Methods.Len6(Value) - 2) & Mid(Value, VB6Methods.Len6(Value), 1)
                        Else
                            glbParametro = Value
                        End If
                        ' An empty name means the registration is unknown, and the edit is
                        ' cancelled in the Else branch.
                        locNomePessoa = ProcuraPessoa(glbParametro)
                        If locNomePessoa <> "" Then
                            LocCdMatricula = glbParametro
                            LocMovimento(3, Row) = locNomePessoa '20/07/2015 KT344 - 06/Jan/2011
                            ' Stored in the "######-#" form, which case 2 relies on when it strips
                            ' the hyphen back out.
                            LocMovimento(1, Row) = VB6Methods.Format6(Value, "######-#", 0, 0)
                            If glbSqContrato = 0 Then
                                glbCdMatricula = LocCdMatricula
                                GlbDarExitSub = ""
                                ' The routine is expected to fill glbSqContrato. A non-empty
                                ' GlbDarExitSub afterwards leaves the contract and period columns
                                ' untouched.
                                Call Relacionar_Todos_Contratos_da_Matricula(Me.Form)
                                If GlbDarExitSub = "" Then
                                    LocMovimento(2, Row) = CStr(glbSqContrato)
                                    LocMovimento(15, Row) = "Não" '27/06/2013 chamado 1075 
                                    ' The reference date defaults to the first day of the
                                    ' competence month, but only when that forms a valid date.
                                    If VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then LocMovimento(4, Row) = "01/" & mskdtCompetencia.FormattedText '12/09/2013 chamado 1306
                                    ' Clears the reason, flag, start, end and day-count columns so
                                    ' that no period from a previous employee survives.
                                    LocMovimento(8, Row) = "" '20/08/2015
                                    LocMovimento(9, Row) = ""
                                    LocMovimento(10, Row) = ""
                                    LocMovimento(11, Row) = ""
                                    LocMovimento(12, Row) = ""
                                    LocMovimento(13, Row) = ""
                                    LocMovimento(14, Row) = "" '09/02/2012
                                End If '14/04/2011
                            End If
                            ' Resets the globals so that later lookups do not inherit this
                            ' registration.
                            glbCdMatricula = ""
                            glbSqContrato = 0
                        Else : supSMsgBox("Matrícula não cadastrada.", 48) : Cancel = True : Exit Sub
                        End If
                    End If

                Case 2 '27/06/2013 chamado
                    If Value <> "" Then
                        ' Rebuilds the unformatted registration from column 1 by the same
                        ' hyphen-stripping rule as case 1. It assumes column 1 ends in "-digit".
                        LocCdMatricula = Mid(LocMovimento(1, Row), 1, VB6Methods.Len6(LocMovimento(1, Row)) - 2) & Mid(LocMovimento(1, Row), VB6Methods.Len6(LocMovimento(1, Row)), 1) 'KT344-06/Jan/2011
                        If ProcuraFuncionario(LocCdMatricula, CShort(Value)) <> "" Then 'KT46-20/Mai/2010
                            For LocRow = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                                ' Other rows with the same registration and contract are locked
                                ' with "Sim" only when optBloqueio is off. The contract is
                                ' compared as Trim(Str6(CShort)), so "03" matches a stored "3".
                                If LocMovimento(1, LocRow) = LocMovimento(1, Row) And LocMovimento(2, LocRow) = Trim(VB6Methods.Str6(CShort(Value))) And LocRow <> Row AndAlso optBloqueio.Value = False Then
                                    LocMovimento(15, LocRow) = "Sim"
                                End If
                            Next
                        Else : supSMsgBox("Matrícula/Contrato inválido.", 48) : Cancel = True : Exit Sub 'KT-CHAMADO 286 12/09/2012
                        End If

                        'KT-CHAMADO 286 12/09/2012
                        LocMovimento(2, Row) = Value
                        ' A dismissed employee clears columns 1 to 3 of the current grid row and
                        ' exits without Cancel. The contract value has already been written.
                        If BuscaInformacaoFuncionario(LocCdMatricula, Value, "dtRescisao") <> "" Then
                            supSMsgBox("Funcionário demitido.", 48)
                            LocMovimento(1, trgMovimento.RowIndex) = ""
                            LocMovimento(2, trgMovimento.RowIndex) = ""
                            LocMovimento(3, trgMovimento.RowIndex) = ""
                            Exit Sub
                        Else
                            ' A return of 0 means some leave overlaps glbDtRef. This only warns
                            ' and the edit still proceeds.
                            If VerificaFuncAfastamento(LocCdMatricula, Value, glbDtRef, glbDtRef) = 0 Then
                                supSMsgBox("Funcionário Afastado.", 48)
                            End If
                        End If

                        If VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then LocMovimento(4, Row) = "01/" & mskdtCompetencia.FormattedText '12/09/2013 chamado 1306

                        LocMovimento(8, Row) = "" '20/08/2015
                        LocMovimento(9, Row) = ""
                        LocMovimento(10, Row) = ""
                        LocMovimento(11, Row) = ""
                        LocMovimento(12, Row) = ""
                        LocMovimento(13, Row) = ""
                        LocMovimento(14, Row) = "" ' 09/02/2012
                        ' Runs after the period columns are cleared, against the same reference
                        ' date used for the leave check.
                        VerificaSituacao(LocCdMatricula, Value, glbDtRef, glbDtRef) '19/07/2012 

                        'KT-CHAMADO 286 12/09/2012
                    End If

                Case 4
                    If Trim$(Value) <> "" And Val(Value) > 0 Then
                        If InStr(Value, "/") = 0 Then
                            ' A bare number becomes month/year, e.g. 62013 formatted "00/0000"
                            ' gives "06/2013".
                            Value = VB6Methods.Format6(Value, "00/0000", 0, 0)
                        End If
                    End If
                    If VB6Methods.IsDate6(LocMovimento(4, Row)) Then
                        ' Re-entering the month already stored exits before any validation or
                        ' duplicate scan.
                        If VB6Methods.CDate6(LocMovimento(4, Row)) = VB6Methods.CDate6("01/" & Value) Then Exit Sub
                    End If
                    If Trim$(Value) <> "" And Val(Value) > 0 Then '27/06/2013 chamado 1075
                        LocDtInicio = VB6Methods.Format6("01/" & Value, "dd/mm/yyyy", 0, 0) '08/02/2012
                        If VB6Methods.IsDate6(LocDtInicio) Then
                            If VerificarDataValida(LocDtInicio, True) = False Then Cancel = True : Exit Sub '08/02/2012
                            ' A nonzero result rejects any month that is not present in the
                            ' financial record.
                            If CriticaDtReferencia(LocDtInicio, 0, 0) <> 0 Then '19/07/2012
                                supSMsgBox("Data Referência não existe na Ficha Financeira.", 48) '19/07/2012
                                Cancel = True : Exit Sub '19/07/2012
                            End If '19/07/2012
                            If LocMovimento(4, Row) = LocDtInicio Then Exit Sub
                            If VB6Methods.IsDate6(LocDtInicio) = True Then
                                For LocRow = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                                    ' A repeated reference month in another row only warns. The
                                    ' scan stops at the first match and the value is still stored.
                                    If VB6Methods.CDate6(LocMovimento(4, LocRow)) = VB6Methods.CDate6(LocDtInicio) And LocRow <> Row Then
                                        supSMsgBox("Data Referência já informada.", 48)
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    Else
                        supSMsgBox("Informe a Data Referência.", 48) : Cancel = True : Exit Sub
                    End If
                    LocMovimento(4, Row) = LocDtInicio '08/02/2012

                Case 5
                    If Trim$(Value) <> "" Then
                        If VerificarDataValida(Value, True) = False Then Cancel = True : Exit Sub '08/02/2012
                        ' The start date may not pass an end date already set in column 12.
                        If VB6Methods.IsDate6(LocMovimento(12, Row)) Then
                            If VB6Methods.CDate6(Value) > VB6Methods.CDate6(LocMovimento(12, Row)) Then
                                supSMsgBox("Data não deve ser Maior que Data Fim.", 48)
                                Cancel = True : Exit Sub
                            End If
                        End If
                        ' Dates are reduced to year/month before comparing, so any day inside the
                        ' reference month passes. Outside it, this only warns.
                        If VB6Methods.CDate6(VB6Methods.Format6(LocMovimento(4, Row), "yyyy/mm", 0, 0)) <> VB6Methods.CDate6(VB6Methods.Format6(Value, "yyyy/mm", 0, 0)) Then
                            supSMsgBox("Data Início fora do mês Referência.", 48)
                        End If

                        '05/06/2011 saber se o funcionário entrou ou saiu nesta data
                        LocDtAdmissao = BuscaInformacaoFuncionario(LocCdMatricula, LocMovimento(2, Row), "dtAdmissao")
                        ' Uses LocCdMatricula, which is whatever the last case 1 or case 2 edit
                        ' left, not necessarily this row's registration.
                        locdtRescisao = BuscaInformacaoFuncionario(LocCdMatricula, LocMovimento(2, Row), "dtRescisao")
                        ' No Cancel is set when the admission date is missing and CDate6 fails;
                        ' the error then goes to the Catch block.
                        If VB6Methods.CDate6(Value) < VB6Methods.CDate6(LocDtAdmissao) Then
                            supSMsgBox("Data não deve ser Menor que Data Admissão.", 48)
                            Cancel = True : Exit Sub
                        End If
                        If VB6Methods.IsDate6(locdtRescisao) Then
                            If VB6Methods.CDate6(Value) > VB6Methods.CDate6(locdtRescisao) Then
                                supSMsgBox("Data não deve ser Maior que Data Rescisão.", 48)
                                Cancel = True : Exit Sub '12/05/2011
                            End If
                        End If
                    Else : supSMsgBox("Informe a data Início.", 48) : Cancel = True : Exit Sub
                    End If

                    ' With a positive day count and a changed start, the end is recomputed from
                    ' the start still held in column 11, since column 11 is overwritten only
                    ' afterwards. For example, 5 days from 01/06/2013 gives DateAdd 4 = 05/06,
                    ' minus 1 = 04/06/2013.
                    If Val(LocMovimento(13, Row)) > 0 And Value <> LocMovimento(11, Row) Then
                        LocMovimento(12, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", Val(LocMovimento(13, Row)) - 1, LocMovimento(11, Row)), "dd/mm/yyyy", 0, 0)
                        LocMovimento(12, Row) = VB6VariantMethods.DateAdd6("d", -1, LocMovimento(12, Row))
                    End If

                    LocMovimento(11, Row) = Value
                    ' Flag "1" marks the period as open until case 6 or 7 supplies an end.
                    LocMovimento(10, Row) = "1"

                Case 6
                    If Trim$(Value) <> "" Then
                        If VerificarDataValida(Value, True) = False Then Cancel = True : Exit Sub '08/02/2012
                        If VB6Methods.IsDate6(Value) = True Then
                            ' An end before the start restores the previous end into Value and
                            ' redraws the row before cancelling.
                            If VB6Methods.CDate6(Value) < VB6Methods.CDate6(LocMovimento(11, Row)) Then
                                supSMsgBox("Data Fim não pode ser menor que Data Início.", 48)
                                Cancel = True : Value = LocMovimento(12, Row)
                                trgMovimento.Refresh(trgMovimento.RowIndex)
                                Exit Sub 'Case Tolerancia
                            End If

                            '05/06/2011 saber se o funcionário saiu nesta data
                            LocDtAdmissao = BuscaInformacaoFuncionario(LocMovimento(1, Row), LocMovimento(2, Row), "dtAdmissao")
                            ' Looks up by column 1 as stored, in hyphenated form, whereas case 5
                            ' uses LocCdMatricula.
                            locdtRescisao = BuscaInformacaoFuncionario(LocMovimento(1, Row), LocMovimento(2, Row), "dtRescisao")
                            If VB6Methods.IsDate6(locdtRescisao) Then
                                If VB6Methods.CDate6(Value) > VB6Methods.CDate6(locdtRescisao) Then
                                    supSMsgBox("Data não deve ser Maior que Data Rescisão.", 48)
                                    Cancel = True : Exit Sub
                                End If
                            End If
                        End If
                        If VB6Methods.CDate6(VB6Methods.Format6(LocMovimento(4, Row), "yyyy/mm", 0, 0)) <> VB6Methods.CDate6(VB6Methods.Format6(Value, "yyyy/mm", 0, 0)) Then
                            supSMsgBox("Data Fim fora do mês Referência.", 48)
                        End If
                    End If
                    LocMovimento(12, Row) = Value
                    If VB6Methods.IsDate6(Value) = True Then
                        ' The day count is inclusive, e.g. 01/06 to 10/06 gives DateDiff 9 + 1 =
                        ' 10. Flag "0" marks a closed period.
                        LocMovimento(13, Row) = VB6VariantMethods.DateDiff6("d", LocMovimento(11, Row), LocMovimento(12, Row), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        LocMovimento(10, Row) = "0"
                    Else
                        ' An empty or non-date end leaves the period open, with count 0 and flag
                        ' "1".
                        LocMovimento(13, Row) = 0
                        LocMovimento(10, Row) = "1"
                    End If

                Case 7
                    If Val(Value) > 0 Then
                        If Val(Value) > 0 And Value <> LocMovimento(13, Row) Then
                            ' The end is the start plus the count minus one day, e.g. 10 days from
                            ' 01/06 gives 11/06, then 10/06.
                            LocMovimento(12, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", Val(Value), LocMovimento(11, Row)), "dd/mm/yyyy", 0, 0)
                            LocMovimento(12, Row) = VB6VariantMethods.DateAdd6("d", -1, LocMovimento(12, Row))
                        End If
                        ' When column 10 does not parse as a date, the same end date is computed
                        ' again from the count.
                        If VB6Methods.IsDate6(LocMovimento(10, Row)) = False Then
                            LocMovimento(12, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", Val(Value), LocMovimento(11, Row)), "dd/mm/yyyy", 0, 0)
                            LocMovimento(12, Row) = VB6VariantMethods.DateAdd6("d", -1, LocMovimento(12, Row))
                        End If
                    Else
                        ' A zero or non-numeric count clears the end date, but column 10 is left
                        ' as it was.
                        LocMovimento(12, Row) = ""
                    End If
                    LocMovimento(13, Row) = Value
                    If VB6Methods.IsDate6(LocMovimento(12, Row)) = True Then
                        LocMovimento(10, Row) = "0"
                    End If

                Case 8
                    ' Blank means "S" and "N" becomes a single space, which trims to empty. Only
                    ' values that are not S, N or blank are rejected.
                    If UCase(Trim$(Value)) = "" Then Value = "S"
                    If UCase(Trim$(Value)) = "N" Then Value = " "
                    If UCase(Trim$(Value)) <> "N" And UCase(Trim$(Value)) <> "S" And UCase(Trim$(Value)) <> "" Then supSMsgBox("Informe indicador de Bloqueio(N=Não S=Sim).", 48) : Cancel = True : Exit Sub

                    ' Blocking removes the end date and count. Unblocking closes an open period at
                    ' today's date with an inclusive count.
                    If Value = "S" Then
                        LocMovimento(10, Row) = "1"
                        LocMovimento(12, Row) = ""
                        LocMovimento(13, Row) = ""
                    Else
                        LocMovimento(10, Row) = "0"
                        If VB6Methods.IsDate6(LocMovimento(12, Row)) = False Then
                            LocMovimento(12, Row) = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
                            LocMovimento(13, Row) = VB6VariantMethods.DateDiff6("d", LocMovimento(11, Row), LocMovimento(12, Row), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        End If
                    End If

                Case 11
                    ' Uses the same S/N/blank normalisation as case 8, but stores the result as
                    ' "1"/"0" in column 16.
                    If UCase(Trim(Value)) = "" Then Value = "S"
                    If UCase(Trim(Value)) = "N" Then Value = " "
                    If UCase(Trim(Value)) <> "N" And UCase(Trim(Value)) <> "S" And UCase(Trim(Value)) <> "" Then supSMsgBox("Informe indicador de Cancelado(N=Não S=Sim).", 48) : Cancel = True : Exit Sub
                    If Value = "S" Then
                        LocMovimento(16, Row) = "1"
                    Else
                        LocMovimento(16, Row) = "0"
                    End If

                Case 12
                    ' The reason is mandatory and is stored in column 8, which cases 1 and 2
                    ' clear.
                    If Trim(Value) = "" Then supSMsgBox("Informe o Motivo.", 48) : Cancel = True : Exit Sub
                    LocMovimento(8, Row) = Value
            End Select
            ' Redraws the whole grid, because one edit may have changed other columns or other
            ' rows.
            trgMovimento.Refresh(0)
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when the contract has a leave overlapping the period PDtDe to PDtAte, and -1 when
    ''' it has none. If supCreateRecordset returns nonzero, nothing is assigned and the Short
    ''' default of 0 is returned.
    ''' </summary>
    Private Function VerificaFuncAfastamento(ByVal PMatricula, ByVal PContrato, ByVal PDtDe, ByVal PDtAte) As Short
        Dim Rs As DAORecordset
        glbSQL = "SELECT * FROM HistoricoAfastamento, MotivoAfastamento"
        ' The registration is concatenated unquoted, so it must already be in numeric form without
        ' the hyphen.
        glbSQL = glbSQL & " WHERE (cdMatricula = " & PMatricula & " And sqContrato = " & Val(PContrato) & ")"

        ' Dates are written as #mm/dd/yyyy# literals whatever the dd/mm/yyyy form the grid uses.
        glbSQL = glbSQL & " and ((dtinicioafastamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#" & " "
        glbSQL = glbSQL & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " or (dtfimafastamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#" & " "
        glbSQL = glbSQL & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        ' The null test sits inside the end-date group, so any leave with no end date matches
        ' regardless of when it starts.
        glbSQL = glbSQL & " or dtfimafastamento is null) "

        glbSQL = glbSQL & " or (dtInicioAfastamento < #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
        ' Also catches leaves that start before the period and end after it.
        glbSQL = glbSQL & " and dtFimAfastamento > #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#))"

        ' Joins each leave to its reason. Leaves without a matching reason are not counted.
        glbSQL = glbSQL & " and cdAfastamento = cdMotivoAfastamento"
        glbSQL = glbSQL & " order by dtInicioAfastamento DESC"

        ' Only the presence of a first record matters. Forward-only reading is enough for that.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, Rs) = 0 Then
            If Rs.EOF = False Then
                VerificaFuncAfastamento = 0
            Else
                VerificaFuncAfastamento = -1
            End If
        End If

    End Function

End Class
