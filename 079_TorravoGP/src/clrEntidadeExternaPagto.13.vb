' Handles input events for the tax value fields of a payment screen and a few helpers that support
' it. The PIS field strips its mask on entry. On leaving, it validates, defaults a blank entry to
' zero and recomputes the net value. The mouse-up handlers clear any text selection when running
' on the desktop. Tab changes are vetoed when the current tab fails validation. Each handler sends
' exceptions to supTrataErro.
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEntidadeExternaPagto
    Inherits SUControlador


    'Controls
    Public WithEvents txtvlDeducoesFrete As SUControls.ISUMask

    Public Sub txtVlrISS_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            If supAmbienteDesktop() Then
                ' Setting the selection length to zero removes whatever the mouse click selected,
                ' and this is done only in the desktop environment.
                txtVlrISS.TextBox.SelLength = 0
            End If

        Catch objException As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtVlrPIS_Enter()

        Try

            ' Removing the mask lets the user edit the bare number, which the Leave handler then
            ' checks.
            txtVlrPIS.Text = supTiraMascara(txtVlrPIS.Text, glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtVlrPIS_Leave()

        Try

            ' On failed validation the method leaves before the blank default and the net
            ' recalculation, so the field keeps what was typed.
            If Not supValidaCampo(txtVlrPIS) Then Exit Sub

            If txtVlrPIS.Text = "" Then
                ' A blank entry becomes zero, written with a comma decimal separator.
                txtVlrPIS.Text = "0,00"
            End If

            If glfProdutorRural = True Then
                ' The net field is reset to the gross value at two decimals before
                ' calculaValorLiquido runs, so that calculation starts from the gross value.
                txtvlLiquido.Text = VB6Methods.Format6(txtVlBruto.Text, "0.00", 0, 0)
            End If

            Call calculaValorLiquido()

        Catch objException As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtVlrPIS_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            If supAmbienteDesktop() Then
                txtVlrPIS.TextBox.SelLength = 0
            End If


        Catch objException As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub VerificaDespesasFormaPagto(ByVal loccdFormaPagto)

        Dim sSql As String

        sSql = "SELECT vlAliquotaBaseINSS FROM EntidadeExternaFormaPagamento" & _
               String.Format(" WHERE cdFormaPagamento = {0}", Val(loccdFormaPagto))

        If (Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOOpenForwardOnly, glbPlataforma, snpWork)) = 0 Then

            If Not snpWork.EOF Then
                ' Only a rate of exactly 100 enables the materials-expenses field. Any other rate
                ' disables it and clears its text, and when no row is returned the field is left
                ' as it was.
                If snpWork("vlAliquotaBaseINSS").Value = 100 Then
                    mskvlDespesasMateriais.Enabled = True
                Else
                    mskvlDespesasMateriais.Enabled = False
                    mskvlDespesasMateriais.Text = ""
                End If
            End If
            snpWork.Close()

        End If

    End Sub

    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try

            If Not ValidaTab(Me.Form, picTabs) Then
                ' Setting Cancel keeps the user on the current tab.
                Cancel = True
            End If

        Catch objException As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Function ObterContainerTriggerTCE(ByVal cdEntidade As Short, _
                                              ByVal dtPagamento As String, _
                                              ByVal sqPagamento As Short) As clsContainer

        Dim objContainer As New clsContainer

        objContainer.Insert()
        objContainer.Fields("cdEntidade").AsInteger = cdEntidade
        ' The date is stored as text in mm/dd/yyyy form, wrapped in # delimiters.
        objContainer.Fields("dtPagamento").AsString = "#" & VB6Methods.Format6(dtPagamento, "mm/dd/yyyy", 0, 0) & "#"
        objContainer.Fields("sqPagamento").AsInteger = sqPagamento
        objContainer.Fields("tpInscricao").AsInteger = glfTpInscricao

        ObterContainerTriggerTCE = objContainer

    End Function

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
        glfTPRzSocial = ""
    End Sub

End Class
