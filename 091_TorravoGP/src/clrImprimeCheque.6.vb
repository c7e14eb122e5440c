' Handles the enter and leave events of the cheque printing screen's fields. The report code loads
' a layout of type 4 from ParametroRelatorio and PosicaoCampoRelatorio into the loc* layout fields
' and the TabPosicaoCampo array. The payment date range is checked against the distinct
' dtPagamento values in Liquido for the competence month, locTpCalculo and, for some calculation
' types, cboSqCalculo. The emission date is defaulted to today and may not be in the future, and
' in the mode chosen by optTipoImpressao_001 the cheque number recovers stored SQL from
' ChequeHeader. The handlers share glbSQL and glbSnapShot, and the date queries expect
' mskDataCompetencia to hold a month and year, because they prefix "01/" to it.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.DAORecordset
Imports VBLibrary.modVBLibrary
Imports VBLibrary.Collections
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Imports SUControls
Imports GP.Comum
Imports SUControls.SUForm
Imports SUWindow
Imports GARMETIX

Partial Public Class clrImprimeCheque
	Inherits SUControlador
	
    ''' <summary>
    ''' The Leave handlers of the payment dates compare the newly active control with these buttons,
    ''' so that moving focus to a date lookup button skips validation.
    ''' </summary>
    Public WithEvents cmdDataLiquidoDe As ISUCommandButton
    Public WithEvents cmdDataLiquidoAte As ISUCommandButton

    ''' <summary>
    ''' Loads the chosen report's print parameters and its ordered field positions, then locks the
    ''' code field so the loaded layout stays in use.
    ''' </summary>
    Public Sub mskcdRelatorio_Leave()
        Try


            ' Stops quietly when generic field validation fails or the field is empty, leaving the
            ' current layout untouched.
            If Not supValidaCampo(mskCdRelatorio) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskCdRelatorio) Then
                Exit Sub
            End If

            Dim snpParametroRelat As DAORecordset

            ' Val turns non-numeric text into 0, so the query always stays syntactically numeric.
            glbSQL = "SELECT * FROM ParametroRelatorio " & "WHERE cdTipoRelatorio = 4 and cdRelatorio = " & Val(mskCdRelatorio.Text)

            ' When the query cannot be opened, the code is cleared and focus returns to it.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpParametroRelat) Then
                mskCdRelatorio.Clear()
                supVoltaCampo(mskCdRelatorio)
                Exit Sub
            End If

            'VERIFICA SE EXISTEM DADOS PARA RECUPERACAO
            If snpParametroRelat.EOF Then
                snpParametroRelat.Close()
                supSMsgBox("Relatório não cadastrado.", vbExclamation)
                mskCdRelatorio.Clear()
                supVoltaCampo(mskCdRelatorio)
                Exit Sub
            Else

                ' Copies the sheet geometry (line, column, count and spacing between cheques) into
                ' fields that the printing code reads later.
                mskCdRelatorio.Description = snpParametroRelat("nmRelatorio").Value
                locnrLinhaCheque = snpParametroRelat("nrLinhaRelatorio").Value
                locnrColunaCheque = snpParametroRelat("nrColunaRelatorio").Value
                locnrOcorrenciaCheque = snpParametroRelat("nrOcorrenciaRelatorio").Value
                locnrLinhaEntreCheque = snpParametroRelat("nrLinhaEntreRelatorio").Value
                locnrColunaEntreCheque = snpParametroRelat("nrColunaEntreRelatorio").Value
                ' A null number of copies becomes 1, and a null print type becomes 6.
                locNrVias = If(IsNull(snpParametroRelat("nrVias").Value) = True, 1, snpParametroRelat("nrVias").Value)
                locTipoImpressao = If(IsNull(snpParametroRelat("cdTipoImpressao").Value) = True, 6, snpParametroRelat("cdTipoImpressao").Value)


            End If
            snpParametroRelat.Close()

            ' The LEFT JOIN keeps position rows that have no matching CampoBaseDados entry, with
            ' the joined columns coming back null. Ordering by line and then column makes the
            ' array follow page order.
            glbSQL = "SELECT PosicaoCampoRelatorio.*, "
            glbSQL = glbSQL & "CampoBaseDados.nmCampo, CampoBaseDados.tpCampo, "
            glbSQL = glbSQL & "CampoBaseDados.cdChaveEstrangeira, "
            glbSQL = glbSQL & "CampoBaseDados.dsCamposSql, "
            glbSQL = glbSQL & "CampoBaseDados.dsArgumento "
            glbSQL = glbSQL & "FROM PosicaoCampoRelatorio LEFT JOIN CampoBaseDados "
            glbSQL = glbSQL & "ON PosicaoCampoRelatorio.nrCampoBoletim = "
            glbSQL = glbSQL & "CampoBaseDados.cdCampo "
            glbSQL = glbSQL & "where PosicaoCampoRelatorio.cdTipoRelatorio = 4 "
            glbSQL = glbSQL & "and PosicaoCampoRelatorio.cdRelatorio = " & Val(mskCdRelatorio.Text)
            glbSQL = glbSQL & " ORDER BY PosicaoCampoRelatorio.nrLinha, PosicaoCampoRelatorio.nrColuna"

            ' Resets the array to a single element. Each record is appended above index 0, so the
            ' first loaded position sits at index 1 and slot 0 stays empty.
            ReDim TabPosicaoCampo(0)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpPosicaoCampo) Then
                supVoltaCampo(mskCdRelatorio)
                Exit Sub
            End If

            'MONTA um vetor a partir de uma consulta
            If snpPosicaoCampo.EOF Then
                snpPosicaoCampo.Close()
                supSMsgBox("Relatório não possui campos definidos para impressão.", vbExclamation)
                supVoltaCampo(mskCdRelatorio)
                Exit Sub
            Else

                ' Each pass grows the array by one element and fills the new last slot from the
                ' current row.
                Do While snpPosicaoCampo.EOF <> True

                    ReDim Preserve TabPosicaoCampo(UBound6(TabPosicaoCampo, 1) + 1)

                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = snpPosicaoCampo("nrCampoBoletim").Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrLinha = snpPosicaoCampo("nrLinha").Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrColuna = snpPosicaoCampo("nrColuna").Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).dsConteudoInformado = snpPosicaoCampo("dsConteudoInformado").Value

                    ' Field number 9999 gets an empty identification instead of the joined
                    ' nmCampo.
                    If snpPosicaoCampo("nrCampoBoletim").Value <> 9999 Then

                        TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).dsIdentificacaoCampo = snpPosicaoCampo("nmCampo").Value
                    Else
                        TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).dsIdentificacaoCampo = ""
                    End If

                    ' nmTabela comes from PosicaoCampoRelatorio itself. As with the joined columns
                    ' below, a null becomes a default: "" for text, "A" for tpCampo and 0 for the
                    ' foreign key.
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nmTabela = If(IsNull(snpPosicaoCampo("nmTabela").Value) <> True, snpPosicaoCampo("nmTabela").Value, "")

                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).vlTamanhoCampo = snpPosicaoCampo("vlTamanhoCampo").Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inImprimeDescricao = snpPosicaoCampo("inImprimeDescricao").Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).vlDecimaisCampo = snpPosicaoCampo("vlDecimaisCampo").Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inMascaraCampo = snpPosicaoCampo("inMascaraCampo").Value

                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).tpCampo = If(IsNull(snpPosicaoCampo("tpCampo").Value) <> True, snpPosicaoCampo("tpCampo").Value, "A")

                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrChaveEstrangeira = If(IsNull(snpPosicaoCampo("cdChaveEstrangeira").Value) <> True, snpPosicaoCampo("cdChaveEstrangeira").Value, 0)

                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).dsCamposSql = If(IsNull(snpPosicaoCampo("dsCamposSql").Value) <> True, snpPosicaoCampo("dsCamposSql").Value, "")
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).dsArgumento = If(IsNull(snpPosicaoCampo("dsArgumento").Value) <> True, snpPosicaoCampo("dsArgumento").Value, "")

                    snpPosicaoCampo.MoveNext()
                Loop
                snpPosicaoCampo.Close()


                ' Disabled only after at least one position row was loaded. A report with no
                ' positions leaves the field editable for another try.
                mskCdRelatorio.Enabled = False
            End If
            Exit Sub

        Catch ex As Exception

            ' Every exception in these handlers goes to the shared error routine with the VB Err
            ' object.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates the end of the payment date range and requires that date to exist in Liquido for
    ''' the selected competence and calculation.
    ''' </summary>
    Public Sub mskDataPagamentoAte_Leave()
        Try


            If Me.Form.ActiveControl6 Is cmdDataLiquidoAte Then
                Exit Sub
            End If

            If Not supValidaCampo(mskDataPagamentoAte) Then
                Exit Sub
            End If

            ' The check is on the start date: while "De" is empty, the end date is not
            ' cross-checked.
            If Not supCampoPreenchido(mskDataPagamentoDe) Then
                Exit Sub
            End If

            ' With both dates valid, a start later than the end is rejected. For example, De on
            ' the 10th and Até on the 5th of the same month shows the message and clears Até.
            If IsDate6(mskDataPagamentoAte.Text) And IsDate6(mskDataPagamentoDe.Text) Then
                If CDate6(mskDataPagamentoDe.FormattedText) > CDate6(mskDataPagamentoAte.FormattedText) Then
                    supSMsgBox(" Valor final (" & mskDataPagamentoAte.FormattedText _
                             & ") não pode ser menor que valor inicial (" _
                             & mskDataPagamentoDe.FormattedText _
                             & ") para o campo Data de Pagto De/Até.", _
                             vbExclamation)
                    mskDataPagamentoAte.Clear()
                    supVoltaCampo(mskDataPagamentoAte)
                    Exit Sub
                End If
            ElseIf IsDate6(mskDataPagamentoDe.Text) And Not IsDate6(mskDataPagamentoAte.Text) Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", _
                         vbExclamation)
                mskDataPagamentoAte.Clear()
                supVoltaCampo(mskDataPagamentoAte)
            End If
            If mskDataPagamentoAte.Text = "" Then
                supSMsgBox("Data Inválida!", vbExclamation)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If
            If Not IsDate6(mskDataPagamentoAte.Text) Then
                supSMsgBox("Data Inválida!", vbExclamation)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            ElseIf Weekday6(CDate(mskDataPagamentoAte.Text), 1) = 1 Then
                supSMsgBox("Data de Pagamento não pode ser no Domingo " & mskDataPagamentoAte.Text, vbExclamation)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            ' The competence mask holds month and year. "01/" makes it the first day of that
            ' month, which is written as mm/dd/yyyy inside # date delimiters.
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & CStr(locTpCalculo)
            ' Here sqHabilitacao is filtered only for calculation types 8, 9 and 10, while
            ' mskDataPagamentoDe_Enter filters it for every type except 3.
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " and dtPagamento = #" & Format6(mskDataPagamentoAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

            ' No recordset argument is passed. The code then reads the result from glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                Exit Sub
            End If


            'VERIFICA SE EXISTEM DADOS PARA RECUPERACAO
            If glbSnapShot.EOF = True Then
                supSMsgBox("Data de Pagamento (Até) não cadastrada.", vbCritical)
                supVoltaCampo(mskDataPagamentoAte)
                glbSnapShot.Close()
                Exit Sub
            End If

            ' An existing date only needs closing the snapshot, and the field is accepted.
            glbSnapShot.Close()

            Exit Sub
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Prefills the start date, either from Liquido or from the employee selection's end date.
    ''' </summary>
    Public Sub mskDataPagamentoDe_Enter()
        Try


            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01" & "/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & CStr(locTpCalculo)
            If locTpCalculo <> 3 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"

            ' Lists the payment dates for the competence in ascending order so a lookup can offer
            ' them.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            ' Only fills an empty field. A single existing date is used directly, while several
            ' close the recordset and open the lookup through cmdDataLiquidoDe_Click. DoEvents6
            ' then lets the interface process pending messages.
            If mskDataPagamentoDe.Text = "" AndAlso Not snpWork.EOF Then
                If snpWork.RecordCount = 1 Then
                    mskDataPagamentoDe.Text = Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
                Else
                    snpWork.Close()
                    cmdDataLiquidoDe_Click()
                    DoEvents6()
                End If
            End If

            ' Fallback when still empty: the first day of dtAte's month, provided dtAte is a valid
            ' date.
            If mskDataPagamentoDe.Text = "" Then
                If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                    Exit Sub
                End If
                mskDataPagamentoDe.Text = "01" + "/" + Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
                If IsDate6(mskDataPagamentoDe.Text) Then

                    ' A Saturday moves 2 days and a Sunday 1 day ahead, so the default always
                    ' lands on a Monday.
                    If Weekday6(CDate(mskDataPagamentoDe.Text), 1) = vbSaturday Then
                        mskDataPagamentoDe.Text = DateAdd6("d", 2, mskDataPagamentoDe.Text)
                    ElseIf Weekday6(CDate(mskDataPagamentoDe.Text), 1) = vbSunday Then
                        mskDataPagamentoDe.Text = DateAdd6("d", 1, mskDataPagamentoDe.Text)
                    End If
                End If
            End If
            Exit Sub
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Validates the start of the payment range in the same way as the end date, but with its own
    ''' order of checks.
    ''' </summary>
    Public Sub mskDataPagamentoDe_Leave()

        Try


            If Me.Form.ActiveControl6 Is cmdDataLiquidoDe Then
                Exit Sub
            End If

            If Not supValidaCampo(mskDataPagamentoDe) Then
                Exit Sub
            End If

            ' supValidaData runs before the explicit empty and date checks below.
            If Not supValidaData(mskDataPagamentoDe) Then
                Exit Sub
            End If
            If mskDataPagamentoDe.Text = "" Then
                supSMsgBox("Data Inválida!", vbExclamation)
                supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If
            If Not IsDate6(mskDataPagamentoDe.Text) Then
                supSMsgBox("Data Inválida!", vbExclamation)
                supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If
            ' The order against Até is checked only when Até already holds a valid date, so the
            ' start can be entered first.
            If IsDate6(mskDataPagamentoAte.Text) Then
                If CDate6(mskDataPagamentoDe.Text) > CDate6(mskDataPagamentoAte.Text) Then
                    supSMsgBox("Data (De) > que Data (Até)", vbExclamation)
                    supVoltaCampo(mskDataPagamentoDe)
                    Exit Sub
                End If
            End If
            ' Same Sunday rule as for Até, again with Weekday6 counting Sunday as 1.
            If Weekday6(CDate(mskDataPagamentoDe.Text), 1) = 1 Then
                supSMsgBox("Data de Pagamento não pode ser no Domingo " & mskDataPagamentoDe.Text, vbExclamation)
                supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If
            ' Same lookup as the Até handler. sqHabilitacao is added only for calculation types 8,
            ' 9 and 10.
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01" & "/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & CStr(locTpCalculo)
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " and dtPagamento = #" & Format6(mskDataPagamentoDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                Exit Sub
            End If


            'VERIFICA SE EXISTEM DADOS PARA RECUPERACAO
            If glbSnapShot.EOF = True Then
                supSMsgBox("Data de Pagamento (De) não cadastrada.", vbCritical)
                supVoltaCampo(mskDataPagamentoDe)
                glbSnapShot.Close()
                Exit Sub
            End If

            glbSnapShot.Close()

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Suggests the current date when the emission date field is entered empty.
    ''' </summary>
    Public Sub mskDtEmissao_Enter()
        Try


            If mskDtEmissao.Text = "" Then
                mskDtEmissao.Text = Format6(Now, "dd/mm/yyyy", 0, 0)
            End If

            Exit Sub
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' An empty emission date is accepted. Otherwise it must be a valid date and not later than
    ''' now.
    ''' </summary>
    Public Sub mskDtEmissao_Leave()
        Try


            If Not supValidaCampo(mskDtEmissao) Then
                Exit Sub
            End If

            If mskDtEmissao.Text = "" Then
                Exit Sub
            End If

            If Not IsDate6(mskDtEmissao.Text) Then
                supSMsgBox("Data inválida " & mskDtEmissao.Text, vbExclamation)
                supVoltaCampo(mskDtEmissao)
            Else
                ' The comparison is against Now, including the time of day, so today's date (read
                ' as midnight) passes and only later days fail.
                If CDate6(mskDtEmissao.Text) > Now Then
                    supSMsgBox("Data de Emissão maior que data atual!", vbExclamation)
                    supVoltaCampo(mskDtEmissao)
                    Exit Sub
                End If
            End If

            Exit Sub
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only the generic field validation runs, and its result is not used.
    ''' </summary>
    Public Sub mskNrCheques_Leave()
        Try


            supValidaCampo(mskNrCheques)

            Exit Sub
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Stores the cheque number. In the mode selected by optTipoImpressao_001, it also recovers the
    ''' saved selection of an earlier emission from ChequeHeader.
    ''' </summary>
    Public Sub mskNumeroCheque_Leave()
        Dim snpCheque As DAORecordset

        Try

            If Not supValidaCampo(mskNumeroCheque) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskNumeroCheque) Then
                Exit Sub
            End If

            ' CInt raises on non-numeric or out-of-range text, and the Catch below handles that.
            locnrCheque = CInt(mskNumeroCheque.Text)
            If optTipoImpressao_001.Value Then

                ' Filters ChequeHeader by competence and calculation type, by sqHabilitacao unless
                ' the type is 3, and keeps only rows with sqEmissao above 0.
                glbSQL = "SELECT * FROM ChequeHeader " & "WHERE dtCompetencia = #"
                glbSQL = glbSQL & Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0)
                glbSQL = glbSQL & "# AND tpCalculo = " & CStr(locTpCalculo)
                If locTpCalculo <> 3 Then
                    glbSQL = glbSQL & " AND SqHabilitacao = " & Val(cboSqCalculo.Text)
                End If
                glbSQL = glbSQL & " AND sqEmissao > 0"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpCheque) Then
                    Exit Sub
                End If
                'VERIFICA SE EXISTEM DADOS PARA RECUPERACAO
                If Not snpCheque.EOF Then
                    ' The query has no ORDER BY, so "last" is the last row in the order the
                    ' database returns.
                    snpCheque.MoveLast(0)

                    ' The stored SQL becomes locSqlCadastro, and the classification order is set
                    ' to "A" when the header says "A", otherwise to "N".
                    If Not IsNullOrEmpty(snpCheque("dsSqlRecuperacao").Value) Then
                        locSqlCadastro = snpCheque("dsSqlRecuperacao").Value
                        If snpCheque("inClassificacao").Value = "A" Then
                            dadosSelecaoFuncionario.inOrdemClass.Value = "A"
                        Else
                            dadosSelecaoFuncionario.inOrdemClass.Value = "N"
                        End If
                    Else
                        supSMsgBox("Não existem dados para recuperação", vbExclamation)
                        ' When no recoverable SQL exists, the whole form is cleared.
                        supLimpaForm(Me.Form)
                    End If
                    snpCheque.Close()
                Else
                    supSMsgBox("Não existem dados para recuperação", vbInformation)
                    snpCheque.Close()
                    supLimpaForm(Me.Form)
                End If


            End If
            Exit Sub
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
