' Handles the focus events of a payment form's value fields. On entering, each field has its mask
' removed by supTiraMascara. On leaving, it is validated and a blank becomes "0,00"; for COFINS,
' IRPJ, ISS and PIS the net value is then recomputed by calculaValorLiquido, with the gross value
' copied into the net field first when glfProdutorRural is set. The pension field keeps its
' earlier text in glfvlPensaoAnt so that leaving it can spot a change and ask about recalculating.
' A payment-method lookup turns the materials-expense field on or off, and a tab change is refused
' when validation fails.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEntidadeExternaPagtoDirf
    Inherits SULibrary.SUControlador
    Private glfTPRzSocial As String = ""

    Private glfvlRAT As String = ""
    Private glfvlISS As String = ""
    Private glfvlPIS As String = ""
    Private glfvlIRPJ As String = ""
    Private glfvlCofins As String = ""
    Private glfvlCSLL As String = ""

#Region "Campo PensÃo"
    Public Sub txtvlPensao_Enter()
        Try
            ' An empty field becomes "0" before its text is saved, so glfvlPensaoAnt never holds
            ' an empty string for the numeric test against 0 in the Leave handler.
            If txtvlPensao.Text = "" Then txtvlPensao.Text = "0"
            ' The text is saved before the mask is removed, for comparison when the field loses
            ' focus.
            glfvlPensaoAnt = txtvlPensao.Text
            txtvlPensao.Text = supTiraMascara(txtvlPensao.Text, glfRetorno)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtvlPensao_Leave()
        Try
            ' When validation fails, the handler stops and the text stays as typed.
            If Not supValidaCampo(txtvlPensao) Then Exit Sub
            If txtvlPensao.Text = "" Then txtvlPensao.Text = "0,00"
            ' An unchanged value ends here without any prompt.
            If txtvlPensao.Text = glfvlPensaoAnt Then Exit Sub
            ' The prompt appears only when the earlier value was nonzero, so a pension entered
            ' over zero is accepted without asking.
            If txtvlPensao.Text <> glfvlPensaoAnt And glfvlPensaoAnt <> 0 Then
                supFMsgBox("Confirma o Recálculo dos Valores?", vbYesNo + vbQuestion, 0)
            End If
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region
#Region "CAMPO COFINS"
    Public Sub txtVlrCofins_Enter()
        Try
            txtVlrCofins.Text = supTiraMascara(txtVlrCofins.Text, glfRetorno)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlrCofins_Leave()
        Try
            If Not supValidaCampo(txtVlrCofins) Then Exit Sub
            If txtVlrCofins.Text = "" Then txtVlrCofins.Text = "0,00"

            ' For a rural producer, the net field is first reset to the gross value formatted with
            ' two decimals, and then calculaValorLiquido runs on that.
            If glfProdutorRural = True Then
                txtvlLiquido.Text = VB6Methods.Format6(txtVlBruto.Text, "0.00", 0, 0)
            End If
            calculaValorLiquido()
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region
#Region "CAMPO CSLL"
    Public Sub txtVlrCSLL_Enter()
        Try
            txtVlrCSLL.Text = supTiraMascara(txtVlrCSLL.Text, glfRetorno)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlrCSLL_Leave()
        Try
            ' Unlike the COFINS, IRPJ, ISS and PIS fields, leaving CSLL only validates and
            ' defaults the text, and it does not recompute the net value.
            If Not supValidaCampo(txtVlrCSLL) Then Exit Sub
            If txtVlrCSLL.Text = "" Then txtVlrCSLL.Text = "0,00"
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "CAMPO IRPJ"
    Public Sub txtVlrIRPJ_Enter()
        Try
            txtVlrIRPJ.Text = supTiraMascara(txtVlrIRPJ.Text, glfRetorno)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlrIRPJ_Leave()
        Try
            If Not supValidaCampo(txtVlrIRPJ) Then Exit Sub
            If txtVlrIRPJ.Text = "" Then txtVlrIRPJ.Text = "0,00"

            If glfProdutorRural = True Then
                txtvlLiquido.Text = VB6Methods.Format6(txtVlBruto.Text, "0.00", 0, 0)
            End If
            calculaValorLiquido()
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region


#Region "CAMPO ISS"
    Public Sub txtVlrISS_Enter()
        Try
            txtVlrISS.Text = supTiraMascara(txtVlrISS.Text, glfRetorno)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlrISS_Leave()
        Try
            If Not supValidaCampo(txtVlrISS) Then Exit Sub
            If txtVlrISS.Text = "" Then txtVlrISS.Text = "0,00"

            If glfProdutorRural = True Then
                txtvlLiquido.Text = VB6Methods.Format6(txtVlBruto.Text, "0.00", 0, 0)
            End If
            calculaValorLiquido()
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region
#Region "CAMPO PIS"
    Public Sub txtVlrPIS_Enter()
        Try
            txtVlrPIS.Text = supTiraMascara(txtVlrPIS.Text, glfRetorno)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlrPIS_Leave()
        Try
            If Not supValidaCampo(txtVlrPIS) Then Exit Sub
            If txtVlrPIS.Text = "" Then txtVlrPIS.Text = "0,00"

            If glfProdutorRural = True Then
                txtvlLiquido.Text = VB6Methods.Format6(txtVlBruto.Text, "0.00", 0, 0)
            End If
            calculaValorLiquido()
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

    Private Sub VerificaDespesasFormaPagto(loccdFormaPagto As String)
        Dim loctmpRecordset1 As DAORecordset
        ' Val turns the payment-method code into a number, so text that isn't numeric queries code
        ' 0.
        If supCreateRecordset("SELECT vlAliquotaBaseINSS 
                         FROM EntidadeExternaFormaPagamento
                        WHERE cdFormaPagamento = " & Val(loccdFormaPagto), 0, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, vbUseClientBatchCursor, glbPlataforma, loctmpRecordset1) = RCS_SUCCESS Then
            ' When no row matches, the materials-expense field keeps its current state.
            If Not loctmpRecordset1.EOF Then
                ' Only an INSS base rate of exactly 100 enables the materials-expense field. Any
                ' other rate disables the field and clears it, so no earlier amount stays in it.
                If loctmpRecordset1("vlAliquotaBaseINSS").Value = 100 Then
                    mskvlDespesasMateriais.Enabled = True
                Else
                    mskvlDespesasMateriais.Enabled = False
                    mskvlDespesasMateriais.Clear()
                End If
            End If
            ' The recordset is closed only on the path where it was created.
            loctmpRecordset1.Close()
        End If
    End Sub


    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            ' Setting Cancel keeps the user on the current tab until ValidaTab accepts it.
            If Not modRotinasForms.ValidaTab(Form, picTabs) Then
                Cancel = True
            End If
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The form is handed to the SUControlador base, which the inherited helpers used above work
    ''' through.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
