' Lets a user lay out the fields of a fixed-width file in three record sections (header, detail
' and trailer), each drawn as labels on a picture box where 120 display units make one character
' column and 225 make one row. subParametroCampo is the edit path for one placed field: it copies
' the field's entry from TabPosicaoCampo into the shared glbParametroCampo, highlights its label,
' hides its repetition copies and opens frmParametroCampoDirf modally. On return it either deletes
' the field or writes the edited values back and redraws the label and its copies. The Leave
' handlers validate text boxes and resize each section's drawing area and scrollbar from its row
' count.
Imports SULibrary

Partial Public Class frmFormatacaoArquivoDirf
    Inherits frmBase

    ''' <summary>
    ''' Edits the field at Index in the section chosen by PTipoRegistro (1 header, 2 detail, any
    ''' other value the trailer when repetitions are handled, but only 1 to 3 for the label itself).
    ''' The modal dialog only sees glbParametroCampo, so every value must be copied in before Show
    ''' and read back after it returns.
    ''' </summary>
    Private Sub subParametroCampo(ByVal Index As Short, ByVal pDescricao As String, ByVal PTipoRegistro As Short)
        Dim vlColor As Object
        Dim vlBack As Object

        Dim wLeft As Double

        Dim wOcorQtde As Short

        glbControl = sbbButtonBar

        ' Copies the stored field into glbParametroCampo for the dialog to read and edit.
        glbParametroCampo.nrCampoBoletim = TabPosicaoCampo(Index).cdCampo

        glbParametroCampo.dsCampo = TabPosicaoCampo(Index).dsCampo

        glbParametroCampo.dsCampo = TabPosicaoCampo(Index).dsCampo

        glbParametroCampo.vlTamanhoCampo = TabPosicaoCampo(Index).nrTamanhoCampo

        glbParametroCampo.vlDecimaisCampo = TabPosicaoCampo(Index).nrDecimaisCampo

        glbParametroCampo.inMascaraCampo = TabPosicaoCampo(Index).dsMascaraCampo

        glbParametroCampo.tpCampo = TabPosicaoCampo(Index).tpCampo

        glbParametroCampo.nrRepeticoes = TabPosicaoCampo(Index).nrRepeticoes

        glbParametroCampo.nrLinha = TabPosicaoCampo(Index).nrLinha

        ' Stored columns are in display units; the dialog works in character columns, so 1200
        ' becomes column 10. CShort rounds to the nearest whole number, halves going to even, so
        ' 180 gives 2.
        glbParametroCampo.nrColuna = CShort(TabPosicaoCampo(Index).nrColuna / 120)

        glbParametroCampo.nrCampoAcumulador = TabPosicaoCampo(Index).nrCampoAcumulador

        glbParametroCampo.vlConteudo = TabPosicaoCampo(Index).vlConteudo

        ' Saves the label's current colours before painting its background with QBColor(1), so the
        ' field being edited stands out while the dialog is open; they are restored after Show
        ' returns.
        If PTipoRegistro = 1 Then
            vlColor = VBLibrary.VB6Support.ToOleColor6(lbldsCampoHeader(Index).ForeColor)

            vlBack = VBLibrary.VB6Support.ToOleColor6(lbldsCampoHeader(Index).BackColor)

            lbldsCampoHeader(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(QBColor(1))
        End If

        If PTipoRegistro = 2 Then
            vlColor = VBLibrary.VB6Support.ToOleColor6(lbldsCampoDetalhe(Index).ForeColor)

            vlBack = VBLibrary.VB6Support.ToOleColor6(lbldsCampoDetalhe(Index).BackColor)

            lbldsCampoDetalhe(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(QBColor(1))
        End If

        If PTipoRegistro = 3 Then
            vlColor = VBLibrary.VB6Support.ToOleColor6(lbldsCampoTrailer(Index).ForeColor)

            vlBack = VBLibrary.VB6Support.ToOleColor6(lbldsCampoTrailer(Index).BackColor)

            lbldsCampoTrailer(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(QBColor(1))
        End If

        ' Any nonzero repetition count counts as true. The first occurrence is the label itself,
        ' so only copies 1 to nrRepeticoes - 1 are unloaded. They are rebuilt after the dialog
        ' with the new count and size, or stay gone if the field is deleted. A count of 0 or 1
        ' unloads nothing.
        If TabPosicaoCampo(Index).nrRepeticoes Then
            If PTipoRegistro = 1 Then
                For wOcorQtde = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                    ' Copies are keyed by joining the index and occurrence as text, so field 3,
                    ' occurrence 2 is "32".
                    lblRepeticoesHeader.Unload(CStr(Index) & CStr(wOcorQtde))
                Next

            ElseIf PTipoRegistro = 2 Then
                For wOcorQtde = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                    lblRepeticoesDetalhe.Unload(CStr(Index) & CStr(wOcorQtde))
                Next

            Else
                For wOcorQtde = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                    lblRepeticoesTrailer.Unload(CStr(Index) & CStr(wOcorQtde))
                Next

            End If
        End If

        ' For field codes 9999, 8005 and 8006 the dialog always receives a repetition count of 1,
        ' whatever was stored.
        If glbParametroCampo.nrCampoBoletim = 9999 Or glbParametroCampo.nrCampoBoletim = 8005 Or glbParametroCampo.nrCampoBoletim = 8006 Then
            glbParametroCampo.nrRepeticoes = 1
        End If

        ' Show with 1 opens the dialog modally, so the code below runs only after the user closes
        ' it.
        RotinasAForms.frmParametroCampoDirf.Show(1, Nothing)

        ' Restores the colours saved before the dialog, in both the delete path and the update
        ' path.
        If PTipoRegistro = 1 Then
            lbldsCampoHeader(Index).ForeColor = VBLibrary.VB6Support.FromOleColor6(vlColor)

            lbldsCampoHeader(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(vlBack)
        End If

        If PTipoRegistro = 2 Then
            lbldsCampoDetalhe(Index).ForeColor = VBLibrary.VB6Support.FromOleColor6(vlColor)

            lbldsCampoDetalhe(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(vlBack)
        End If

        If PTipoRegistro = 3 Then
            lbldsCampoTrailer(Index).ForeColor = VBLibrary.VB6Support.FromOleColor6(vlColor)

            lbldsCampoTrailer(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(vlBack)
        End If

        ' The dialog signals a deletion through inOperacao. The slot is cleared by zeroing its
        ' code and column rather than being removed from the table, and its label is unloaded.
        If glbParametroCampo.inOperacao = "EXCLUI" Then
            TabPosicaoCampo(Index).cdCampo = 0

            TabPosicaoCampo(Index).nrColuna = 0

            If PTipoRegistro = 1 Then
                lbldsCampoHeader.Unload(Index)
            End If

            If PTipoRegistro = 2 Then
                lbldsCampoDetalhe.Unload(Index)
            End If

            If PTipoRegistro = 3 Then
                lbldsCampoTrailer.Unload(Index)
            End If
        Else
            ' Update path: writes the edited values back into the table. The field code, type and
            ' decimals are not copied back.
            TabPosicaoCampo(Index).nrTamanhoCampo = glbParametroCampo.vlTamanhoCampo

            TabPosicaoCampo(Index).dsCampo = glbParametroCampo.dsCampo

            TabPosicaoCampo(Index).dsMascaraCampo = glbParametroCampo.inMascaraCampo

            TabPosicaoCampo(Index).nrRepeticoes = glbParametroCampo.nrRepeticoes

            TabPosicaoCampo(Index).nrLinha = glbParametroCampo.nrLinha

            ' Converts the character column back to display units, e.g. column 10 becomes 1200.
            TabPosicaoCampo(Index).nrColuna = CInt(glbParametroCampo.nrColuna * 120)

            TabPosicaoCampo(Index).nrCampoAcumulador = glbParametroCampo.nrCampoAcumulador

            TabPosicaoCampo(Index).vlConteudo = glbParametroCampo.vlConteudo

            If PTipoRegistro = 1 Then
                ' Repositions the label with the stored column as Left and nrLinha as Top.
                ' Single.MinValue is passed for width and height.
                lbldsCampoHeader(Index).Move(CSng(TabPosicaoCampo(Index).nrColuna), CSng(TabPosicaoCampo(Index).nrLinha), Single.MinValue, Single.MinValue)
            End If

            If PTipoRegistro = 2 Then
                lbldsCampoDetalhe(Index).Move(CSng(TabPosicaoCampo(Index).nrColuna), CSng(TabPosicaoCampo(Index).nrLinha), Single.MinValue, Single.MinValue)
            End If

            If PTipoRegistro = 3 Then
                lbldsCampoTrailer(Index).Move(CSng(TabPosicaoCampo(Index).nrColuna), CSng(TabPosicaoCampo(Index).nrLinha), Single.MinValue, Single.MinValue)
            End If

            ' Rebuilds the repetition copies side by side to the right of the label. Each copy
            ' takes the label's top, height, width and caption, and wLeft advances by one label
            ' width. With Left 1200, width 960 and 3 repetitions, the copies sit at 2160 and 3120.
            If TabPosicaoCampo(Index).nrRepeticoes Then
                If PTipoRegistro = 1 Then
                    wLeft = lbldsCampoHeader(Index).Left + lbldsCampoHeader(Index).Width
                    For wOcorQtde = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                        lblRepeticoesHeader.Load(CStr(Index) & CStr(wOcorQtde))

                        lblRepeticoesHeader.Item(CStr(Index) & CStr(wOcorQtde)).Top = lbldsCampoHeader(Index).Top

                        lblRepeticoesHeader.Item(CStr(Index) & CStr(wOcorQtde)).Left = CSng(wLeft)

                        lblRepeticoesHeader.Item(CStr(Index) & CStr(wOcorQtde)).Height = lbldsCampoHeader(Index).Height

                        lblRepeticoesHeader.Item(CStr(Index) & CStr(wOcorQtde)).Width = lbldsCampoHeader(Index).Width

                        lblRepeticoesHeader.Item(CStr(Index) & CStr(wOcorQtde)).Caption = lbldsCampoHeader(Index).Caption

                        lblRepeticoesHeader.Item(CStr(Index) & CStr(wOcorQtde)).Visible = True

                        wLeft = wLeft + lbldsCampoHeader(Index).Width
                    Next

                ElseIf PTipoRegistro = 2 Then
                    wLeft = lbldsCampoDetalhe(Index).Left + lbldsCampoDetalhe(Index).Width
                    For wOcorQtde = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                        lblRepeticoesDetalhe.Load(CStr(Index) & CStr(wOcorQtde))

                        lblRepeticoesDetalhe.Item(CStr(Index) & CStr(wOcorQtde)).Top = lbldsCampoDetalhe(Index).Top

                        lblRepeticoesDetalhe.Item(CStr(Index) & CStr(wOcorQtde)).Left = CSng(wLeft)

                        lblRepeticoesDetalhe.Item(CStr(Index) & CStr(wOcorQtde)).Height = lbldsCampoDetalhe(Index).Height

                        lblRepeticoesDetalhe.Item(CStr(Index) & CStr(wOcorQtde)).Width = lbldsCampoDetalhe(Index).Width

                        lblRepeticoesDetalhe.Item(CStr(Index) & CStr(wOcorQtde)).Caption = lbldsCampoDetalhe(Index).Caption

                        lblRepeticoesDetalhe.Item(CStr(Index) & CStr(wOcorQtde)).Visible = True

                        wLeft = wLeft + lbldsCampoDetalhe(Index).Width
                    Next

                Else
                    wLeft = lbldsCampoTrailer(Index).Left + lbldsCampoTrailer(Index).Width
                    For wOcorQtde = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                        lblRepeticoesTrailer.Load(CStr(Index) & CStr(wOcorQtde))

                        lblRepeticoesTrailer.Item(CStr(Index) & CStr(wOcorQtde)).Top = lbldsCampoTrailer(Index).Top

                        lblRepeticoesTrailer.Item(CStr(Index) & CStr(wOcorQtde)).Left = CSng(wLeft)

                        lblRepeticoesTrailer.Item(CStr(Index) & CStr(wOcorQtde)).Height = lbldsCampoTrailer(Index).Height

                        lblRepeticoesTrailer.Item(CStr(Index) & CStr(wOcorQtde)).Width = lbldsCampoTrailer(Index).Width

                        lblRepeticoesTrailer.Item(CStr(Index) & CStr(wOcorQtde)).Caption = lbldsCampoTrailer(Index).Caption

                        lblRepeticoesTrailer.Item(CStr(Index) & CStr(wOcorQtde)).Visible = True

                        wLeft = wLeft + lbldsCampoTrailer(Index).Width
                    Next

                End If
            End If

            ' Works out the text shown for the field from its type. Numeric fields are formatted
            ' by funFormataCampo from size, decimals and mask. Date and time types show the mask
            ' returned by the dialog. Other types show the stored description for codes 9999 and
            ' 9008, otherwise one X per character, so a size of 5 gives "XXXXX".
            Select Case TabPosicaoCampo(Index).tpCampo
                Case "N"
                    pDescricao = funFormataCampo(TabPosicaoCampo(Index).nrTamanhoCampo, TabPosicaoCampo(Index).nrDecimaisCampo, TabPosicaoCampo(Index).dsMascaraCampo)

                Case "D"
                    pDescricao = glbParametroCampo.inMascaraCampo

                Case "H"
                    pDescricao = glbParametroCampo.inMascaraCampo

                Case Else
                    If TabPosicaoCampo(Index).cdCampo = 9999 Or TabPosicaoCampo(Index).cdCampo = 9008 Then
                        pDescricao = TabPosicaoCampo(Index).dsCampo
                    Else
                        pDescricao = VBLibrary.VB6Methods.String6(CInt(TabPosicaoCampo(Index).nrTamanhoCampo), "X")
                    End If
            End Select
        End If

        ' Sizes the label to the edited field size at 120 units per character, so a size of 8
        ' gives 960. This runs after the repetition copies above were placed using the label's
        ' width at that point.
        If glbParametroCampo.inOperacao <> "EXCLUI" Then
            If PTipoRegistro = 1 Then
                lbldsCampoHeader(Index).Width = CSng(glbParametroCampo.vlTamanhoCampo * 120)
            End If

            If PTipoRegistro = 2 Then
                lbldsCampoDetalhe(Index).Width = CSng(glbParametroCampo.vlTamanhoCampo * 120)
            End If

            If PTipoRegistro = 3 Then
                lbldsCampoTrailer(Index).Width = CSng(glbParametroCampo.vlTamanhoCampo * 120)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The field is checked by supValidaCampo; only if it passes is supCampoPreenchido called, and
    ''' its result is not used here.
    ''' </summary>
    Private Sub txtdsArquivo_Leave() Handles txtdsArquivo.Leave
        Try

            ' A failed check jumps to the shared exit label inside the Try, skipping the rest of
            ' the handler.
            If Not supValidaCampo(txtdsArquivo) Then
                GoTo EventExitSub
            End If

            supCampoPreenchido(txtdsArquivo)

EventExitSub:
            Exit Sub

        Catch ex As Exception

            ' Any exception is passed to supTrataErro through Err rather than ex.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub txtdsFormatacao_Leave() Handles txtdsFormatacao.Leave
        Try

            If Not supValidaCampo(txtdsFormatacao) Then
                GoTo EventExitSub
            End If

            supCampoPreenchido(txtdsFormatacao)

EventExitSub:
            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Passes the key code by reference to supVerificaTeclasEspeciais, so that routine can act on
    ''' special keys typed in the detail row count.
    ''' </summary>
    Private Sub txtNrRegistrosDetalhe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrRegistrosDetalhe.KeyDown
        Try

            supVerificaTeclasEspeciais(txtNrRegistrosDetalhe, KeyCode)

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the header and trailer handlers, the detail handler requires supCampoPreenchido to
    ''' succeed and does not normalise the text with Val. CDbl and CShort then convert the raw text.
    ''' </summary>
    Private Sub txtNrRegistrosDetalhe_Leave() Handles txtNrRegistrosDetalhe.Leave
        Try

            If Not supValidaCampo(txtNrRegistrosDetalhe) Then
                GoTo EventExitSub
            End If

            If Not supCampoPreenchido(txtNrRegistrosDetalhe) Then
                GoTo EventExitSub
            End If

            ' One row takes 225 units and one extra row is added, so 4 detail rows give a height
            ' of 1125.
            picDetalhe.Height = (CDbl(txtNrRegistrosDetalhe.Text) + 1) * 225

            ' Redraws the vertical scale for the detail section from its border box's top and
            ' height and the row count.
            subEscalaVertical(0, CShort(picBordaDetalhe.Top), CShort(picBordaDetalhe.Height), picBordaEscalaDetalheV, picEscalaDetalheV, CShort(txtNrRegistrosDetalhe.Text))

            ' Atribui 0 a posição do scroll de detalhe.
            vsbScrollDetalhe.Value = 0

            ' Atribui para o valor máximo do scroll o maior valor para o Top
            ' da picDetalhe para que possa aparecer toda a picDetalhe.
            vsbScrollDetalhe.Max = CShort(picDetalhe.Height - picBordaDetalhe.Height)

            ' Se a picDetalhe possuir altura maior que a altura da picBordaDetalhe, habilita o 
            ' vsbScrollDetalhe, caso contrário, desabilita.
            vsbScrollDetalhe.Enabled = picBordaDetalhe.Height < picDetalhe.Height

EventExitSub:
            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same key handling as the detail row count, applied to the header row count.
    ''' </summary>
    Private Sub txtNrRegistrosHeader_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrRegistrosHeader.KeyDown
        Try

            supVerificaTeclasEspeciais(txtNrRegistrosHeader, KeyCode)

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub txtNrRegistrosHeader_Leave() Handles txtNrRegistrosHeader.Leave
        Try

            If Not supValidaCampo(txtNrRegistrosHeader) Then
                GoTo EventExitSub
            End If

            ' Val keeps only the leading number, so " 3abc" is rewritten as "3" and text with no
            ' number becomes "0" before the height is computed.
            txtNrRegistrosHeader.Text = CStr(Val(txtNrRegistrosHeader.Text))

            ' A row count of zero leaves the header drawing area, scale and scrollbar unchanged.
            If Val(txtNrRegistrosHeader.Text) = 0 Then
                GoTo EventExitSub
            End If

            ' Example: 2 header rows give (2 + 1) * 225 = 675 units.
            picHeader.Height = (CDbl(txtNrRegistrosHeader.Text) + 1) * 225

            subEscalaVertical(0, CShort(picBordaHeader.Top), CShort(picBordaHeader.Height), picBordaEscalaHeaderV, picEscalaHeaderV, CShort(txtNrRegistrosHeader.Text))

            ' Atribui 0 a posição do scroll de header.
            vsbScrollHeader.Value = 0

            ' Atribui para o valor máximo do scroll o maior valor para o Top
            ' da picHeader para que possa aparecer toda a picHeader.
            vsbScrollHeader.Max = CShort(picHeader.Height - picBordaHeader.Height)

            ' Se a picHeader possuir altura maior que a altura da picBordaHeader, habilita o 
            ' vsbScrollHeader, caso contrário, desabilita.
            vsbScrollHeader.Enabled = picBordaHeader.Height < picHeader.Height

EventExitSub:
            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub txtNrRegistrosTrailer_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrRegistrosTrailer.KeyDown

        Try

            supVerificaTeclasEspeciais(txtNrRegistrosTrailer, KeyCode)

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the header handler for the trailer: the count is normalised with Val, a zero count
    ''' is skipped, and the trailer area, scale and scrollbar are resized.
    ''' </summary>
    Private Sub txtNrRegistrosTrailer_Leave() Handles txtNrRegistrosTrailer.Leave
        Try

            If Not supValidaCampo(txtNrRegistrosTrailer) Then
                GoTo EventExitSub
            End If

            txtNrRegistrosTrailer.Text = CStr(Val(txtNrRegistrosTrailer.Text))

            If Val(txtNrRegistrosTrailer.Text) = 0 Then
                GoTo EventExitSub
            End If

            ' Example: 1 trailer row gives (1 + 1) * 225 = 450 units.
            picTrailer.Height = (CDbl(txtNrRegistrosTrailer.Text) + 1) * 225

            subEscalaVertical(0, CShort(picBordaTrailer.Top), CShort(picBordaTrailer.Height), picBordaEscalaTrailerV, picEscalaTrailerV, CShort(txtNrRegistrosTrailer.Text))

            ' Atribui 0 a posição do scroll de trailer.
            vsbScrollTrailer.Value = 0

            ' Atribui para o valor máximo do scroll o maior valor para o Top
            ' da picTrailer para que possa aparecer toda a picTrailer.
            vsbScrollTrailer.Max = CShort(picTrailer.Height - picBordaTrailer.Height)

            ' Se a picTrailer possuir altura maior que a altura da picBordaTrailer, habilita o 
            ' vsbScrollTrailer, caso contrário, desabilita.
            vsbScrollTrailer.Enabled = picBordaTrailer.Height < picTrailer.Height

EventExitSub:
            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Passes the record size box's key code by reference to supVerificaTeclasEspeciais, the same
    ''' as the row count boxes; errors are handled by supTrataErro.
    ''' </summary>
    Private Sub txtNrTamanhoRegistro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrTamanhoRegistro.KeyDown
        Try

            supVerificaTeclasEspeciais(txtNrTamanhoRegistro, KeyCode)

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
