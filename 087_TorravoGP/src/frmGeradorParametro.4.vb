' Event handlers for the record-layout editor, which sets the width of a record in columns and the
' number of lines in its header, detail and trailer sections, and lets fields be dropped onto the
' header area. Each size field's Leave handler validates or clamps its value, fills empty size
' boxes with defaults and resizes the matching print area through AjustaPicImpressaoHeader,
' AjustaPicImpressaoDetalhe or AjustaPicImpressaoTrailer. Dropping a field from geradorBarraCampos
' appends an entry to the shared TabPosicaoCampo array and loads a label whose Tag holds that
' entry's index. It also advances the shared formula and accumulator counters. Every handler sends
' failures to supTrataErro instead of letting the exception escape.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Class frmGeradorParametro
    Inherits frmBase

    'Parametro
    'Tamanho Registro Máximo e Linhas
    'Objeto Barra de Campos

    Private Sub txtNrTamanhoRegistro_Leave() Handles txtNrTamanhoRegistro.Leave

        ' Any failure in the chain below, including the string-to-number comparison, is caught and
        ' routed to supTrataErro with the VB Err object, not ex.
        Try


            ' Validation or a blank field stops processing here, so no print area is resized and
            ' the tab is not changed.
            If supValidaCampo(txtNrTamanhoRegistro) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(txtNrTamanhoRegistro) = False Then
                Exit Sub
            End If

            ' VB's implicit conversion applies on assignment and in the comparison, so a value
            ' above NrMaxColunas is rejected and focus goes back to the box before anything is
            ' resized.
            LocnrTamanhoRegistro = txtNrTamanhoRegistro.Text
            If LocnrTamanhoRegistro > NrMaxColunas Then
                supSMsgBox("Registro pode ser no Máximo de " & NrMaxColunas & " colunas!", 48)
                supVoltaCampo(txtNrTamanhoRegistro)
                Exit Sub

            End If

            ' Every size box is filled with its default when empty, so each AjustaPicImpressao
            ' call receives usable text; e.g. a blank header line count becomes NrPadraoDeLinhas.
            txtNrTamanhoRegistro.Text = If(txtNrTamanhoRegistro.Text = "", NrPadraoDeColunas, txtNrTamanhoRegistro.Text)
            txtNrRegistrosHeader.Text = If(txtNrRegistrosHeader.Text = "", NrPadraoDeLinhas, txtNrRegistrosHeader.Text)
            ' Changing the record width affects all three sections, so header, detail and trailer
            ' are resized here, in that order.
            AjustaPicImpressaoHeader(txtNrRegistrosHeader.Text, txtNrTamanhoRegistro.Text)

            txtNrRegistrosDetalhe.Text = If(txtNrRegistrosDetalhe.Text = "", NrPadraoDeLinhas, txtNrRegistrosDetalhe.Text)
            AjustaPicImpressaoDetalhe(txtNrRegistrosDetalhe.Text, txtNrTamanhoRegistro.Text)

            txtNrRegistrosTrailer.Text = If(txtNrRegistrosTrailer.Text = "", NrPadraoDeLinhas, txtNrRegistrosTrailer.Text)
            AjustaPicImpressaoTrailer(txtNrRegistrosTrailer.Text, txtNrTamanhoRegistro.Text)

            ' After the resize, the tab control is switched to tab 0, the header tab.
            TrocaTab(picTabs, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only the header line count and the record width take part here; detail and trailer areas are
    ''' left untouched.
    ''' </summary>
    Private Sub txtNrRegistrosHeader_Leave() Handles txtNrRegistrosHeader.Leave

        Try

            If supValidaCampo(txtNrRegistrosHeader) = False Then
                Exit Sub
            End If

            ' Val yields 0 for non-numeric text, so only numbers above NrMaxLinhasHeader are
            ' clamped, and they are replaced by the maximum rather than rejected.
            If Val(txtNrRegistrosHeader.Text) > NrMaxLinhasHeader Then
                txtNrRegistrosHeader.Text = NrMaxLinhasHeader
            End If

            ' The width box is defaulted too, because the header resize needs both values.
            txtNrTamanhoRegistro.Text = If(txtNrTamanhoRegistro.Text = "", NrPadraoDeColunas, txtNrTamanhoRegistro.Text)
            txtNrRegistrosHeader.Text = If(txtNrRegistrosHeader.Text = "", NrPadraoDeLinhas, txtNrRegistrosHeader.Text)
            AjustaPicImpressaoHeader(txtNrRegistrosHeader.Text, txtNrTamanhoRegistro.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as the header handler, using the detail limit, picture and resize routine.
    ''' </summary>
    Private Sub txtNrRegistrosDetalhe_Leave() Handles txtNrRegistrosDetalhe.Leave

        Try

            If supValidaCampo(txtNrRegistrosDetalhe) = False Then
                Exit Sub
            End If

            ' Oversized detail counts are clamped to NrMaxLinhasDetalhe instead of returning focus
            ' to the box.
            If Val(txtNrRegistrosDetalhe.Text) > NrMaxLinhasDetalhe Then
                txtNrRegistrosDetalhe.Text = NrMaxLinhasDetalhe
            End If

            txtNrTamanhoRegistro.Text = If(txtNrTamanhoRegistro.Text = "", NrPadraoDeColunas, txtNrTamanhoRegistro.Text)
            txtNrRegistrosDetalhe.Text = If(txtNrRegistrosDetalhe.Text = "", NrPadraoDeLinhas, txtNrRegistrosDetalhe.Text)
            AjustaPicImpressaoDetalhe(txtNrRegistrosDetalhe.Text, txtNrTamanhoRegistro.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Same sequence as the header handler, using the trailer limit, picture and resize routine.
    ''' </summary>
    Private Sub txtNrRegistrosTrailer_Leave() Handles txtNrRegistrosTrailer.Leave

        Try

            If supValidaCampo(txtNrRegistrosTrailer) = False Then
                Exit Sub
            End If

            ' Oversized trailer counts are clamped to NrMaxLinhasTrailer.
            If Val(txtNrRegistrosTrailer.Text) > NrMaxLinhasTrailer Then
                txtNrRegistrosTrailer.Text = NrMaxLinhasTrailer
            End If

            txtNrTamanhoRegistro.Text = If(txtNrTamanhoRegistro.Text = "", NrPadraoDeColunas, txtNrTamanhoRegistro.Text)
            txtNrRegistrosTrailer.Text = If(txtNrRegistrosTrailer.Text = "", NrPadraoDeLinhas, txtNrRegistrosTrailer.Text)
            AjustaPicImpressaoTrailer(txtNrRegistrosTrailer.Text, txtNrTamanhoRegistro.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs on tab selection, re-applying defaults to all four size boxes and then resizing and
    ''' focusing only the picture of the selected tab.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

        Try


            ' The form's window handle is stored in glbhWnd before any other step of this handler.
            glbhWnd = Me.hWnd
            txtNrTamanhoRegistro.Text = If(txtNrTamanhoRegistro.Text = "", NrPadraoDeColunas, txtNrTamanhoRegistro.Text)
            txtNrRegistrosHeader.Text = If(txtNrRegistrosHeader.Text = "", NrPadraoDeLinhas, txtNrRegistrosHeader.Text)
            txtNrRegistrosTrailer.Text = If(txtNrRegistrosTrailer.Text = "", NrPadraoDeLinhas, txtNrRegistrosTrailer.Text)
            txtNrRegistrosDetalhe.Text = If(txtNrRegistrosDetalhe.Text = "", NrPadraoDeLinhas, txtNrRegistrosDetalhe.Text)

            ' Tabs 0, 1 and 2 map to header, detail and trailer; any other index only gets the
            ' defaults above.
            Select Case picTabs.Tab
                Case 0
                    ' A line count that fails supCampoPreenchido ends the handler before resizing
                    ' or focusing.
                    If supCampoPreenchido(txtNrRegistrosHeader) = False Then
                        Exit Sub

                    End If
                    AjustaPicImpressaoHeader(txtNrRegistrosHeader.Text, txtNrTamanhoRegistro.Text)
                    picHeader.SetFocus()

                Case 1
                    If supCampoPreenchido(txtNrRegistrosDetalhe) = False Then
                        Exit Sub

                    End If
                    AjustaPicImpressaoDetalhe(txtNrRegistrosDetalhe.Text, txtNrTamanhoRegistro.Text)
                    picDetalhe.SetFocus()

                ' The trailer tab resizes and focuses without the filled-field check used for tabs
                ' 0 and 1.
                Case 2
                    AjustaPicImpressaoTrailer(txtNrRegistrosTrailer.Text, txtNrTamanhoRegistro.Text)
                    picTrailer.SetFocus()

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' A drop on the page panel outside the header picture hides the header field-name label.
    ''' </summary>
    Private Sub panPagina1_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles panPagina1.DragDrop

        Try

            lblnmCampoHeader.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Moving the mouse over the second page panel hides the detail field-name label.
    ''' </summary>
    Private Sub panPagina2_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles panPagina2.MouseMove

        Try

            lblnmCampoDetalhe.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A drop on the third page panel hides the trailer field-name label.
    ''' </summary>
    Private Sub panPagina3_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles panPagina3.DragDrop

        Try

            lblnmCampoTrailer.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Setting Cancel to True keeps the current tab whenever ValidaTab rejects the form's state.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing

        Try

            If ValidaTab(Me, picTabs) = False Then
                Cancel = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Handles two kinds of drop: a blank-text Source creates a new header field from the row
    ''' selected in trgCampoBoletim, and any other Source moves an existing label.
    ''' </summary>
    Private Sub picHeader_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles picHeader.DragDrop

        Try

            ' Rows whose table is "Ponte" cannot be placed, whether new or moved.
            If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nmTabela = "Ponte" Then
                Exit Sub
            End If

            ' For a move, locIndexAnterior supplies the index used by MoverLabelHeader.
            Dim locIndex As Integer = locIndexAnterior
            If Trim$(Source.Text) = "" Then
                ' Row 0 of the field grid is never turned into a field.
                If geradorBarraCampos.trgCampoBoletim.RowIndex = 0 Then
                    Exit Sub

                End If

                ' The new label index is one past the array's upper bound, so after the ReDim
                ' below the new array entry and the loaded label share the same index.
                locIndex = UBound6(TabPosicaoCampo, 1) + 1
                lbldsCampoHeader.Load(locIndex)

                ReDim Preserve TabPosicaoCampo(UBound6(TabPosicaoCampo, 1) + 1)

                ' Both counters go up by one for each created field; e.g. with the formula counter
                ' at 4, this entry receives 5.
                locContaCampoFormula += 1
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoFormula = locContaCampoFormula

                locContaCampoAcumulador += 1
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador = locContaCampoAcumulador

                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inRepeteRegistro = "N"

                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim

                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nmTabela = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nmTabela

                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdFormatacao = mskCdFormatacao.Text

                ' Entries placed by this handler are marked with record type 1, and the companion
                ' entry created further down with 3.
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 1

                If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                    TabPosicaoCampo(locIndex).dsMascaraCampo = "DD/MM/YYYY"
                End If

                If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then
                    TabPosicaoCampo(locIndex).dsMascaraCampo = "HHMM"
                End If

                TabPosicaoCampo(locIndex).nrTamanhoCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                TabPosicaoCampo(locIndex).nrDecimaisCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo
                ' The preview caption follows the field type: numeric fields are right-aligned
                ' ("D") with a mask of zeros, dates and times show their mask, and other fields
                ' show filler characters.
                Select Case TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo
                    Case "N"
                        TabPosicaoCampo(locIndex).inAlinhamento = "D"
                        ' A numeric field of size 5 with no decimals gets mask "00000"; any
                        ' decimal count gets "#,##0.00".
                        If TabPosicaoCampo(locIndex).nrDecimaisCampo = 0 Then
                            TabPosicaoCampo(locIndex).dsMascaraCampo = String6(CShort(TabPosicaoCampo(locIndex).nrTamanhoCampo), "0")
                        Else
                            TabPosicaoCampo(locIndex).dsMascaraCampo = "#,##0.00"
                        End If
                        lbldsCampoHeader(locIndex).Caption = FormataCampo(CShort(TabPosicaoCampo(locIndex).nrTamanhoCampo), TabPosicaoCampo(locIndex).nrDecimaisCampo, TabPosicaoCampo(locIndex).dsMascaraCampo, CStr(TabPosicaoCampo(locIndex).inAlinhamento))

                    Case "D"
                        lbldsCampoHeader(locIndex).Caption = "DD/MM/YYYY"

                    Case "H"
                        lbldsCampoHeader(locIndex).Caption = "HHMM"

                    Case Else
                        ' Codes 9999 and 9008 are previewed with asterisks and other text fields
                        ' with X; e.g. size 3 gives "XXX".
                        If TabPosicaoCampo(locIndex).cdCampo = 9999 Or TabPosicaoCampo(locIndex).cdCampo = 9008 Then
                            lbldsCampoHeader(locIndex).Caption = String6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                        Else
                            lbldsCampoHeader(locIndex).Caption = String6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                        End If

                End Select
                TabPosicaoCampo(locIndex).nrTamanhoCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                lbldsCampoHeader(locIndex).Visible = True
                ' The Tag keeps the array index so later moves can find the entry through
                ' Source.Tag.
                lbldsCampoHeader(locIndex).Tag = locIndex

                MoverLabelHeader(locIndex, x, Y)

                TabPosicaoCampo(locIndex).dsCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).dsLabelTela
                TabPosicaoCampo(locIndex).tpCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo
                TabPosicaoCampo(locIndex).cdTipoRegistro = 1


            Else
                ' A moved label keeps its existing array entry and only has its record type set to
                ' 1 again.
                MoverLabelHeader(locIndex, x, Y)
                TabPosicaoCampo(Source.Tag).cdTipoRegistro = 1


            End If

            ' This checks the last entry of the array; code 9018 triggers a companion entry with
            ' code 9019 and record type 3.
            If TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdCampo = 9018 Then
                ' The description is read before locIndex is reassigned, so it comes from the
                ' entry just placed or moved.
                locDsCampo = TabPosicaoCampo(locIndex).dsCampo

                ' As above, the new label index equals the new upper bound after the ReDim.
                locIndex = UBound6(TabPosicaoCampo, 1) + 1
                lbldsCampoTrailer.Load(locIndex)
                ReDim Preserve TabPosicaoCampo(UBound6(TabPosicaoCampo, 1) + 1)

                locContaCampoFormula += 1
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoFormula = locContaCampoFormula

                locContaCampoAcumulador += 1
                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador = locContaCampoAcumulador

                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inRepeteRegistro = "N"

                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdCampo = 9019

                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nmTabela = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nmTabela

                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdFormatacao = mskCdFormatacao.Text

                TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 3

                If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                    TabPosicaoCampo(locIndex).dsMascaraCampo = "DD/MM/YYYY"
                End If

                If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then
                    TabPosicaoCampo(locIndex).dsMascaraCampo = "HHMM"
                End If

                TabPosicaoCampo(locIndex).nrTamanhoCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                TabPosicaoCampo(locIndex).nrDecimaisCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo
                Select Case TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo
                    Case "N"
                        TabPosicaoCampo(locIndex).inAlinhamento = "D"
                        If TabPosicaoCampo(locIndex).nrDecimaisCampo = 0 Then
                            TabPosicaoCampo(locIndex).dsMascaraCampo = String6(CShort(TabPosicaoCampo(locIndex).nrTamanhoCampo), "0")
                        Else
                            TabPosicaoCampo(locIndex).dsMascaraCampo = "#,##0.00"
                        End If
                        lbldsCampoTrailer(locIndex).Caption = FormataCampo(CShort(TabPosicaoCampo(locIndex).nrTamanhoCampo), TabPosicaoCampo(locIndex).nrDecimaisCampo, TabPosicaoCampo(locIndex).dsMascaraCampo, CStr(TabPosicaoCampo(locIndex).inAlinhamento))

                    Case "D"
                        lbldsCampoTrailer(locIndex).Caption = TabPosicaoCampo(locIndex).dsMascaraCampo

                    Case "H"
                        lbldsCampoTrailer(locIndex).Caption = TabPosicaoCampo(locIndex).dsMascaraCampo

                    Case Else
                        If TabPosicaoCampo(locIndex).cdCampo = 9999 Or TabPosicaoCampo(locIndex).cdCampo = 9008 Then
                            lbldsCampoTrailer(locIndex).Caption = String6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                        Else
                            lbldsCampoTrailer(locIndex).Caption = String6(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                        End If

                End Select
                TabPosicaoCampo(locIndex).nrTamanhoCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                lbldsCampoTrailer(locIndex).Visible = True
                lbldsCampoTrailer(locIndex).Tag = locIndex

                MoverLabelHeader(locIndex, x, Y)

                ' The companion's description is derived from the saved one through
                ' funAtualizaDescricao with argument 2.
                TabPosicaoCampo(locIndex).dsCampo = funAtualizaDescricao(locDsCampo, 2)
                TabPosicaoCampo(locIndex).tpCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo
                TabPosicaoCampo(locIndex).cdTipoRegistro = 3

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' A click on the header picture hides the field-name label.
    ''' </summary>
    Private Sub picHeader_Click() Handles picHeader.Click

        Try

            lblnmCampoHeader.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the hover feedback on the header picture each time the mouse moves over it.
    ''' </summary>
    Private Sub picHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picHeader.MouseMove

        Try

            lblnmCampoHeader.Visible = False

            ' Labels coloured red keep their colour; all others return to the background of the
            ' lbldsCampoHeader_000 template label.
            For Each locLabelHeader As SUControls.SUSSPanel In lbldsCampoHeader
                If locLabelHeader.BackColor <> Color.Red Then
                    locLabelHeader.BackColor = lbldsCampoHeader_000.BackColor
                End If

            Next

            ' Drawings on the header picture are erased after the label colours are reset.
            ApagarDesenhos(picHeader)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


End Class
