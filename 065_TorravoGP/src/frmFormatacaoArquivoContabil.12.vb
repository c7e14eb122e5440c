' Lets the user edit the fields laid out on the header, detail and trailer areas of an
' accounting-file layout, and handles the entry and exit events of the layout's text boxes.
' subParametroCampo copies one TabPosicaoCampo entry into the shared glbParametroCampo and
' highlights its label. It then opens frmParametroCampo3 modally and reads the dialog's result
' back from glbParametroCampo, either deleting the field or storing, moving and resizing it.
' Columns and widths use 120 units per character, and the row-count handlers size each picture at
' 225 units per row plus one spare row before resetting its vertical scale and scrollbar.
Imports System.Windows.Forms
Imports System.Math
Imports VBLibrary
Imports SULibrary.modSULIB
Partial Public Class frmFormatacaoArquivoContabil
   Inherits frmBase

   ''' <summary>
   ''' Index selects both the TabPosicaoCampo entry and the label in the array chosen by
   ''' PTipoRegistro (1 header, 2 detail, 3 trailer); pDescricao receives the label's new display
   ''' text and is left unchanged when the field is deleted.
   ''' </summary>
   Private Sub subParametroCampo(ByVal Index As Object, _
                                 ByRef pDescricao As Object, _
                                 ByVal PTipoRegistro As Object)
      ' Hold the label's original colors as OLE values so they can be put back after the highlight
      ' shown during the dialog.
      Dim xForeColor, xBackColor As Object

      glbControl = sbbButtonBar.Buttons("Grava")

      ' glbParametroCampo is the channel to frmParametroCampo3, which edits it in place and is
      ' read back after it closes.
      glbParametroCampo.nrCampoBoletim = TabPosicaoCampo(Index).cdCampo
      glbParametroCampo.dsCampo = TabPosicaoCampo(Index).dsCampo
      glbParametroCampo.dsCampo = TabPosicaoCampo(Index).dsCampo
      glbParametroCampo.vlTamanhoCampo = TabPosicaoCampo(Index).nrTamanhoCampo
      glbParametroCampo.vlDecimaisCampo = TabPosicaoCampo(Index).nrDecimaisCampo
      glbParametroCampo.inMascaraCampo = TabPosicaoCampo(Index).dsMascaraCampo
      glbParametroCampo.tpCampo = TabPosicaoCampo(Index).tpCampo
      glbParametroCampo.sqQuebra = TabPosicaoCampo(Index).sqQuebra
      glbParametroCampo.nrLinha = TabPosicaoCampo(Index).nrLinha
      ' The table keeps the column already scaled by 120, so the dialog sees a character column,
      ' e.g. a stored 1200 becomes column 10.
      glbParametroCampo.nrColuna = CShort(TabPosicaoCampo(Index).nrColuna / 120)
      glbParametroCampo.nrCampoAcumulador = TabPosicaoCampo(Index).nrCampoAcumulador
      glbParametroCampo.vlConteudo = TabPosicaoCampo(Index).vlConteudo

      If PTipoRegistro = 1 Then
         xForeColor = ToOleColor6(lbldsCampoHeader(Index).ForeColor)
         xBackColor = ToOleColor6(lbldsCampoHeader(Index).BackColor)
         ' Highlight the field being edited with QBColor(1) while the dialog is open.
         lbldsCampoHeader(Index).BackColor = FromOleColor6(QBColor(1))
      End If
      If PTipoRegistro = 2 Then
         xForeColor = ToOleColor6(lbldsCampoDetalhe(Index).ForeColor)
         xBackColor = ToOleColor6(lbldsCampoDetalhe(Index).BackColor)
         lbldsCampoDetalhe(Index).BackColor = FromOleColor6(QBColor(1))
      End If
      If PTipoRegistro = 3 Then
         xForeColor = ToOleColor6(lbldsCampoTrailer(Index).ForeColor)
         xBackColor = ToOleColor6(lbldsCampoTrailer(Index).BackColor)
         lbldsCampoTrailer(Index).BackColor = FromOleColor6(QBColor(1))
      End If

      ' nrRepeticoes is not loaded from the table entry, so these codes force it to 1; other codes
      ' keep whatever glbParametroCampo still holds.
      If glbParametroCampo.nrCampoBoletim = 9999 _
         Or glbParametroCampo.nrCampoBoletim = 8005 _
         Or glbParametroCampo.nrCampoBoletim = 8006 _
          Then
         glbParametroCampo.nrRepeticoes = 1
      End If

      ' Show(1) blocks until the dialog closes, so everything below sees the user's final choice.
      Using frm As New frmParametroCampo3()
         frm.Show(1)
      End Using

      ' Restore the saved colors first so the label never stays highlighted, whatever the
      ' operation was.
      If PTipoRegistro = 1 Then
         lbldsCampoHeader(Index).ForeColor = FromOleColor6(xForeColor)
         lbldsCampoHeader(Index).BackColor = FromOleColor6(xBackColor)
      End If
      If PTipoRegistro = 2 Then
         lbldsCampoDetalhe(Index).ForeColor = FromOleColor6(xForeColor)
         lbldsCampoDetalhe(Index).BackColor = FromOleColor6(xBackColor)
      End If
      If PTipoRegistro = 3 Then
         lbldsCampoTrailer(Index).ForeColor = FromOleColor6(xForeColor)
         lbldsCampoTrailer(Index).BackColor = FromOleColor6(xBackColor)
      End If

      ' On delete, zeroing cdCampo and nrColuna marks the entry as empty and the label is
      ' unloaded, so nothing below may touch it.
      If glbParametroCampo.inOperacao = CN_EXCLUI Then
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
         ' Write the edited values back; cdCampo, tpCampo and nrDecimaisCampo keep their table
         ' values.
         TabPosicaoCampo(Index).nrTamanhoCampo = glbParametroCampo.vlTamanhoCampo
         TabPosicaoCampo(Index).dsCampo = glbParametroCampo.dsCampo
         TabPosicaoCampo(Index).dsMascaraCampo = glbParametroCampo.inMascaraCampo
         TabPosicaoCampo(Index).nrRepeticoes = glbParametroCampo.nrRepeticoes
         TabPosicaoCampo(Index).nrLinha = glbParametroCampo.nrLinha
         ' Scale back to layout units, e.g. column 10 becomes 1200; nrLinha is stored and used
         ' without scaling.
         TabPosicaoCampo(Index).nrColuna = glbParametroCampo.nrColuna * 120
         TabPosicaoCampo(Index).nrCampoAcumulador = glbParametroCampo.nrCampoAcumulador
         TabPosicaoCampo(Index).vlConteudo = glbParametroCampo.vlConteudo
         TabPosicaoCampo(Index).sqQuebra = glbParametroCampo.sqQuebra

         If PTipoRegistro = 1 Then
            lbldsCampoHeader(Index).Move(TabPosicaoCampo(Index).nrColuna, _
                                         TabPosicaoCampo(Index).nrLinha)
         End If
         If PTipoRegistro = 2 Then
            lbldsCampoDetalhe(Index).Move(TabPosicaoCampo(Index).nrColuna, _
                                         TabPosicaoCampo(Index).nrLinha)
         End If
         If PTipoRegistro = 3 Then
            lbldsCampoTrailer(Index).Move(TabPosicaoCampo(Index).nrColuna, _
                                         TabPosicaoCampo(Index).nrLinha)
         End If

         ' Build the display text by type: N is formatted from size, decimals and mask, D and H
         ' show the mask, others show the description for codes 9999 and 9008 or one X per
         ' character, e.g. size 5 gives "XXXXX".
         Select Case TabPosicaoCampo(Index).tpCampo
            Case "N"
               pDescricao = funFormataCampo(TabPosicaoCampo(Index).nrTamanhoCampo, _
                                            TabPosicaoCampo(Index).nrDecimaisCampo, _
                                            TabPosicaoCampo(Index).dsMascaraCampo)
            Case "D"
               pDescricao = glbParametroCampo.inMascaraCampo
            Case "H"
               pDescricao = glbParametroCampo.inMascaraCampo
            Case Else
               If TabPosicaoCampo(Index).cdCampo = 9999 _
                  Or TabPosicaoCampo(Index).cdCampo = 9008 Then
                  pDescricao = TabPosicaoCampo(Index).dsCampo
               Else
                  pDescricao = VB6Methods.String6(TabPosicaoCampo(Index).nrTamanhoCampo, "X")
               End If
         End Select
      End If

      ' Skipped on delete because the label was unloaded; width uses the same 120 units per
      ' character as columns, e.g. size 8 gives 960.
      If glbParametroCampo.inOperacao <> CN_EXCLUI Then
         If PTipoRegistro = 1 Then
            lbldsCampoHeader(Index).Width = glbParametroCampo.vlTamanhoCampo * 120
         End If
         If PTipoRegistro = 2 Then
            lbldsCampoDetalhe(Index).Width = glbParametroCampo.vlTamanhoCampo * 120
         End If
         If PTipoRegistro = 3 Then
            lbldsCampoTrailer(Index).Width = glbParametroCampo.vlTamanhoCampo * 120
         End If
      End If
   End Sub

#Region "txtdsArquivo"

    ''' <summary>
    ''' Runs the shared validation and then the filled-field check; any error goes to supTrataErro.
    ''' </summary>
    Private Sub txtdsArquivo_Leave() Handles txtdsArquivo.Leave

        Try

            If supValidaCampo(txtdsArquivo) = False Then Exit Sub

            supCampoPreenchido(txtdsArquivo)

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

#End Region

#Region "txtdsFormatacao"
    Private Sub txtdsFormatacao_Leave() Handles txtdsFormatacao.Leave

        Try

            If supValidaCampo(txtdsFormatacao) = False Then Exit Sub

            supCampoPreenchido(txtdsFormatacao)

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub
#End Region

#Region "txtNrRegistrosDetalhe"
   ''' <summary>
   ''' Passes each key to the shared special-key handling for this box.
   ''' </summary>
   Private Sub txtNrRegistrosDetalhe_KeyDown(ByRef KeyCode As Short, _
                                             ByRef Shift As Short) Handles txtNrRegistrosDetalhe.KeyDown

        Try

            supVerificaTeclasEspeciais(txtNrRegistrosDetalhe, KeyCode)

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

   ''' <summary>
   ''' Empty, so key presses are not filtered here.
   ''' </summary>
   Private Sub txtNrRegistrosDetalhe_KeyPress(ByRef KeyAscii As Short) Handles txtNrRegistrosDetalhe.KeyPress

   End Sub

   ''' <summary>
   ''' Unlike header and trailer, the detail count is not normalized through Val and has no zero
   ''' check; it stops only when validation or the filled-field check fails.
   ''' </summary>
   Private Sub txtNrRegistrosDetalhe_Leave() Handles txtNrRegistrosDetalhe.Leave

      Try

         If supValidaCampo(txtNrRegistrosDetalhe) = False Then Exit Sub

         If supCampoPreenchido(txtNrRegistrosDetalhe) = False Then Exit Sub

         'Acerta o tamanho do picture para o ScrollBar funcionar corretamente
         picDetalhe.Height = (CDbl(txtNrRegistrosDetalhe.Text) + 1) * 225

         subEscalaVertical(0, picBordaDetalhe.Top, picBordaDetalhe.Height, _
                           picBordaEscalaDetalheV, picEscalaDetalheV, CShort(txtNrRegistrosDetalhe.Text))

         'Acerta o valor max e min do ScrollBar
         vsbScrollDetalhe.Value = 0
         ' Max is content height minus visible height; a very large row count can push it past
         ' Short range, which raises an error handled in the Catch below.
         vsbScrollDetalhe.Max = CShort(picDetalhe.Height - picBordaDetalhe.Height)

         'Verifica se o ScrollBar pode funcionar
         vsbScrollDetalhe.Enabled = picBordaDetalhe.Height < picDetalhe.Height

      Catch ex As Exception

         supTrataErro(Err)

      End Try

   End Sub
#End Region

#Region "txtNrRegistrosHeader"
   Private Sub txtNrRegistrosHeader_KeyDown(ByRef KeyCode As Short, _
                                            ByRef Shift As Short) Handles txtNrRegistrosHeader.KeyDown

        Try

            supVerificaTeclasEspeciais(txtNrRegistrosHeader, KeyCode)

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

   Private Sub txtNrRegistrosHeader_KeyPress(ByRef KeyAscii As Short) Handles txtNrRegistrosHeader.KeyPress

   End Sub

   Private Sub txtNrRegistrosHeader_Leave() Handles txtNrRegistrosHeader.Leave

      Try

         If supValidaCampo(txtNrRegistrosHeader) = False Then Exit Sub

         ' Normalizes the text through Val, e.g. "007" becomes 7 and non-numeric text becomes 0.
         txtNrRegistrosHeader.Text = Val(txtNrRegistrosHeader.Text)

         'Se constar zero então não continua
         If Val(txtNrRegistrosHeader.Text) = 0 Then Exit Sub

         'Acerta o tamanho do picture para o ScrollBar funcionar corretamente
         picHeader.Height = (CDbl(txtNrRegistrosHeader.Text) + 1) * 225

         subEscalaVertical(0, picBordaHeader.Top, picBordaHeader.Height, _
                           picBordaEscalaHeaderV, picEscalaHeaderV, CShort(txtNrRegistrosHeader.Text))

         'Acerta o valor max e min do ScrollBar
         vsbScrollHeader.Value = 0
         ' Same Max rule as the detail area; a very large row count can overflow Short and be
         ' handled in the Catch below.
         vsbScrollHeader.Max = CShort(picHeader.Height - picBordaHeader.Height)

         'Verifica se o ScrollBar pode funcionar
         vsbScrollHeader.Enabled = picBordaHeader.Height < picHeader.Height

      Catch ex As Exception

         supTrataErro(Err)

      End Try

    End Sub
#End Region

#Region "txtNrRegistrosTrailer"
   Private Sub txtNrRegistrosTrailer_KeyDown(ByRef KeyCode As Short, _
                                             ByRef Shift As Short) Handles txtNrRegistrosTrailer.KeyDown

        Try

            supVerificaTeclasEspeciais(txtNrRegistrosTrailer, KeyCode)

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

   Private Sub txtNrRegistrosTrailer_KeyPress(ByRef KeyAscii As Short) Handles txtNrRegistrosTrailer.KeyPress

   End Sub

   Private Sub txtNrRegistrosTrailer_Leave() Handles txtNrRegistrosTrailer.Leave

      Try

         If supValidaCampo(txtNrRegistrosTrailer) = False Then Exit Sub

         ' Same normalization as the header, e.g. "03" becomes 3.
         txtNrRegistrosTrailer.Text = Val(txtNrRegistrosTrailer.Text)

         'Se constar zero então não continua
         If Val(txtNrRegistrosTrailer.Text) = 0 Then Exit Sub

         'Acerta o tamanho do picture para o ScrollBar funcionar corretamente
         picTrailer.Height = (CDbl(txtNrRegistrosTrailer.Text) + 1) * 225

         subEscalaVertical(0, picBordaTrailer.Top, picBordaTrailer.Height, _
                           picBordaEscalaTrailerV, picEscalaTrailerV, CShort(txtNrRegistrosTrailer.Text))

         'Acerta o valor max e min do ScrollBar
         vsbScrollTrailer.Value = 0
         ' Content height minus visible height; when the content fits, the scrollbar is disabled
         ' below.
         vsbScrollTrailer.Max = CShort(picTrailer.Height - picBordaTrailer.Height)

         'Verifica se o ScrollBar pode funcionar
         vsbScrollTrailer.Enabled = picBordaTrailer.Height < picTrailer.Height

      Catch ex As Exception

         supTrataErro(Err)

      End Try

   End Sub
#End Region

#Region "txtNrTamanhoRegistro"
   ''' <summary>
   ''' Passes each key to the shared special-key handling; this box has no Leave handler here.
   ''' </summary>
   Private Sub txtNrTamanhoRegistro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrTamanhoRegistro.KeyDown

        Try

            supVerificaTeclasEspeciais(txtNrTamanhoRegistro, KeyCode)

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

   Private Sub txtNrTamanhoRegistro_KeyPress(ByRef KeyAscii As Short) Handles txtNrTamanhoRegistro.KeyPress

   End Sub

#End Region

End Class
