' Validates the entry fields of a CNAB generation screen: the checking-account type for each
' selection row, the payment date range and the credit date. Each handler builds SQL in the shared
' glbSQL and runs it through supCreateRecordset, which fills glbSnapShot unless a named recordset
' such as snpWork or snpParamGeracao is passed. The date handlers read the competence month from
' mskdtMovimento and the calculation type from locTpCalculo, so those must be set first.
' mskDataPagamentoDe_Leave and mskDtCredito_Leave both recompute whether the blocked-credit frame
' is usable and mirror that state into glffraCreditoBloqueadoEnable.
Imports System.text
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Validates the account-type code typed for selection row index, whose button and checkbox are
    ''' passed in, so one routine serves every row. Any exception goes to supTrataErro.
    ''' </summary>
    Private Sub mskcdTipoContaCorrenteLeave(ByVal index As Integer, ByVal btnSelecaoTipoConta As SUControls.SUFocusButton, ByVal chkforma As SUControls.SUCheckBox, ByVal mskcdTipoContaCorrente As SUControls.SUMask)

        Try

            ' When the row's selection button has the QBColor(9) back colour, the handler returns
            ' at once and none of the checks below run.
            If VBLibrary.VB6Support.ToOleColor6(CType(btnSelecaoTipoConta, VBLibrary.VB6CommandButton).BackColor) = QBColor(9) Then Exit Sub
            ' With locBanco 11, only rows 0 and 4 are validated; every other row leaves with no
            ' check.
            If locBanco = 11 Then
                If Not (index = 4 Or index = 0) Then
                    Exit Sub
                End If
            End If

            'tratamento para SegB em Conta Corrente em Bancos '001', 0001 e '237']
            If index = 0 And (locBanco = 0 Or locBanco = 14 Or locBanco = 18) Then
                ' Val gives 0 for a blank or non-numeric code, so the SegB option is disabled and
                ' also cleared, leaving no checked value behind for a row with no account type.
                If Val(mskcdTipoContaCorrente.Text) > 0 Then
                    CType(Me.chkSegBparaCC, SUControls.ISUControl).Enabled = True
                Else
                    CType(Me.chkSegBparaCC, SUControls.ISUControl).Enabled = False
                    chkSegBparaCC.Value = 0
                End If
            End If
            'tratamento para SegB em Conta Corrente em Bancos '001', 0001 e '237'] *-*

            If chkforma.Value <> 1 Then Exit Sub
            ' The remaining checks run only when this row's checkbox is ticked and supValidaCampo
            ' accepts the field.
            If Not SULibrary.modSULIB.supValidaCampo(mskcdTipoContaCorrente) Then Exit Sub

            ' A blank or zero code is normalised to "0" with an empty description, and no lookup
            ' is made.
            If Val(mskcdTipoContaCorrente.Text) = 0 Then
                mskcdTipoContaCorrente.Text = "0"
                mskcdTipoContaCorrente.Description = ""
            Else
                'tratamento para efetuar consitencia em relacao a seleção de "Todos" ->
                If Me.chkForma_002.Value = 1 And Val(mskcdTipoContaCorrente.Text) = 99 Then
                    mskcdTipoContaCorrente.Description = "Todos"
                    If locBanco = 15 Then
                        glbSQL = "SELECT Distinct cdSequencia FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & CDbl(loccdBACEN(locBanco).Value)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpPaddrao, glbPlataforma) Then
                            Exit Sub
                        End If
                        If Not glbSnapShot.EOF Then
                            supSMsgBox("Tipo de Conta Corrente não pode ser 99-Todos porque existem outras indicadas. Portanto essas também devem ser indicadas via seleção, verifique.", vbExclamation)
                            glbSnapShot.Close()
                            supVoltaCampo(mskcdTipoContaCorrente)
                            Exit Sub
                        End If
                    End If
                Else
                    'tratamento para efetuar consitencia em relacao a seleção de "Todos" <-
                    mskcdTipoContaCorrente.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente.Text)
                    ' LeituraTipoContaCorrente returns an empty description for an unknown code,
                    ' which is taken as "not registered" and sends focus back to the field.
                    If mskcdTipoContaCorrente.Description = "" Then
                        supSMsgBox("Tipo de Conta Corrente não Cadastrado!", vbExclamation)
                        supVoltaCampo(mskcdTipoContaCorrente)
                        Exit Sub
                    End If
                    'tratamento para efetuar consitencia em relacao as seleções efetuadas ->
                    If locBanco = 15 Then
                        ' For locBanco 15, the typed type is rejected if it already has a
                        ' cdRegistro 1 row for this bank. For example, typing 2 when a row with
                        ' cdTipo 2 exists shows the message. snpParamGeracao is closed and
                        ' released only on that rejection.
                        glbSQL = "SELECT Distinct cdSequencia FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & CDbl(loccdBACEN(locBanco).Value)
                        glbSQL = glbSQL & " and cdTipo = " & Val(mskcdTipoContaCorrente.Text)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpPaddrao, glbPlataforma, snpParamGeracao) Then
                            Exit Sub
                        End If
                        If Not snpParamGeracao.EOF Then
                            supSMsgBox("Tipo de Conta Corrente já indicado em outra seleção, verifique.", vbExclamation)
                            snpParamGeracao.Close() : snpParamGeracao = Nothing
                            supVoltaCampo(mskcdTipoContaCorrente)
                            Exit Sub
                        End If
                    End If
                    'tratamento para efetuar consitencia em relacao as seleções efetuadas <-
                End If
            End If

        Catch ex As Exception
            ' The VB Err object, not ex, is passed to the shared error handler.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the upper bound of the payment date range and confirms that a calculation exists on
    ''' that exact payment date.
    ''' </summary>
    Public Sub mskDataPagamentoAte_Leave()

        Try

            ' Moving focus to either date-picker button or the button bar skips validation, so
            ' those controls can act without a prompt first.
            If Form.ActiveControl6 Is cmdDataLiquidoDe Then Exit Sub
            If Form.ActiveControl6 Is cmdDataLiquidoAte Then Exit Sub
            If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            If Not supValidaCampo(mskDataPagamentoAte) Then Exit Sub
            If Not supCampoPreenchido(mskDataPagamentoAte) Then Exit Sub

            ' Text still empty after supCampoPreenchido is treated as an invalid date and returns
            ' focus to the field.
            If CType(Me.mskDataPagamentoAte, SUControls.ISUControl).Text = "" Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If

            If Not VBLibrary.VB6Methods.IsDate6(CType(Me.mskDataPagamentoAte, SUControls.ISUControl).Text) Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If

            ' The end date must not fall before mskDataPagamentoDe. For example, a start on day 10
            ' and an end on day 5 of the same month is refused.
            If VBLibrary.VB6Methods.CDate6(CType(Me.mskDataPagamentoAte, SUControls.ISUControl).Text) < VBLibrary.VB6Methods.CDate6(CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text) Then
                supSMsgBox("Data (Até) menor que Data (De).", vbExclamation)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If

            'validar se existe o calculo xxx/xxx no tpcalculo e sqhabilitacao
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            ' The competence date is the first day of the mskdtMovimento month. "01/" is prefixed
            ' to its MM/YYYY text and then reformatted as MM/01/YYYY inside # delimiters for the
            ' date literal.
            glbSQL = glbSQL & " where dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            ' For calculation types 8, 9 and 10, the query also filters on sqHabilitacao, taken
            ' from the numeric value of cboSqCalculo.
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(CType(Me.cboSqCalculo, SUControls.ISUControl).Text)
            End If
            glbSQL = glbSQL & " and dtPagamento = #" & VBLibrary.VB6Methods.Format6(Me.mskDataPagamentoAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpPaddrao, glbPlataforma) Then
                Exit Sub
            End If

            ' A missing calculation only warns. Focus is not sent back, so the user can carry on
            ' with the date.
            If glbSnapShot.EOF Then
                supSMsgBox("Não existe Cálculo gerado nessa Data de Referência e Tipo de Cáculo.", vbExclamation)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' On entering the start date, the distinct payment dates of the selected calculation are
    ''' loaded to fill the field or to offer a choice.
    ''' </summary>
    Public Sub mskDataPagamentoDe_Enter()

        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and "

            'tratamento para calculo de ferias ->
            If locinPermiteFeriasRetroativa And locTpCalculo = 3 Then
                glbSQL = "Select DISTINCT dtPagamento from Liquido "
                glbSQL = glbSQL & " where month(dtPagamento) =" & Month(mskdtMovimento.FormattedText)
                glbSQL = glbSQL & " and year(dtPagamento) =" & Year(mskdtMovimento.FormattedText)
                glbSQL = glbSQL & " and "
            End If
            'tratamento para calculo de ferias ->

            glbSQL = glbSQL & " tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(CType(Me.cboSqCalculo, SUControls.ISUControl).Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"

            ' The results go to snpWork, not glbSnapShot, so the picker can query freely.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpPaddrao, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = 0

            ' Only an empty field is filled. A date already typed is kept and only checked below.
            If CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text = "" Then
                If Not snpWork.EOF Then
                    ' A single payment date is copied straight in. With several, snpWork is closed
                    ' first and the picker opens. The GoTo then jumps past the Close below, so
                    ' snpWork is not closed twice.
                    If snpWork.RecordCount = 1 Then
                        CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text = VBLibrary.VB6Methods.Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
                    Else
                        snpWork.Close()
                        Call cmdDataLiquidoDe_Click()
                        VBLibrary.VB6Methods.DoEvents6()
                        GoTo ValidaData
                    End If
                End If
            End If
            snpWork.Close()

ValidaData:
            ' If the field still holds no valid date, it falls back to the first day of the
            ' dadosSelecaoFuncionario.dtAte month, advancing a day at a time until IsDate6 accepts
            ' it.
            If Not VBLibrary.VB6Methods.IsDate6(CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text) Then
                CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text = "01/" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
                Do Until VBLibrary.VB6Methods.IsDate6(CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text)
                    CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text = VBLibrary.VB6VariantMethods.DateAdd6("d", 1, CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text)
                Loop
                ' With Sunday as day 1, a Saturday (7) moves forward 2 days and a Sunday moves
                ' forward 1, so the default lands on a Monday.
                If VBLibrary.VB6Support.Weekday6(CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text, 1) = 7 Then
                    CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text = VBLibrary.VB6VariantMethods.DateAdd6("d", 2, CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text)
                ElseIf VBLibrary.VB6Support.Weekday6(CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text, 1) = 1 Then
                    CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text = VBLibrary.VB6VariantMethods.DateAdd6("d", 1, CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text)
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the start date against the end date and the stored calculations, then refreshes the
    ''' blocked-credit options.
    ''' </summary>
    Public Sub mskDataPagamentoDe_Leave()

        Try

            If Form.ActiveControl6 Is cmdDataLiquidoDe Then Exit Sub
            If Form.ActiveControl6 Is cmdDataLiquidoAte Then Exit Sub
            If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            If Not supValidaCampo(mskDataPagamentoDe) Then Exit Sub
            If Not supCampoPreenchido(mskDataPagamentoDe) Then Exit Sub

            If CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text = "" Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If

            If Not VBLibrary.VB6Methods.IsDate6(CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text) Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If

            ' The order check runs only when the end date is already valid, so the start date can
            ' be entered first.
            If VBLibrary.VB6Methods.IsDate6(CType(Me.mskDataPagamentoAte, SUControls.ISUControl).Text) Then
                If VBLibrary.VB6Methods.CDate6(CType(Me.mskDataPagamentoDe, SUControls.ISUControl).Text) > VBLibrary.VB6Methods.CDate6(CType(Me.mskDataPagamentoAte, SUControls.ISUControl).Text) Then
                    supSMsgBox("Data (De) maior que Data (Até).", vbExclamation)
                    supVoltaCampo(mskDataPagamentoDe)
                    Exit Sub
                End If
            End If

            'validar se existe o calculo xxx/xxx no tpcalculo e sqhabilitacao
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and "

            'tratamento para calculo de ferias ->
            If locinPermiteFeriasRetroativa And locTpCalculo = 3 Then
                glbSQL = "Select DISTINCT dtPagamento from Liquido "
                glbSQL = glbSQL & " where month(dtPagamento) =" & Month(mskdtMovimento.FormattedText)
                glbSQL = glbSQL & " and year(dtPagamento) =" & Year(mskdtMovimento.FormattedText)
                glbSQL = glbSQL & " and "
            End If
            'tratamento para calculo de ferias ->

            glbSQL = glbSQL & " tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(CType(Me.cboSqCalculo, SUControls.ISUControl).Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"
            ' The result of supCreateRecordset is not checked here; glbSnapShot's EOF decides the
            ' warning, which does not stop the handler.
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpPaddrao, glbPlataforma)

            If glbSnapShot.EOF Then
                supSMsgBox("Não existe Cálculo gerado nessa Data de Referência e Tipo de Cáculo.", vbExclamation)
            End If

            ' The blocked-credit frame is disabled first and enabled again only if
            ' HistoricocreditoBloqueado has at least one row. TOP 1 keeps the check to a single
            ' record. The label and the ignore checkbox always copy the frame's state.
            CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled = False
            glffraCreditoBloqueadoEnable = False
            CType(Me.lblSelecao, SUControls.ISUControl).Enabled = CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled
            CType(Me.chkIgnoraBloqueado, SUControls.ISUControl).Enabled = CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpPaddrao, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled = True
                glffraCreditoBloqueadoEnable = True
                CType(Me.chkIgnoraBloqueado, SUControls.ISUControl).Enabled = CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled
                CType(Me.lblSelecao, SUControls.ISUControl).Enabled = CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Defaults an empty credit date to today's date in dd/mm/yyyy form.
    ''' </summary>
    Public Sub mskDtCredito_Enter()

        Try

            If CType(Me.mskdtCredito, SUControls.ISUControl).Text = "" Then
                CType(Me.mskdtCredito, SUControls.ISUControl).Text = VBLibrary.VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskDtCredito_Leave()

        Try

            ' A blank credit date is allowed and skips all checks, including the blocked-credit
            ' refresh.
            If CType(Me.mskdtCredito, SUControls.ISUControl).Text = "" Then Exit Sub

            ' locData keeps the formatted credit date, which is shared with the rest of the class.
            locData = mskdtCredito.FormattedText
            If VBLibrary.VB6Methods.IsDate6(locData) = False Then
                supSMsgBox("Data de Crédito inválida.", vbExclamation)
                supVoltaCampo(mskdtCredito)
                Exit Sub
            End If

            ' Same blocked-credit refresh as in mskDataPagamentoDe_Leave, so either field can
            ' enable the frame. Here glbSnapShot is closed afterwards.
            CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled = False
            glffraCreditoBloqueadoEnable = False
            CType(Me.lblSelecao, SUControls.ISUControl).Enabled = CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled
            CType(Me.chkIgnoraBloqueado, SUControls.ISUControl).Enabled = CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpPaddrao, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled = True
                glffraCreditoBloqueadoEnable = True
                CType(Me.chkIgnoraBloqueado, SUControls.ISUControl).Enabled = CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled
                CType(Me.lblSelecao, SUControls.ISUControl).Enabled = CType(Me.fraCreditoBloqueado, SUControls.ISUControl).Enabled
            End If
            glbSnapShot.Close()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
