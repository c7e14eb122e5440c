' Shows a modal dialog that splits an item quantity into a remaining quantity and a share ("cota")
' limited to 0 to 25 percent of the item. ShowForm stores the incoming quantity before showing the
' form, so the reset routine run on load can copy it into the item field. The option buttons and
' the Leave handlers check the fields with funEfetuaValidacao and then call subEfetuaCalculo,
' which fills the derived fields. Saving recomputes the values, copies them into the glf fields
' and unloads the form, and ShowForm then hands those fields back through its ByRef arguments.
Imports System.Math
Imports SULibrary.modSULIB
Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports VBLibrary.VB6Methods

Friend Class frmCotaMeEpp

    ''' <summary>
    ''' Set by ShowForm before the form is shown, because sbbButtonBar_Limpa copies it into
    ''' mskQuantidadeItem during load.
    ''' </summary>
    Private glfQuantidadeItem As Decimal
    ''' <summary>
    ''' Set to Ok only by sbbButtonBar_Grava. If the form closes any other way, it keeps its default
    ''' value, which is not Ok.
    ''' </summary>
    Private glfModalResult As MsgBoxResult

    Private glfNovaQuantidade As Decimal
    Private glfQuantidadeCota As Decimal
    Private glfPercentual As Decimal

    ''' <summary>
    ''' True turns the percentage field into plain left-aligned text so it can show a computed ratio
    ''' with any number of digits. False restores a right-aligned two-decimal numeric mask and keeps
    ''' the current value.
    ''' </summary>
    Private Sub AjustaMascaraCampo(Optional ByVal parTexto As Boolean = False)

        Dim varPercentual As String = ""

        Try
            If parTexto Then
                With mskPERCENTUAL_COTA
                    .DataType = SUControls.SUMaskDataType.suMaskDataTypeString
                    .Alignment = SUControls.SUMaskAlignment.suMaskAlignmentLeft
                    .Mask = ""
                End With
            Else
                ' The text is read before the mask changes so the value the user typed is
                ' reformatted, not lost.
                varPercentual = mskPERCENTUAL_COTA.Text
                With mskPERCENTUAL_COTA
                    .DataType = SUControls.SUMaskDataType.suMaskDataTypeNumberDecimalPonto
                    .Alignment = SUControls.SUMaskAlignment.suMaskAlignmentRight
                    .Mask = "#0,00"
                    '
                    varPercentual = If(varPercentual = vbNullString, "25", varPercentual)
                    .Text = FormatNumber(CDec(Trim(varPercentual)), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                End With
            End If
            '
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the form's result. The three ByRef outputs are written only on Ok and otherwise keep
    ''' the caller's values.
    ''' </summary>
    Public Function ShowForm(ByVal parQuantidade As Decimal, ByRef retQuantidade As Decimal,
                             ByRef retQtdNovoItem As Decimal, ByRef retPercentual As Decimal) As MsgBoxResult
        Try
            '
            glfQuantidadeItem = parQuantidade
            '
            Me.Show(vbModal, Nothing)
            '
            If glfModalResult = MsgBoxResult.Ok Then
                retQuantidade = glfNovaQuantidade
                retQtdNovoItem = glfQuantidadeCota
                retPercentual = glfPercentual
            End If
            '
            ShowForm = glfModalResult
            '
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    '
    Private Sub subEfetuaCalculo()
        Dim dblNovaQtde As Decimal

        Try

            ' Integer mode: the share is percent times item over 100. For example, item 100 at 25%
            ' gives a new quantity of 75 and a share of 25.
            If optInteiro.Value Then
                dblNovaQtde = CDec(mskQuantidadeItem.Text) - Val((CDec(mskPERCENTUAL_COTA.Text) * CDec(mskQuantidadeItem.Text)) / 100)
                mskNovaQuantidade.Text = dblNovaQtde
                mskQuantidadeCota.Text = Val(CDec(mskQuantidadeItem.Text) - dblNovaQtde)
            ElseIf optFracao.Value Then
                ' Fraction mode rounds the new quantity to the decimal places of the quantity mask
                ' by formatting it as currency and converting it back. With 2 places, item 10 at
                ' 25% gives 7.50, and the share is the remainder, 2.50.
                dblNovaQtde = FormatCurrency(CDec(mskQuantidadeItem.Text) - ((CDec(mskPERCENTUAL_COTA.Text) * CDec(mskQuantidadeItem.Text)) / 100), glbMascaraQtdeMaterial.NrCasasDecimais)
                mskNovaQuantidade.Text = dblNovaQtde
                mskQuantidadeCota.Text = (CDec(mskQuantidadeItem.Text) - dblNovaQtde)
            Else
                ' Quantity mode: the user types the share, and the percentage is derived from it.
                ' The field is switched to text first so the unrounded ratio fits.
                Call AjustaMascaraCampo(True)
                '
                Dim dblPercentualCota As Double = CDec(mskQuantidadeCota.Text) / CDec(mskQuantidadeItem.Text) * 100
                dblNovaQtde = FormatCurrency(CDec(mskQuantidadeItem.Text) - ((dblPercentualCota * CDec(mskQuantidadeItem.Text)) / 100), glbMascaraQtdeMaterial.NrCasasDecimais)
                mskNovaQuantidade.Text = dblNovaQtde
                mskQuantidadeCota.Text = (CDec(mskQuantidadeItem.Text) - dblNovaQtde)
                mskPERCENTUAL_COTA.Text = dblPercentualCota
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    '
    Private Function funEfetuaValidacao(Optional ByVal parQuantidade As Boolean = False) As Boolean

        Try

            ' Starts as False, so any early exit or caught exception reports the input as invalid.
            funEfetuaValidacao = False
            ' True checks the typed share: the item must be filled, the share numeric and above
            ' zero, and share/item*100 between 0 and 25. False checks the percentage field against
            ' the same range.
            If parQuantidade Then
                '
                If Trim(mskQuantidadeItem.Text) = vbNullString Then
                    Exit Function
                End If
                '
                If Not (IsNumeric6(mskQuantidadeCota.Text) And mskQuantidadeCota.Text > "0") Then
                    Exit Function
                End If
                '
                If CDec(mskQuantidadeCota.Text) / CDec(mskQuantidadeItem.Text) * 100 < 0 Or _
                    CDec(mskQuantidadeCota.Text) / CDec(mskQuantidadeItem.Text) * 100 > 25 Then
                    Exit Function
                End If
            Else
                '
                If Not (IsNumeric6(mskPERCENTUAL_COTA.Text) Or Trim(mskQuantidadeItem.Text) = vbNullString) Then
                    Exit Function
                End If
                '
                If CDec(mskPERCENTUAL_COTA.Text) > 25 Or CDec(mskPERCENTUAL_COTA.Text) < 0 Then
                    Exit Function
                End If
            End If
            '
            funEfetuaValidacao = True
            '
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Private Sub Form_Load()

        Try

            Call subInicializaForm(Me)

            Call supCentralizaForm(Me)

            ' The three quantity fields share the material quantity mask from
            ' glbMascaraQtdeMaterial.
            mskNovaQuantidade.Mask = glbMascaraQtdeMaterial.Mascara(enuTipoMascara.Preenchimento)
            mskQuantidadeCota.Mask = glbMascaraQtdeMaterial.Mascara(enuTipoMascara.Preenchimento)
            mskQuantidadeItem.Mask = glbMascaraQtdeMaterial.Mascara(enuTipoMascara.Preenchimento)

            ' Fills the fields with their defaults and runs a first calculation.
            Call sbbButtonBar_Limpa()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub mskPERCENTUAL_COTA_Leave() Handles mskPERCENTUAL_COTA.Leave

        Try

            ' Leaves the field untouched if the generic field check fails. Non-numeric text is
            ' skipped with no message.
            If Not supValidaCampo(mskPERCENTUAL_COTA) Then
                Exit Sub
            End If
            '
            If IsNumeric6(mskPERCENTUAL_COTA.Text) Then
                '
                If Not funEfetuaValidacao() Then
                    supSMsgBox("O Percentual (%) informado não pode MENOR que 0, e não pode ser MAIOR que 25.", vbInformation)
                    ' Returns focus to the field so the user has to correct it before moving on.
                    supVoltaCampo(mskPERCENTUAL_COTA)
                Else
                    Call subEfetuaCalculo()
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the percentage field, but the share is checked through its derived percentage.
    ''' </summary>
    Private Sub mskQuantidadeCota_Leave() Handles mskQuantidadeCota.Leave
        Try

            If Not supValidaCampo(mskQuantidadeCota) Then
                Exit Sub
            End If
            '
            If IsNumeric6(mskQuantidadeCota.Text) Then
                '
                If Not funEfetuaValidacao(True) Then
                    supSMsgBox("O Percentual (%) informado não pode MENOR que 0, e não pode ser MAIOR que 25.", vbInformation)
                    supVoltaCampo(mskQuantidadeCota)
                Else
                    Call subEfetuaCalculo()
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub optFracao_Click() Handles optFracao.Click
        Try
            ' Restores the numeric percentage mask, which quantity mode had switched to text.
            Call AjustaMascaraCampo(False)
            ' The share field is enabled only in quantity mode, and the percentage field only in
            ' the mode just chosen.
            mskQuantidadeCota.Enabled = optQuantidade.Value
            mskPERCENTUAL_COTA.Enabled = optFracao.Value
            If funEfetuaValidacao Then
                Call subEfetuaCalculo()
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub optQuantidade_Click() Handles optQuantidade.Click
        Try
            mskQuantidadeCota.Enabled = optQuantidade.Value
            ' In quantity mode the percentage is only derived, so it cannot be edited.
            mskPERCENTUAL_COTA.Enabled = Not optQuantidade.Value
            If funEfetuaValidacao(True) Then
                Call subEfetuaCalculo()
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub optInteiro_Click() Handles optInteiro.Click
        Try
            Call AjustaMascaraCampo(False)
            mskQuantidadeCota.Enabled = optQuantidade.Value
            mskPERCENTUAL_COTA.Enabled = optInteiro.Value
            If funEfetuaValidacao() Then
                Call subEfetuaCalculo()
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try

            ' Checks the share when quantity mode is on and the percentage otherwise. Invalid
            ' input leaves the form open with no message.
            If funEfetuaValidacao(optQuantidade.Value) Then
                subEfetuaCalculo()
            Else
                'Não pode retornar valores nulos ou inferior a zero
                Exit Sub
            End If
            '
            glfModalResult = MsgBoxResult.Ok
            ' Read after recalculating so the returned values match the fields on screen.
            glfNovaQuantidade = CDec(mskNovaQuantidade.Text)
            glfQuantidadeCota = CDec(mskQuantidadeCota.Text)
            glfPercentual = CDec(mskPERCENTUAL_COTA.Text)
            sbbButtonBar.Buttons("Grava").Visible = False
            ' Unloading ends the modal Show inside ShowForm, which then reads these fields.
            Unload6(Me)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            mskQuantidadeItem.Clear()
            mskNovaQuantidade.Clear()
            mskPERCENTUAL_COTA.Clear()
            mskQuantidadeCota.Clear()
            '
            mskPERCENTUAL_COTA.Text = "25"
            mskQuantidadeItem.Text = glfQuantidadeItem
            Call AjustaMascaraCampo(False)
            ' Integer mode is the default, so the first calculation splits off 25% of the item.
            optInteiro.Value = True
            Call subEfetuaCalculo()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
