' Handles the payment-date and bank/agency fields of the net-pay form, building SQL over the
' Liquido table in the shared glbSQL string. On entering the start payment date, it looks up the
' distinct payment dates for the reference month and calculation type, then fills the field,
' defers to cmdDataLiquidoDe_Click, or falls back to the first weekday of the month. On leaving
' the field it validates the date and confirms it exists in Liquido, then enables the
' blocked-credit options when HistoricoCreditoBloqueado has any row. The bank and agency handlers
' look up descriptions, treat zero as "all", and allow the agency only after a valid bank.
Imports VB = Microsoft.VisualBasic
Imports SU = SULibrary.modSULIB
Imports SUS = SULibrary.modSUSQL
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support
Imports GP.Calculo.modPrincipal
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.Model.Helpers.enumHelpers

Partial Public Class clrLiquidoPagar
    Inherits SULibrary.SUControlador

    Sub mskDataPagamentoDe_Enter()

        Try

            glbSQL = "SELECT DISTINCT dtPagamento FROM Liquido "
            ' The competence filter is the first day of the reference month: mskdtRef holds
            ' month/year, so "01/" is prefixed and the result is reformatted to mm/dd/yyyy for the
            ' # date literal.
            glbSQL = glbSQL & " WHERE dtCompetencia = #" & Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND "

            ' When retroactive vacations are allowed and the calculation type is 3, the query is
            ' rebuilt to filter on the month and year of dtPagamento instead of the competence
            ' date. Each branch ends with " AND " so the line below can append the type filter.
            If locinPermiteFeriasRetroativa And (locTpCalculo = 3) Then

                glbSQL = "SELECT DISTINCT dtPagamento FROM Liquido "
                glbSQL = glbSQL & " WHERE month(dtPagamento) =" & Month(CDate(Me.mskdtRef.FormattedText))
                glbSQL = glbSQL & " AND YEAR(dtPagamento) =" & Year(CDate(Me.mskdtRef.FormattedText))
                glbSQL = glbSQL & " AND "

            End If

            glbSQL = glbSQL & " tpCalculo = " & locTpCalculo

            ' For calculation types 8, 9 and 10, results are narrowed to the sequence chosen in
            ' cboSqCalculo, but only when the combo is not blank.
            If (locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10) And Trim(cboSqCalculo.Text) <> "" Then
                glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If

            glbSQL = glbSQL & " ORDER BY dtPagamento"

            ' The recordset is returned in snpWork; if it cannot be opened, the field is left
            ' untouched.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Sub


            ' Auto-fill happens only when the field is still blank, so a date the user already
            ' typed is kept.
            If Me.mskDataPagamentoDe.Text = "" AndAlso Not snpWork.EOF Then

                If snpWork.RecordCount = 1 Then

                    'Preenche com a primeira data
                    Me.mskDataPagamentoDe.Text = Format6(snpWork!DtPagamento.Value, "dd/mm/yyyy", 0, 0)

                Else

                    ' snpWork is closed before calling cmdDataLiquidoDe_Click, and the Exit Sub
                    ' below skips the second Close.
                    snpWork.Close()

                    Call cmdDataLiquidoDe_Click()

                    ' If the handler left the field blank, it defaults to day 01 of the month of
                    ' dadosSelecaoFuncionario.dtAte.
                    If Me.mskDataPagamentoDe.Text = "" Then

                        Me.mskDataPagamentoDe.Text = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

                        ' Moves forward one day at a time until IsDate6 accepts the text.
                        Do Until IsDate6(Me.mskDataPagamentoDe.Text)
                            Me.mskDataPagamentoDe.Text = DateAdd6("d", 1, Me.mskDataPagamentoDe.Text)
                        Loop


                        ' With vbSunday as the first day, 7 is Saturday and 1 is Sunday, so both
                        ' cases land on the following Monday.
                        If Weekday6(Me.mskDataPagamentoDe.Text, vbSunday) = 7 Then
                            Me.mskDataPagamentoDe.Text = DateAdd6("d", 2, Me.mskDataPagamentoDe.Text)

                        ElseIf Weekday6(Me.mskDataPagamentoDe.Text, vbSunday) = 1 Then
                            Me.mskDataPagamentoDe.Text = DateAdd6("d", 1, Me.mskDataPagamentoDe.Text)

                        End If

                    End If

                    Exit Sub

                End If

            End If

            ' Reached when one date was filled in or when there was nothing to fill.
            snpWork.Close()

            'Erro
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub mskDataPagamentoDe_Leave()

        Try


            ' Lets pending events run so ActiveControl6 reflects where focus actually went.
            DoEvents6()

            ' Leaving for the date-picker button skips validation, so the user can still choose a
            ' date from the list.
            If Me.Form.ActiveControl6 Is cmdDataLiquidoDe Then Exit Sub

            If supValidaCampo(mskDataPagamentoDe) = False Then Exit Sub
            If supCampoPreenchido(mskDataPagamentoDe) = False Then Exit Sub

            If Not ValidaData_Suplementar(mskDataPagamentoDe, "", True) Then Exit Sub

            If Me.mskDataPagamentoDe.Text = "" Then
                supSMsgBox("Data de Pagamento De inválida.", vbInformation)
                supVoltaCampo(Me.mskDataPagamentoDe)
                Exit Sub
            End If

            If Not IsDate6(Me.mskDataPagamentoDe.Text) Then
                supSMsgBox("Data de Pagamento De inválida.", vbInformation)
                supVoltaCampo(Me.mskDataPagamentoDe)
                Exit Sub
            End If

            ' Dates earlier than the fixed lower bound are rejected before the database is
            ' queried.
            If CDate6(Me.mskDataPagamentoDe.Text) < CDate6(Format6("01/02/1753", "DD/MM/YYYY", 0, 0)) Then
                supSMsgBox("Data de Pagamento De inválida.", vbInformation)
                supVoltaCampo(Me.mskDataPagamentoDe)
                Exit Sub
            End If

            ' The range check runs only when the end date already holds a valid date.
            If IsDate6(Me.mskDataPagamentoAte.Text) Then
                If CDate6(Me.mskDataPagamentoDe.Text) > CDate6(Me.mskDataPagamentoAte.Text) Then
                    supSMsgBox("Data de Pagamento De maior que Data de Pagamento Até.", vbInformation)
                    supVoltaCampo(Me.mskDataPagamentoDe)
                    Exit Sub
                End If
            End If

            ' Uses the same filters as mskDataPagamentoDe_Enter plus an exact match on the typed
            ' date, so the date must be one that exists in Liquido.
            glbSQL = "SELECT DISTINCT dtPagamento FROM Liquido "
            glbSQL = glbSQL & " WHERE dtCompetencia = #" & Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND "
            If locinPermiteFeriasRetroativa And (locTpCalculo = 3) Then

                glbSQL = "SELECT DISTINCT dtPagamento FROM Liquido "
                glbSQL = glbSQL & " WHERE MONTH(dtPagamento) =" & Month(CDate(Me.mskdtRef.FormattedText))
                glbSQL = glbSQL & " AND YEAR(dtPagamento) =" & Year(CDate(Me.mskdtRef.FormattedText))
                glbSQL = glbSQL & " AND "
            End If

            glbSQL = glbSQL & " tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                ' For types 8–10 with no sequence chosen, the existence check is skipped entirely.
                If Trim(Me.cboSqCalculo.Text) = "" Then Exit Sub
                glbSQL = glbSQL & " AND sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " AND dtPagamento = #" & Format6(mskDataPagamentoDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

            ' With no recordset argument, the result is read through glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

            If glbSnapShot.EOF Then
                supSMsgBox("Data de Pagamento De não cadastrada.", vbInformation)
                supVoltaCampo(Me.mskDataPagamentoDe)
                glbSnapShot.Close()
                Exit Sub
            End If

            glbSnapShot.Close()

            'Verificando se existe registros na tabela HistoricoCreditoBloqueado
            fraCreditoBloqueado.Enabled = False
            ' Both controls are disabled first and re-enabled only if the table holds at least one
            ' row. The TOP 1 query is not filtered by date or employee.
            chkIgnoraBloqueado.Enabled = False


            glbSQL = "SELECT TOP 1 cdmatricula FROM HistoricocreditoBloqueado "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = True
            End If

            glbSnapShot.Close()

            'Erro
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub msknrAgencia_Leave()

        Try

            If supValidaCampo(msknrAgencia) = False Then Exit Sub

            ' A positive agency number is looked up together with the bank. Zero or blank text
            ' means all agencies.
            If Val(msknrAgencia.Text) > 0 Then

                msknrAgencia.Description = BuscaAgencia(msknrBanco.Text, msknrAgencia.Text)

                If msknrAgencia.Description = "" Then
                    supSMsgBox("Agência não cadastrada.", vbInformation)
                    ' An unknown agency returns focus to the field so it cannot be left with an
                    ' invalid value.
                    supVoltaCampo(msknrAgencia) : Exit Sub
                End If
            Else
                msknrAgencia.Description = "Todas"
            End If

            'Erro
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub msknrBanco_Leave()

        Try

            If supValidaCampo(msknrBanco) = False Then Exit Sub

            ' A valid bank enables the agency field and moves focus to it.
            If Val(msknrBanco.Text) > 0 Then
                msknrBanco.Description = BuscaDescricao("Banco", msknrBanco.Text, "nrBanco", "nmBanco", "")
                If msknrBanco.Description = "" Then
                    supSMsgBox("Banco não cadastrado.", vbInformation)
                    supVoltaCampo(msknrBanco) : Exit Sub
                Else
                    msknrAgencia.Enabled = True
                    supVoltaCampo(msknrAgencia)
                End If
            Else
                ' Zero or blank selects all banks: both fields are reset to "0", the agency is
                ' disabled, and focus moves on to chkinBanco.
                msknrBanco.Description = "Todos"
                msknrAgencia.Description = "Todas"
                msknrBanco.Text = "0"
                msknrAgencia.Text = "0"
                supVoltaCampo(chkinBanco)
                msknrAgencia.Enabled = False
            End If

            'Erro
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
