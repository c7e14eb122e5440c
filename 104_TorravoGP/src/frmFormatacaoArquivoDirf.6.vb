' Implements part of the form that edits a file-format layout: leaving the format-code field loads
' that format's header from FormatacaoDirf and its field rows from FormatacaoArquivoDirf. Each
' field row is copied into the shared TabPosicaoCampo array with its line and column scaled to
' drawing units, then handed to subMontaLayOut. Numeric detail fields are gathered into
' glbCampoAcumulador. After loading, the header, detail and trailer panels are sized and their
' scroll bars set from the record counts. The remaining handlers only hide the floating field-name
' labels of each section when the mouse moves over, drops on or clicks the surrounding areas.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmFormatacaoArquivoDirf
    Inherits frmBase


    Private Sub mskCdFormatacao_Leave() Handles mskCdFormatacao.Leave

        Try

            'Se nao foi preenchido o campo nao faz nada
            If Not supValidaCampo(mskCdFormatacao) Then Exit Sub

            ' Both checks must pass before any query runs; if either fails the form is left
            ' exactly as it was.
            If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "SELECT * FROM FormatacaoDirf"
            ' Val turns the typed code into a number, so non-numeric text becomes 0 and is queried
            ' as format 0.
            glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & glbTipoFormatacao

            If Not supCreateRecordset(glbSQL, EModoAcesso.OmenteLeitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpFormatacao) Then Exit Sub

            ' With no matching row the text boxes and LocnrTamanhoRegistro keep their previous
            ' values, and the rest of the routine still runs with them.
            If Not snpFormatacao.EOF Then
                LocnrTamanhoRegistro = snpFormatacao("nrTamanhoRegistro").Value
                txtdsFormatacao.Text = snpFormatacao("dsFormatacao").Value
                txtNrTamanhoRegistro.Text = snpFormatacao("nrTamanhoRegistro").Value
                txtNrRegistrosHeader.Text = snpFormatacao("nrRegistrosHeader").Value
                txtNrRegistrosDetalhe.Text = snpFormatacao("nrRegistrosDetalhe").Value
                txtNrRegistrosTrailer.Text = snpFormatacao("nrRegistrosTrailer").Value
                txtdsArquivo.Text = snpFormatacao("dsArquivo").Value
            End If

            snpFormatacao.Close()

            ' Printing becomes possible once a format code has been looked up, whether or not a
            ' row was found.
            sbbButtonBar.ButtonEnabled("Imprime") = True

            ' Horizontal scroll bars are shown only for records wider than 70 columns; for a
            ' length of 250, the detail and trailer bars get Max 250, LargeChange 250 / 10 = 25
            ' and SmallChange 250 / 100 = 2.5 before any conversion by the property.
            If LocnrTamanhoRegistro > 70 Then
                hsbHeader.Visible = True
                hsbHeader.Max = LocnrTamanhoRegistro
                hsbHeader.LargeChange = locnrMaxColVisivel / 10
                hsbHeader.SmallChange = LocnrTamanhoRegistro / 100
                ' Inside this branch the length is always above 70, so each of these If
                ' expressions yields 70.
                hsbHeader.Value = If(LocnrTamanhoRegistro <= 70, LocnrTamanhoRegistro, 70)

                hsbDetalhe.Visible = True
                hsbDetalhe.Max = LocnrTamanhoRegistro
                hsbDetalhe.LargeChange = LocnrTamanhoRegistro / 10
                hsbDetalhe.SmallChange = LocnrTamanhoRegistro / 100
                hsbDetalhe.Value = If(LocnrTamanhoRegistro <= 70, LocnrTamanhoRegistro, 70)

                hsbTrailer.Visible = True
                hsbTrailer.Max = LocnrTamanhoRegistro
                hsbTrailer.LargeChange = LocnrTamanhoRegistro / 10
                hsbTrailer.SmallChange = LocnrTamanhoRegistro / 100
                hsbTrailer.Value = If(LocnrTamanhoRegistro <= 70, LocnrTamanhoRegistro, 70)
            End If

            ' Lets pending window messages run before the layout is rebuilt.
            VB6Methods.DoEvents6()
            'Monta layout

            subMoveCamposBordero()

            'Abre a tabela de controle
            glbSQL = "SELECT * FROM FormatacaoArquivoDirf "
            glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & glbTipoFormatacao
            ' The ordering groups rows by record type, then sequence within type, column and field
            ' sequence, so TabPosicaoCampo and the drawn layout follow that order.
            glbSQL = glbSQL & " ORDER BY cdTipoRegistro, nrSequenciaTipoRegistro, nrColuna, nrSequencia"

            If Not supCreateRecordset(glbSQL, EModoAcesso.OmenteLeitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpFormatacaoArquivo) Then Exit Sub

            ' Resets the accumulator list to a single empty slot; the loop always fills the last
            ' slot and then appends a new empty one.
            ReDim glbCampoAcumulador(0)
            Dim locParam(0) As Object


            If Not snpFormatacaoArquivo.EOF Then

                ' Set only when at least one field row exists for this format.
                locRegistroExiste = True

                While Not snpFormatacaoArquivo.EOF

                    ' Grows the array by one per row; every assignment below targets that new last
                    ' element.
                    ReDim Preserve TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdFormatacao = snpFormatacaoArquivo("cdFormatacao").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = snpFormatacaoArquivo("cdTipoRegistro").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrSequenciaTipoRegistro = snpFormatacaoArquivo("nrSequenciaTipoRegistro").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrSequencia = snpFormatacaoArquivo("nrSequencia").Value
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = snpFormatacaoArquivo("cdCampo").Value
                    ' Line numbers are scaled by 225 and columns by 120, the same factors used
                    ' below for panel heights and widths; column 10 becomes 1200.
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrLinha = snpFormatacaoArquivo("nrLinha").Value * 225
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrColuna = snpFormatacaoArquivo("nrColuna").Value * 120
                    ' A null description is stored as a single space so later string handling does
                    ' not meet a null.
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsCampo = If(IsNull(snpFormatacaoArquivo("dsCampo").Value), " ", snpFormatacaoArquivo("dsCampo").Value)
                    ' Masks written with Y are stored with A instead, e.g. YYYYMMDD becomes
                    ' AAAAMMDD; any other mask is kept as is, and a null mask becomes a space.
                    Select Case snpFormatacaoArquivo("dsMascaraCampo").Value
                        Case "DDMMYYYY"
                            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsMascaraCampo = "DDMMAAAA"
                        Case "YYYYMMDD"
                            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsMascaraCampo = "AAAAMMDD"
                        Case "DDMMYY"
                            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsMascaraCampo = "DDMMAA"
                        Case "YYMMDD"
                            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsMascaraCampo = "AAMMDD"
                        Case Else
                            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).dsMascaraCampo = If(IsNull(snpFormatacaoArquivo("dsMascaraCampo").Value), " ", snpFormatacaoArquivo("dsMascaraCampo").Value)
                    End Select
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrTamanhoCampo = snpFormatacaoArquivo("nrTamanhoCampo").Value
                    ' Decimal count and field type come from helper lookups on cdCampo, not from
                    ' columns of this table.
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrDecimaisCampo = Val(funPegaNumeroDecimais(snpFormatacaoArquivo("cdCampo").Value))
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).tpCampo = funPegaTipoCampo(snpFormatacaoArquivo("cdCampo").Value)
                    ' Null repetitions, accumulator number and content default to 0.
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrRepeticoes = If(IsNull(snpFormatacaoArquivo("nrRepeticoes").Value), 0, snpFormatacaoArquivo("nrRepeticoes").Value)
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador = If(IsNull(snpFormatacaoArquivo("nrCampoAcumulador").Value), 0, snpFormatacaoArquivo("nrCampoAcumulador").Value)
                    TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).vlConteudo = If(IsNull(snpFormatacaoArquivo("vlConteudo").Value), 0, snpFormatacaoArquivo("vlConteudo").Value)

                    ' Called after the element is fully filled, with record type 1 used when
                    ' cdTipoRegistro is null.
                    subMontaLayOut(If(IsNull(snpFormatacaoArquivo("cdTipoRegistro").Value), 1, snpFormatacaoArquivo("cdTipoRegistro").Value))

                    ' Only record type 2 fields with cdCampo below 9000 and type N become
                    ' accumulator entries; because And is used, both inner comparisons are always
                    ' evaluated.
                    If snpFormatacaoArquivo("cdTipoRegistro").Value = 2 AndAlso (snpFormatacaoArquivo("cdCampo").Value < 9000 And TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).tpCampo = "N") Then

                        glbCampoAcumulador(VB6ArrayMethods.UBound6(glbCampoAcumulador, 1)).nrCampoAcumulador = snpFormatacaoArquivo("cdCampo").Value
                        glbCampoAcumulador(VB6ArrayMethods.UBound6(glbCampoAcumulador, 1)).dsCampoAcumulador = snpFormatacaoArquivo("dsCampo").Value

                        ' After two qualifying fields, slots 0 and 1 are filled and slot 2 is the
                        ' empty trailing slot.
                        ReDim Preserve glbCampoAcumulador(VB6ArrayMethods.UBound6(glbCampoAcumulador, 1) + 1)

                    End If

                    snpFormatacaoArquivo.MoveNext()
                End While
            End If


            snpFormatacaoArquivo.Close()
            ' Locks the code field so the loaded layout cannot be swapped for another format on
            ' this form.
            mskCdFormatacao.Enabled = False

            'Mantem informacao sobre a janela ativa para a toolbox
            glbhWnd = Me.hWnd

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            'Exibe a toolbox
            barraCampos.Show()
            ' Marks the form as active after the toolbox has been shown.
            locJanelaAtiva = True


            ' Starts on the first tab while making all three section panels visible.
            TrocaTab(picTabs, 0)
            panPagina1.Visible = True
            panPagina2.Visible = True
            panPagina3.Visible = True

            'Cabecalho
            picBordaHeader.Width = (120 * locnrMaxColVisivel) + 40

            ' The border is fixed at 900 units tall while the inner picture is (records + 1) *
            ' 225; with 5 header records it is 1350, so the scroll bar is enabled with Max 450.
            picBordaHeader.Height = 900
            picBordaEscalaHeader.ScaleWidth = (120 * locnrMaxColVisivel) + 40
            subEscalaHorizontal(picBordaHeader.Left + 12.5, 0, picBordaHeader.Width, picBordaEscalaHeader, picEscalaHeader, LocnrTamanhoRegistro, 1)
            picHeader.Height = (Val(txtNrRegistrosHeader.Text) + 1) * 225
            subEscalaVertical(0, picBordaHeader.Top, picBordaHeader.Height, picBordaEscalaHeaderV, picEscalaHeaderV, Val(txtNrRegistrosHeader.Text))
            picBordaHeader.Width = (120 * locnrMaxColVisivel) + 40

            vsbScrollHeader.Value = 0
            ' With 2 records the inner height is 675, below 900, so Max becomes -225 and the bar
            ' is disabled by the next line.
            vsbScrollHeader.Max = picHeader.Height - picBordaHeader.Height
            vsbScrollHeader.Enabled = picBordaHeader.Height < picHeader.Height
            'Detalhe
            picBordaDetalhe.Width = (120 * locnrMaxColVisivel) + 40

            picBordaDetalhe.Height = 900
            picBordaEscalaDetalhe.ScaleWidth = (120 * locnrMaxColVisivel) + 40
            ' Detail and trailer pass Left and Width through CShort, unlike the header call above.
            subEscalaHorizontal(CShort(picBordaDetalhe.Left) + 12.5, 0, CShort(picBordaDetalhe.Width), picBordaEscalaDetalhe, picEscalaDetalhe, LocnrTamanhoRegistro, 1)
            picDetalhe.Height = (Val(txtNrRegistrosDetalhe.Text) + 1) * 225
            subEscalaVertical(0, picBordaDetalhe.Top, picBordaDetalhe.Height, picBordaEscalaDetalheV, picEscalaDetalheV, Val(txtNrRegistrosDetalhe.Text))
            picBordaDetalhe.Width = (120 * locnrMaxColVisivel) + 40

            vsbScrollDetalhe.Value = 0
            vsbScrollDetalhe.Max = picDetalhe.Height - picBordaDetalhe.Height
            vsbScrollDetalhe.Enabled = picBordaDetalhe.Height < picDetalhe.Height
            'Trailer
            picBordaTrailer.Width = (120 * locnrMaxColVisivel) + 40

            picBordaTrailer.Height = 900
            picBordaEscalaTrailer.ScaleWidth = (120 * locnrMaxColVisivel) + 40
            subEscalaHorizontal(CShort(picBordaTrailer.Left) + 12.5, 0, CShort(picBordaTrailer.Width), picBordaEscalaTrailer, picEscalaTrailer, LocnrTamanhoRegistro, 1)
            picTrailer.Height = (Val(txtNrRegistrosTrailer.Text) + 1) * 225
            subEscalaVertical(0, picBordaTrailer.Top, picBordaTrailer.Height, picBordaEscalaTrailerV, picEscalaTrailerV, Val(txtNrRegistrosTrailer.Text))
            picBordaTrailer.Width = (120 * locnrMaxColVisivel) + 40

            vsbScrollTrailer.Value = 0
            vsbScrollTrailer.Max = picTrailer.Height - picBordaTrailer.Height
            vsbScrollTrailer.Enabled = picBordaTrailer.Height < picTrailer.Height

        Catch ex As Exception
            ' Any exception in the loading sequence goes to supTrataErro with the Err object.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Dropping onto the header page hides the header field-name label.
    ''' </summary>
    Private Sub panPagina1_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles panPagina1.DragDrop

        Try
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' For the detail page the label is hidden on mouse movement rather than on a drop.
    ''' </summary>
    Private Sub panPagina2_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles panPagina2.MouseMove

        Try
            lblnmCampoDetalhe.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Dropping onto the trailer page hides the trailer field-name label.
    ''' </summary>
    Private Sub panPagina3_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles panPagina3.DragDrop

        Try
            lblnmCampoTrailer.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Each of the following MouseMove handlers hides the field-name label of the section whose
    ''' border it covers.
    ''' </summary>
    Private Sub picBordaDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaDetalhe.MouseMove

        Try
            lblnmCampoDetalhe.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub picBordaGeralDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeralDetalhe.MouseMove

        Try
            lblnmCampoDetalhe.Visible = False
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

    Private Sub picBordaGeralTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeralTrailer.MouseMove

        Try
            lblnmCampoTrailer.Visible = False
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

    Private Sub picBordaTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaTrailer.MouseMove

        Try
            lblnmCampoTrailer.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clicking the detail picture also hides the detail field-name label.
    ''' </summary>
    Private Sub picDetalhe_Click() Handles picDetalhe.Click

        Try
            lblnmCampoDetalhe.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
