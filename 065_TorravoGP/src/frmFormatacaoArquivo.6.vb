' Lays out header and detail records for a file format by drag and drop, and switches between the
' header, detail and trailer tabs. Dropping a field from the barraCampos grid onto a record
' picture loads a new label and appends an entry to TabPosicaoCampo. Dropping a label that is
' already placed moves it instead. Each label's Tag holds its TabPosicaoCampo index, which links
' the label to its entry. MouseDown records UltimoMouseDown, locXAnterior and locIndexAnterior,
' and MouseMove reads UltimoMouseDown to decide whether a drag has started. Most of the small
' mouse and click handlers only hide the floating field-name label.
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Partial Public Class frmFormatacaoArquivo

    Inherits frmBase

    ' Espaço do PictureBox passível de Dragdrop com base nas colunas visíveis,


    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Try

            glbhWnd = Me.hWnd 'Indicar para onde enviar mensagens

            ' Blank boxes get defaults before the CInt calls below, which would throw on "" and
            ' send control to the Catch. The record size defaults to NrMaxColunasVisiveis and each
            ' record count defaults to 1.
            txtNrTamanhoRegistro.Text = If(txtNrTamanhoRegistro.Text = "", CStr(NrMaxColunasVisiveis), txtNrTamanhoRegistro.Text)
            txtNrRegistrosHeader.Text = If(txtNrRegistrosHeader.Text = "", "1", txtNrRegistrosHeader.Text)
            txtNrRegistrosTrailer.Text = If(txtNrRegistrosTrailer.Text = "", "1", txtNrRegistrosTrailer.Text)
            txtNrRegistrosDetalhe.Text = If(txtNrRegistrosDetalhe.Text = "", "1", txtNrRegistrosDetalhe.Text)

            ' Tab 0 resizes the header picture, tab 1 the detail picture and tab 2 the trailer
            ' picture. Only tabs 1 and 2 require a description, and only tab 1 also checks the
            ' detail count with supCampoPreenchido.
            Select Case picTabs.Tab
                Case 0
                    AjustaPicImpressaoHeader(CInt(txtNrRegistrosHeader.Text), CInt(txtNrTamanhoRegistro.Text))
                    picHeader.SetFocus()
                    picHeader.Select()
                Case 1
                    ' On a blank description the detail picture is not resized, and focus goes
                    ' back to the description box.
                    If Trim(txtdsFormatacao.Text) = "" Then
                        supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", MsgBoxStyle.Exclamation)
                        txtdsFormatacao.SetFocus()
                        Exit Sub
                    End If
                    If Not supCampoPreenchido(txtNrRegistrosDetalhe) Then Exit Sub
                    AjustaPicImpressaoDetalhe(CInt(txtNrRegistrosDetalhe.Text), CInt(txtNrTamanhoRegistro.Text))
                    picDetalhe.Select()
                Case 2
                    If Trim(txtdsFormatacao.Text) = "" Then
                        supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", MsgBoxStyle.Exclamation)
                        txtdsFormatacao.SetFocus()
                        Exit Sub
                    End If
                    AjustaPicImpressaoTrailer(CInt(txtNrRegistrosTrailer.Text), CInt(txtNrTamanhoRegistro.Text))
                    picTrailer.Select()
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A source with blank Text is a new field dragged from the grid. Any other source that has a
    ''' Tag is a placed label being moved. On Error Resume Next lets each later statement run even
    ''' if an earlier one fails.
    ''' </summary>
    Private Sub picHeader_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles picHeader.DragDrop

        On Error Resume Next
        Dim Index As Integer
        Dim Vazio As Boolean
        Index = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
        ' The source is painted yellow on every drop, whether it is a new field or a move.
        Source.BackColor = Color.Yellow
        Vazio = Trim(Source.Text) = ""

        If Vazio Then
            ' Ignora Tab de Espaços Vazios quando estiver com Zoom
            If barraCampos.trgCampoBoletim.RowIndex = 0 Then Exit Sub
            ' The new index is one past the current upper bound. The label is loaded with that
            ' index and the array grows by one, so the label index and the array index match. For
            ' example, with an upper bound of 4, label 5 is paired with TabPosicaoCampo(5).
            Index = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1
            lbldsCampoHeader.Load(Index)
            ReDim Preserve TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
            ' After the ReDim, UBound equals Index, so these three lines fill the same new entry
            ' as the Index-based lines below.
            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdFormatacao = CShort(mskCdFormatacao.Text)
            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 1

            ' Only dates and times get a mask here. Numeric masks are built in the Select below,
            ' and other types keep whatever mask the entry already has.
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then TabPosicaoCampo(Index).dsMascaraCampo = "DDMMAAAA"
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then TabPosicaoCampo(Index).dsMascaraCampo = "HHMM"
            TabPosicaoCampo(Index).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            TabPosicaoCampo(Index).nrDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo

            Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                Case "N"
                    ' The numeric mask is one zero per digit, plus "." and one zero per decimal
                    ' when there are decimals. For example, size 5 with 2 decimals gives
                    ' "00000.00", and funFormataCampo turns that into the caption.
                    TabPosicaoCampo(Index).dsMascaraCampo = VB6Methods.String6(TabPosicaoCampo(Index).nrTamanhoCampo, "0")
                    If TabPosicaoCampo(Index).nrDecimaisCampo > 0 Then TabPosicaoCampo(Index).dsMascaraCampo &= "." & VB6Methods.String6(TabPosicaoCampo(Index).nrDecimaisCampo, "0")

                    ' Mudar tratamento em caso de alterações para acumular decimais indesejados 08/01/2016
                    lbldsCampoHeader(Index).Caption = funFormataCampo(TabPosicaoCampo(Index).nrTamanhoCampo,
                                                                          TabPosicaoCampo(Index).nrDecimaisCampo,
                                                                          TabPosicaoCampo(Index).dsMascaraCampo)
                Case "D"
                    lbldsCampoHeader(Index).Caption = "DDMMAAAA"
                Case "H"
                    lbldsCampoHeader(Index).Caption = "HHMM"
                Case Else
                    ' Fields coded 9999 or 9008 show one asterisk per character and other fields
                    ' show one X per character, so size 3 shows "XXX". The detail handler shows
                    ' asterisks only for 9999.
                    If TabPosicaoCampo(Index).cdCampo = 9999 Or TabPosicaoCampo(Index).cdCampo = 9008 Then
                        lbldsCampoHeader(Index).Caption = VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                    Else
                        lbldsCampoHeader(Index).Caption = VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                    End If
            End Select

            TabPosicaoCampo(Index).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo

            lbldsCampoHeader(Index).Visible = True
            ' The Tag stores the array index, so a later drop of this label finds its entry
            ' through CInt(Source.Tag).
            lbldsCampoHeader(Index).Tag = Index
            ' The raw drop coordinates are saved as line and column before MoverLabelHeader
            ' positions the label. cdTipoRegistro 1 marks the entry as a header entry.
            TabPosicaoCampo(Index).nrLinha = CInt(Y)
            TabPosicaoCampo(Index).nrColuna = CInt(x)
            TabPosicaoCampo(Index).dsCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela
            TabPosicaoCampo(Index).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
            TabPosicaoCampo(Index).cdTipoRegistro = 1
            MoverLabelHeader(Index, CInt(x), CInt(Y))

        ElseIf Not Source.Tag Is Nothing Then ' Caso seja Movimento

            Dim index1 As Integer

            ' A moved header label is only repositioned through MoverLabelHeader. Unlike the
            ' detail handler, this branch does not write nrLinha or nrColuna itself.
            index1 = CInt(Source.Tag)
            MoverLabelHeader(index1, CInt(x), CInt(Y))

        End If

    End Sub


    Private Sub picHeader_Click() Handles picHeader.Click
        Try
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moving over an empty part of the picture resets each label to the colour of the template
    ''' label lbldsCampoHeader_000. Labels still red from MouseDown keep their colour, and any drag
    ''' silhouettes are erased.
    ''' </summary>
    Private Sub picHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picHeader.MouseMove
        Try
            Dim L As SUControls.SUSSPanel
            lblnmCampoHeader.Visible = False
            'Escurecer todos os campos
            For Each L In lbldsCampoHeader
                ' Não escurecer os campos que estão sendo movidos ou arrastados
                If L.BackColor <> System.Drawing.Color.Red Then
                    L.BackColor = lbldsCampoHeader_000.BackColor
                End If
            Next

            'Apagar Desenhos
            ApagarDesenhos(picHeader)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub panPagina1_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles panPagina1.DragDrop
        Try
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub picBordaGeralHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeralHeader.MouseMove
        Try
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub picBordaHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaHeader.MouseMove
        Try
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The trailing 1 passed to subParametroCampo is the same record type that header entries carry
    ''' in cdTipoRegistro.
    ''' </summary>
    Private Sub lbldsCampoHeader_DblClick(ByRef Index As Short)
        Try
            subParametroCampo(Index, lbldsCampoHeader(Index).Caption, 1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Every label is reset and only the pressed one is marked red, so picHeader_MouseMove leaves
    ''' it highlighted. The press point is kept for EstaArrastando, and the x position and index are
    ''' kept in locXAnterior and locIndexAnterior.
    ''' </summary>
    Private Sub lbldsCampoHeader_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Dim L As SUControls.SUSSPanel
        Try
            UltimoMouseDown = New PointF(x, Y)

            'Escurecer todos os campos
            For Each L In lbldsCampoHeader
                L.BackColor = lbldsCampoHeader_000.BackColor
            Next
            lbldsCampoHeader(Index).BackColor = Color.Red
            lblnmCampoHeader.Visible = False
            locXAnterior = CInt(x)
            locIndexAnterior = Index
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub lbldsCampoHeader_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try
            ' EstaArrastando compares the button and the current point with UltimoMouseDown. Once
            ' a drag starts, a silhouette is drawn and a drag is begun, and the drop reaches
            ' picHeader_DragDrop with this label as the Source.
            If EstaArrastando(lbldsCampoHeader(Index), Button, UltimoMouseDown, New PointF(x, Y)) Then
                lblnmCampoHeader.Visible = False
                DesenharSilhuetaAoArrastar(lbldsCampoHeader(Index))
                lbldsCampoHeader(Index).Drag(VBRUN.DragConstants.vbBeginDrag)
            Else
                ' If the name of this same field is already showing, the label is not moved again,
                ' so repeated moves over one field do nothing.
                If lblnmCampoHeader.Caption = TabPosicaoCampo(Index).dsCampo And lblnmCampoHeader.Visible = True Then
                    Exit Sub
                End If
                lblnmCampoHeader.Caption = TabPosicaoCampo(Index).dsCampo
                lblnmCampoHeader.AutoSize = True
                lblnmCampoHeader.Visible = True
                ' The name label is left-aligned with the field unless it would run past
                ' picHeader's right edge, and then it ends at the field's left edge. A field on
                ' the last record line is labelled above, and any other field below. For example,
                ' with 3 lines of height 20 the threshold is 40, so a field at Top 40 is labelled
                ' above.
                lblnmCampoHeader.Left = If(lbldsCampoHeader(Index).Left + lblnmCampoHeader.Width > picHeader.Width, lbldsCampoHeader(Index).Left - lblnmCampoHeader.Width, lbldsCampoHeader(Index).Left)
                lblnmCampoHeader.Top = If(lbldsCampoHeader(Index).Top >= (AlturaDaLinha * (CInt(txtNrRegistrosHeader.Text) - 1)), lbldsCampoHeader(Index).Top - lbldsCampoHeader(Index).Height, lbldsCampoHeader(Index).Top + lbldsCampoHeader(Index).Height)

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub lbldsCampoHeader_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Releasing the button ends any drag that MouseMove began on this label.
            lbldsCampoHeader(Index).Drag(VBRUN.DragConstants.vbEndDrag)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lblnmCampoHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampoHeader.MouseMove
        Try
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub hsbHeader_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hsbHeader.Scroll
        ' The picture and its ruler shift together by the negative scroll value, so NewValue 120
        ' puts both at Left -120.
        picHeader.Left = -e.NewValue
        picEscalaHeader.Left = -e.NewValue
    End Sub

    Private Sub vsbHeader_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbHeader.Scroll
        picHeader.Top = -e.NewValue
        picEscalaHeaderV.Top = -e.NewValue
    End Sub


    ''' <summary>
    ''' This follows the header drop with record type 2, with some differences. The source is not
    ''' recoloured, and date and time captions come from the mask. Only 9999 shows asterisks,
    ''' numeric fields below 9000 are registered in glbCampoAcumulador, and a move writes the
    ''' coordinates itself.
    ''' </summary>
    Private Sub picDetalhe_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles picDetalhe.DragDrop

        On Error Resume Next
        Dim Index As Integer
        Dim Vazio As Boolean
        Index = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
        Vazio = Trim(Source.Text) = ""

        If Vazio Then
            ' Ignora Tab de Espaços Vazios quando estiver com Zoom
            If barraCampos.trgCampoBoletim.RowIndex = 0 Then Exit Sub
            Index = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1
            lbldsCampoDetalhe.Load(Index)
            ReDim Preserve TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdFormatacao = CShort(mskCdFormatacao.Text)
            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 2

            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then TabPosicaoCampo(Index).dsMascaraCampo = "DDMMAAAA"
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then TabPosicaoCampo(Index).dsMascaraCampo = "HHMM"
            TabPosicaoCampo(Index).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            TabPosicaoCampo(Index).nrDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo

            Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                Case "N"
                    TabPosicaoCampo(Index).dsMascaraCampo = VB6Methods.String6(TabPosicaoCampo(Index).nrTamanhoCampo, "0")
                    If TabPosicaoCampo(Index).nrDecimaisCampo > 0 Then TabPosicaoCampo(Index).dsMascaraCampo &= "." & VB6Methods.String6(TabPosicaoCampo(Index).nrDecimaisCampo, "0")

                    ' Mudar tratamento em caso de alterações para acumular decimais indesejados 08/01/2016
                    lbldsCampoDetalhe(Index).Caption = funFormataCampo(TabPosicaoCampo(Index).nrTamanhoCampo,
                                                                      TabPosicaoCampo(Index).nrDecimaisCampo,
                                                                      TabPosicaoCampo(Index).dsMascaraCampo)
                Case "D"
                    ' The mask was set to "DDMMAAAA" or "HHMM" just above, so the caption equals
                    ' the mask for dates and times.
                    lbldsCampoDetalhe(Index).Caption = TabPosicaoCampo(Index).dsMascaraCampo
                Case "H"
                    lbldsCampoDetalhe(Index).Caption = TabPosicaoCampo(Index).dsMascaraCampo
                Case Else
                    If TabPosicaoCampo(Index).cdCampo = 9999 Then
                        lbldsCampoDetalhe(Index).Caption = VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                    Else
                        lbldsCampoDetalhe(Index).Caption = VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                    End If
            End Select

            TabPosicaoCampo(Index).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo

            lbldsCampoDetalhe(Index).Visible = True
            lbldsCampoDetalhe(Index).Tag = Index
            TabPosicaoCampo(Index).nrLinha = CInt(Y)
            TabPosicaoCampo(Index).nrColuna = CInt(x)
            TabPosicaoCampo(Index).dsCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela
            TabPosicaoCampo(Index).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
            TabPosicaoCampo(Index).cdTipoRegistro = 2
            ' The upper-bound slot of glbCampoAcumulador is filled and then a new empty slot is
            ' appended, so the next numeric field dropped goes into the new slot.
            If TabPosicaoCampo(Index).cdCampo < 9000 And TabPosicaoCampo(Index).tpCampo = "N" Then
                glbCampoAcumulador(VB6ArrayMethods.UBound6(glbCampoAcumulador, 1)).nrCampoAcumulador = TabPosicaoCampo(Index).cdCampo
                glbCampoAcumulador(VB6ArrayMethods.UBound6(glbCampoAcumulador, 1)).dsCampoAcumulador = TabPosicaoCampo(Index).dsCampo
                ReDim Preserve glbCampoAcumulador(VB6ArrayMethods.UBound6(glbCampoAcumulador, 1) + 1)
            End If
            MoverLabelDetalhe(Index, CInt(x), CInt(Y))

        Else

            ' A move stores the drop coordinates and record type 2 on the entry named by the
            ' label's Tag, then MoverLabelDetalhe repositions the label.
            TabPosicaoCampo(CInt(Source.Tag)).nrLinha = CInt(Y)
            TabPosicaoCampo(CInt(Source.Tag)).nrColuna = CInt(x)
            TabPosicaoCampo(CInt(Source.Tag)).cdTipoRegistro = 2

            If Not Source.Tag Is Nothing Then ' Caso seja Movimento

                Dim index1 As Integer
                index1 = CInt(Source.Tag)
                MoverLabelDetalhe(index1, CInt(x), CInt(Y))

            End If

        End If

    End Sub

    Private Sub picDetalhe_Click() Handles picDetalhe.Click
        Try
            lblnmCampoDetalhe.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This works like picHeader_MouseMove, using the lbldsCampoDetalhe_000 colour and clearing
    ''' drawings on picDetalhe.
    ''' </summary>
    Private Sub picDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picDetalhe.MouseMove
        Try
            Dim L As SUControls.SUSSPanel
            lblnmCampoDetalhe.Visible = False
            'Escurecer todos os campos
            For Each L In lbldsCampoDetalhe
                If L.BackColor <> System.Drawing.Color.Red Then
                    L.BackColor = lbldsCampoDetalhe_000.BackColor
                End If
            Next

            'Apagar Desenhos
            ApagarDesenhos(picDetalhe)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A drop on the surrounding panel rather than on the picture only hides the detail name label.
    ''' </summary>
    Private Sub panPagina2_DragDrop(ByRef source As Control, ByRef x As Single, ByRef y As Single) Handles panPagina2.DragDrop
        Try
            lblnmCampoDetalhe.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub panPagina2_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles panPagina2.MouseMove
        Try
            lblnmCampoDetalhe.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub picBordaDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaDetalhe.MouseMove
        Try
            lblnmCampoDetalhe.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
