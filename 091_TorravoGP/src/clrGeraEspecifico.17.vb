' Validates the fields of a selection form as the user enters or leaves them: bank and agency
' codes against the Banco and Agencia tables, an organogram level, a payment date range against
' the Liquido table, and credit start and end dates. The handlers share state through glbSQL, the
' shared glbSnapShot recordset, snpWork and the class fields locData and locData1. Order matters
' in two places: the bank field feeds the agency check, and mskDtCredito_Leave must store locData
' before mskDtFimCredito_Leave compares against it. Leaving the payment or credit date fields also
' enables the blocked-credit options when HistoricocreditoBloqueado has any row.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms

Partial Public Class clrGeraEspecifico
    Inherits SUControlador

    'locais
    Private locData As Object
    ''' <summary>
    ''' Holds the formatted end-of-credit date saved by mskDtFimCredito_Leave before its year
    ''' comparison.
    ''' </summary>
    Private locData1 As Object

    ''' <summary>
    ''' Blank bank and agency fields both become "0". A bank of 0 forces the agency to 0, which
    ''' means all agencies ("Todas"). Any other agency number is looked up in Agencia by bank and
    ''' agency; if no row is found, a warning is shown and focus is returned to the field.
    ''' </summary>
    Public Sub mskcdAgencia_Leave()
        Try
            'Verifica se o Controle está preenchido
            If Not supValidaCampo(mskcdAgencia) Then
                Exit Sub
            End If

            If mskcdBanco.Text = "" Then
                mskcdBanco.Text = "0"
            End If

            If mskcdAgencia.Text = "" Then
                mskcdAgencia.Text = "0"
            End If

            ' The agency depends on the bank, so with no specific bank the agency choice collapses
            ' to 0.
            If mskcdBanco.Text = "0" Then
                mskcdAgencia.Text = "0"
            End If

            ' Val returns 0 for text with no leading digits, so "00" is also treated as "Todas".
            If Val(mskcdAgencia.Text) = 0 Then
                mskcdAgencia.Text = "0"
                mskcdAgencia.Description = "Todas"
            Else
                Dim snpAgencia As DAORecordset
                glbSQL = "Select * from Agencia"
                ' Val followed by CLng turns the text into a whole number before it is
                ' concatenated, so only a number reaches the SQL text; for example, "12" gives
                ' "nrBanco = 12".
                glbSQL = glbSQL & " where nrBanco = " & CLng(Val(mskcdBanco.Text))
                glbSQL = glbSQL & " and nrAgencia = " & CLng(Val(mskcdAgencia.Text))
                ' The recordset is returned in the local snpAgencia rather than the shared
                ' glbSnapShot, so this lookup leaves the other handlers' result untouched.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAgencia) Then
                    If snpAgencia.EOF Then
                        supSMsgBox("Agência não cadastrada.", vbExclamation)
                        snpAgencia.Close()
                        ' supVoltaCampo sends the user back to the agency field, and Exit Sub
                        ' skips the description update.
                        supVoltaCampo(mskcdAgencia)
                        Exit Sub
                    Else
                        mskcdAgencia.Description = snpAgencia("NmAgencia").Value
                    End If
                    snpAgencia.Close()
                End If
            End If
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' A blank bank becomes "0", meaning all banks, which also resets the agency to 0. Any other
    ''' number is looked up in Banco, and the bank name is shown in lbldsBanco.
    ''' </summary>
    Public Sub mskcdBanco_Leave()

        Try
            'Verifica se o Controle está preenchido
            If Not supValidaCampo(mskcdBanco) Then
                Exit Sub
            End If

            If mskcdBanco.Text = "" Then
                mskcdBanco.Text = "0"
            End If

            If mskcdBanco.Text = "0" Then
                lbldsBanco.Caption = "Todos"
                mskcdAgencia.Text = "0"
            Else
                glbSQL = "Select * from Banco where "
                glbSQL = glbSQL & " nrBanco = " & CLng(Val(mskcdBanco.Text))
                ' With no recordset argument, the result lands in glbSnapShot, which the date
                ' handlers also use.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                    If glbSnapShot.EOF Then
                        supSMsgBox("Banco não cadastrado.", vbExclamation)
                        glbSnapShot.Close()
                        supVoltaCampo(mskcdBanco)
                        Exit Sub
                    Else
                        lbldsBanco.Caption = glbSnapShot("nmBanco").Value
                    End If
                    glbSnapShot.Close()
                End If
            End If

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The Description is cleared first so that an empty field leaves no stale text. A level of 0
    ''' shows "Não utilizar". Any other level is resolved by ProcuraNivel for the current
    ''' organogram, and an empty result is treated as not registered.
    ''' </summary>
    Public Sub mskcdNivel_Leave()

        Try
            'Verifica se o Controle está preenchido
            mskCdNivel.Description = ""
            If Not supCampoPreenchido(mskCdNivel) Then
                Exit Sub
            End If

            'Verifica se o Controle está preenchido
            If Not supValidaCampo(mskCdNivel) Then
                Exit Sub
            End If

            If Val(mskCdNivel.Text) = 0 Then
                mskCdNivel.Description = "Não utilizar"
            Else
                mskCdNivel.Description = ProcuraNivel(CStr(CInt(dadosSelecaoFuncionario.cdOrganograma)), mskCdNivel.Text)
                If mskCdNivel.Description = "" Then
                    supSMsgBox("Nível do Código da UG não cadastrado.", vbExclamation)
                    supVoltaCampo(mskCdNivel)
                Else
                    ' On a valid level, focus moves on to txtNrRemessaOBN.
                    supVoltaCampo(txtNrRemessaOBN)
                End If
            End If

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDataPagamentoAte_Leave()

        Try
            ' Moving to either date-picker button or to the button bar skips validation, so those
            ' controls can act while the date is still incomplete.
            If Me.Form.ActiveControl6 Is cmdDataLiquido Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdDataLiquidoAte Then Exit Sub
            If Me.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
            If Not supValidaCampo(mskDataPagamentoAte) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDataPagamentoAte) Then
                Exit Sub
            End If

            If mskDataPagamentoAte.Text = "" Then
                supSMsgBox("Data Inválida.", vbCritical)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If

            If Not VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
                supSMsgBox("Data Inválida.", vbCritical)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If

            ' Enforces the range order; for example, De 10/05/2024 with Até 05/05/2024 is
            ' rejected.
            If VB6Methods.CDate6(mskDataPagamentoAte.Text) < VB6Methods.CDate6(mskDataPagamentoDe.Text) Then
                supSMsgBox("Data (Até) < que Data (De).", vbCritical)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If

            ' Lists the distinct payment dates in Liquido for the competence month and calculation
            ' type. The "01/" prefix turns the month/year in mskdtMovimento into a full date,
            ' written as mm/dd/yyyy between # delimiters; for example, "03/2024" becomes
            ' #03/01/2024#.
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & CStr(CInt(locTpCalculo))
            ' For calculation types 8, 9 and 10, the sequence chosen in cboSqCalculo also filters
            ' the rows by sqHabilitacao.
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & CLng(Val(cboSqCalculo.Text))
            End If
            glbSQL = glbSQL & " order by dtPagamento"
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma)
            ' An empty result only produces a warning; focus is not sent back.
            If glbSnapShot.EOF Then
                supSMsgBox("Não existe Cálculo gerado nessa Data de Referência e Tipo de Cáculo.", vbExclamation)
            End If
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes a value for the De field when it does not yet hold a valid date. If Liquido has
    ''' exactly one matching payment date, that date is filled in. If it has several, the picker
    ''' opened by cmdDataLiquido_Click is shown.
    ''' </summary>
    Public Sub mskDataPagamentoDe_Enter()

        Try
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & CStr(CInt(locTpCalculo))
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & CLng(Val(cboSqCalculo.Text))
            End If
            glbSQL = glbSQL & " order by dtPagamento"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) = False Then
                Exit Sub
            End If
            If Not VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
                If Not snpWork.EOF Then
                    If snpWork.RecordCount = 1 Then
                        mskDataPagamentoDe.Text = VB6Methods.Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
                        snpWork.Close()
                    Else
                        snpWork.Close()
                        cmdDataLiquido_Click()
                        ' DoEvents lets the picker's messages be processed before the fallback
                        ' below checks the field again.
                        VB6Methods.DoEvents6()
                    End If
                Else
                    snpWork.Close()
                End If
            Else
                snpWork.Close()
            End If

            ' Fallback: starts from day 1 of the month of dadosSelecaoFuncionario.dtAte and steps
            ' forward a day while the text is not a valid date. It then moves a weekend date to
            ' Monday: with Sunday as day 1, a Saturday (7) gains 2 days and a Sunday (1) gains 1.
            ' For example, if the 1st is a Saturday, the proposal is the 3rd.
            If Not VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
                mskDataPagamentoDe.Text = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
                Do While Not VB6Methods.IsDate6(mskDataPagamentoDe.Text)
                    mskDataPagamentoDe.Text = CStr(VB6VariantMethods.DateAdd6("d", 1, mskDataPagamentoDe.Text))
                Loop

                If VB6Support.Weekday6(CDate(mskDataPagamentoDe.Text), 1) = 7 Then
                    mskDataPagamentoDe.Text = CStr(VB6VariantMethods.DateAdd6("d", 2, mskDataPagamentoDe.Text))
                ElseIf VB6Support.Weekday6(CDate(mskDataPagamentoDe.Text), 1) = 1 Then
                    mskDataPagamentoDe.Text = CStr(VB6VariantMethods.DateAdd6("d", 1, mskDataPagamentoDe.Text))
                End If
            End If
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same skip rules and validity checks as the Até field. The range is compared only
    ''' when Até already holds a valid date, so the two fields can be filled in either order.
    ''' </summary>
    Public Sub mskDataPagamentoDe_Leave()

        Try
            If Me.Form.ActiveControl6 Is cmdDataLiquido Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdDataLiquidoAte Then Exit Sub
            If Me.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
            If Not supValidaCampo(mskDataPagamentoDe) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskDataPagamentoDe) Then
                Exit Sub
            End If
            If mskDataPagamentoDe.Text = "" Then
                supSMsgBox("Data Inválida.", vbCritical)
                supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If
            If Not VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
                supSMsgBox("Data Inválida.", vbCritical)
                supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If

            If VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
                If VB6Methods.CDate6(mskDataPagamentoDe.Text) > VB6Methods.CDate6(mskDataPagamentoAte.Text) Then
                    supSMsgBox("Data (De) > que Data (Até).", vbCritical)
                    supVoltaCampo(mskDataPagamentoDe)
                    Exit Sub
                End If
            End If

            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & CStr(CInt(locTpCalculo))
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & CLng(Val(cboSqCalculo.Text))
            End If
            glbSQL = glbSQL & " order by dtPagamento"

            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma)
            If glbSnapShot.EOF Then
                supSMsgBox("Não existe Cálculo gerado nessa Data de Referência e Tipo de Cáculo.", vbExclamation)
            End If
            ' The blocked-credit frame and its controls start disabled. The "top 1" query only
            ' tests whether HistoricocreditoBloqueado has any row, and the controls are re-enabled
            ' if it does.
            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) = False Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
                chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
            End If
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty credit date is given today's date in dd/mm/yyyy form on entry.
    ''' </summary>
    Public Sub mskDtCredito_Enter()

        Try
            If mskDtCredito.Text = "" Or mskDtCredito.Text = "" Then
                mskDtCredito.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
            End If
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtCredito_Leave()

        Try
            ' Selects tab 0 before validating.
            TrocaTab(picTabs, 0)
            If Not supValidaCampo(mskDtCredito) Then
                Exit Sub
            End If
            If mskDtCredito.Text = "" Then
                Exit Sub
            End If
            If mskDtCredito.Text = "" Then
                Exit Sub
            End If
            ' Stores the formatted text in locData for the end-date check in
            ' mskDtFimCredito_Leave.
            locData = mskDtCredito.FormattedText
            If Not VB6Methods.IsDate6(locData) Then
                supSMsgBox("Data Crédito inválida.", vbCritical)
                supVoltaCampo(mskDtCredito)
                Exit Sub
            End If
            ' The credit date must not fall in a month before the competence month. The year is
            ' checked first, then the month when the years are equal. With a competence of
            ' 03/2024, 15/02/2024 is rejected, and 10/01/2025 passes because its year is larger.
            If CDate(locData).Year < CDate(LocDtMovimento).Year Then
                supSMsgBox("Mês/ano da Data Crédito não pode ser menor que Mês/Ano Competência.", vbCritical)
                supVoltaCampo(mskDtCredito)
                Exit Sub
            End If
            If CDate(locData).Year = CDate(LocDtMovimento).Year And CDate(mskDtCredito.Text).Month < CDate(LocDtMovimento).Month Then
                supSMsgBox("Mês/ano da Data Crédito não pode ser menor que Mês/Ano Competência.", vbCritical)
                supVoltaCampo(mskDtCredito)
                Exit Sub
            End If
            ' Applies the same blocked-credit enabling rule as mskDataPagamentoDe_Leave.
            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) = False Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
                chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
            End If

            glbSnapShot.Close()
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty end date defaults to the credit date plus 10 days; for example, 05/03/2024 becomes
    ''' 15/03/2024. This depends on mskDtCredito holding a date.
    ''' </summary>
    Public Sub mskDtFimCredito_Enter()

        Try
            If mskDtFimCredito.Text = "" Or mskDtFimCredito.Text = "" Then
                mskDtFimCredito.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", 10, mskDtCredito.Text), "dd/mm/yyyy", 0, 0)
            End If
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtFimCredito_Leave()

        Try
            ' Stops if the shared validation fails.
            If Not supValidaCampo(mskDtFimCredito) Then Exit Sub
            If mskDtFimCredito.Text = "" Then
                Exit Sub
            End If

            If mskDtFimCredito.Text = "" Then
                Exit Sub
            End If

            locData1 = mskDtFimCredito.FormattedText
            If Not VB6Methods.IsDate6(locData1) Then
                Call supSMsgBox("Data Fim Crédito inválida", vbExclamation)
                supVoltaCampo(mskDtFimCredito)
                Exit Sub
            End If

            ' Compares only the years of the end date and the saved credit date; for example, an
            ' end date of 10/01/2024 against a credit date of 20/12/2023 passes. Focus returns to
            ' the field only when the end year is earlier.
            If CDate(locData1).Year < CDate(locData).Year Then
                supSMsgBox("Mes/ano da Data Fim Crédito não pode ser menor que Mes/Ano Data Credito.", vbCritical)
                supVoltaCampo(mskDtFimCredito)
            End If

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' A blank agreement number is stored as "0" after validation.
    ''' </summary>
    Public Sub mskNrConvenioBandepe_Leave()

        Try
            If Not supValidaCampo(mskNrConvenioBandepe) Then
                Exit Sub
            End If

            If mskNrConvenioBandepe.Text = "" Then
                mskNrConvenioBandepe.Text = "0"
            End If

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each option button handler runs the shared supValidaCampo on exit and ignores its result.
    ''' </summary>
    Public Sub optBruto_Leave()

        Try
            Call supValidaCampo(optBruto)

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optCancela_Leave()

        Try
            Call supValidaCampo(optCancela)

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optLiquido_Leave()

        Try
            Call supValidaCampo(optLiquido)

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optNormal_Leave()

        Try
            Call supValidaCampo(optNormal)

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optTeste_Leave()

        Try
            Call supValidaCampo(optTeste)

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
