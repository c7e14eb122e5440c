' Handlers for a form that lays out three sections of a fixed-length record: header, detail and
' trailer. When the record-length field is left, the length is checked, the three horizontal
' scrollbars are sized, and each section's border and ruler are redrawn. Each vertical scrollbar
' moves its section's picture and vertical ruler together. A tab change is cancelled when the
' current tab does not validate.
Imports SULibrary

Partial Public Class frmFormatacaoArquivoContabil
    Inherits frmBase

    Private Sub txtNrTamanhoRegistro_Leave() Handles txtNrTamanhoRegistro.Leave

        Try

            ' If either check fails, the handler exits quietly and LocnrTamanhoRegistro keeps its
            ' previous value.
            If Not supValidaCampo(txtNrTamanhoRegistro) Then Exit Sub
            If Not supCampoPreenchido(txtNrTamanhoRegistro) Then Exit Sub

            ' A value above 32767 overflows CShort and throws, which is then handled by
            ' supTrataErro below.
            LocnrTamanhoRegistro = CShort(txtNrTamanhoRegistro.Text)

            ' 2000 is the upper limit; focus goes back to the field so it can be corrected.
            If LocnrTamanhoRegistro > 2000 Then
                supSMsgBox("Registro pode ser no Máximo de 2000", vbExclamation)
                supVoltaCampo(txtNrTamanhoRegistro)
                Exit Sub
            ElseIf LocnrTamanhoRegistro > 65 Then
                With hsbHeader
                    .Visible = True
                    ' Example: a length of 300 gives Max 301, LargeChange 30, SmallChange 3 and
                    ' Value 65. In this branch the length always exceeds 65, so Value is always
                    ' 65.
                    .Max = CShort(LocnrTamanhoRegistro + 1)
                    .LargeChange = CShort(LocnrTamanhoRegistro / 10)
                    .SmallChange = CShort(LocnrTamanhoRegistro / 100)
                    .Value = If(LocnrTamanhoRegistro <= 65, LocnrTamanhoRegistro, 65)
                End With

                With hsbDetalhe
                    .Visible = True
                    .Max = CShort(LocnrTamanhoRegistro + 1)
                    .LargeChange = CShort(LocnrTamanhoRegistro / 10)
                    .SmallChange = CShort(LocnrTamanhoRegistro / 100)
                    .Value = If(LocnrTamanhoRegistro <= 65, LocnrTamanhoRegistro, 65)
                End With

                With hsbTrailer
                    .Visible = True
                    .Max = CShort(LocnrTamanhoRegistro + 1)
                    .LargeChange = CShort(LocnrTamanhoRegistro / 10)
                    .SmallChange = CShort(LocnrTamanhoRegistro / 100)
                    .Value = If(LocnrTamanhoRegistro <= 65, LocnrTamanhoRegistro, 65)
                End With
            End If

            ' Each visible column takes 120 units, plus a 40-unit margin; with locnrMaxColVisivel
            ' at 10 the width is 1240.
            picBordaHeader.Width = (120 * locnrMaxColVisivel) + 40
            picBordaHeader.Height = 900
            picBordaEscalaHeader.ScaleWidth = (120 * locnrMaxColVisivel) + 40

            subEscalaHorizontal(picBordaHeader.Left + 12.5, 0, picBordaHeader.Width, _
                                picBordaEscalaHeader, _
                                picEscalaHeader, LocnrTamanhoRegistro, 1)
            ' The width is set again after the ruler call, so the border always ends at the
            ' computed width.
            picBordaHeader.Width = (120 * locnrMaxColVisivel) + 40

            picBordaDetalhe.Height = 900
            picBordaEscalaDetalhe.ScaleWidth = (120 * locnrMaxColVisivel) + 40
            ' Unlike the header and trailer, the width is not set before this call, so the call
            ' receives the border's current width converted to Short.
            subEscalaHorizontal(CShort(picBordaDetalhe.Left) + 12.5, 0, CShort(picBordaDetalhe.Width), _
                                picBordaEscalaDetalhe, _
                                picEscalaDetalhe, LocnrTamanhoRegistro, 1)
            picBordaDetalhe.Width = (120 * locnrMaxColVisivel) + 40

            picBordaTrailer.Width = (120 * locnrMaxColVisivel) + 40
            picBordaTrailer.Height = 900
            picBordaEscalaTrailer.ScaleWidth = (120 * locnrMaxColVisivel) + 40
            subEscalaHorizontal(CShort(picBordaTrailer.Left) + 12.5, 0, CShort(picBordaTrailer.Width), _
                                picBordaEscalaTrailer, _
                                picEscalaTrailer, LocnrTamanhoRegistro, 1)
            picBordaTrailer.Width = (120 * locnrMaxColVisivel) + 40

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub vsbScrollDetalhe_Change() Handles vsbScrollDetalhe.Change
        Try

            ' A negative Top shifts the content up by the scroll amount. Moving the ruler by the
            ' same amount keeps it aligned with the rows.
            picDetalhe.Top = -vsbScrollDetalhe.Value
            picEscalaDetalheV.Top = -vsbScrollDetalhe.Value

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub vsbScrollHeader_Change() Handles vsbScrollHeader.Change
        Try

            picHeader.Top = -vsbScrollHeader.Value
            picEscalaHeaderV.Top = -vsbScrollHeader.Value

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub vsbScrollTrailer_Change() Handles vsbScrollTrailer.Change
        Try

            picTrailer.Top = -vsbScrollTrailer.Value
            picEscalaTrailerV.Top = -vsbScrollTrailer.Value

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Try

            ' Setting the ByRef Cancel stops the switch and keeps the current tab shown.
            If Not ValidaTab(Me, picTabs) Then Cancel = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
