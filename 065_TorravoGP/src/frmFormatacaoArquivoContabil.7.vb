' Loads a saved accounting-file layout into the form's editor and hides field-name labels as the
' pointer leaves the field areas. When the layout code loses focus, the form reads that layout's
' summary row into the text boxes, then reads its field rows in record-type, sequence, column
' order. Each field row is appended to TabPosicaoCampo with its line and column scaled by 225 and
' 120, and numeric detail fields are also collected in glbCampoAcumulador. The header, detail and
' trailer panes are then sized from the record length and the record counts. Both lookups filter
' on the integration type, so that field is validated and locked in its own handler first, and Val
' turns an empty type into 0.
Imports System.Drawing.Drawing2D
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary
Imports VBLibrary


Partial Public Class frmFormatacaoArquivoContabil
       Inherits frmBase

       ''' <summary>
       ''' Runs only when the code passes validation and is filled in; both checks exit before the
       ''' hourglass pointer is set, so an invalid code leaves the form unchanged.
       ''' </summary>
       Private Sub mskCdFormatacao_Leave() Handles mskCdFormatacao.Leave
           Try
               If Not supValidaCampo(mskCdFormatacao) Then Exit Sub
               If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub

               VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

               'SQL RESUMIDO - Formatação Integração
               glbSQL = "SELECT * FROM FormatacaoIntegracao"
               ' Both values go through Val, so the text becomes a number before it is joined into
               ' the SQL, and an empty box gives 0.
               glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
               glbSQL = glbSQL & " AND   cdTipoFormatacao = " & Val(mskcdtipointegracao.Text)

               If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbfOpenDynaset, glbPlataforma, snpFormatacao) Then Exit Sub

               ' With no matching row, the text boxes and LocnrTamanhoRegistro keep whatever they
               ' held before, and Copia is not enabled, while Imprime below is enabled in either
               ' case.
               If Not snpFormatacao.EOF Then
                   ' LocnrTamanhoRegistro holds the record length in columns and drives the
                   ' scrollbars and the horizontal scales further down.
                   LocnrTamanhoRegistro = snpFormatacao("nrTamanhoRegistro").Value
                   txtdsFormatacao.Text = snpFormatacao("dsFormatacao").Value
                   txtNrTamanhoRegistro.Text = snpFormatacao("nrTamanhoRegistro").Value
                   txtNrRegistrosHeader.Text = snpFormatacao("nrRegistrosHeader").Value
                   txtNrRegistrosDetalhe.Text = snpFormatacao("nrRegistrosDetalhe").Value
                   txtNrRegistrosTrailer.Text = snpFormatacao("nrRegistrosTrailer").Value
                   txtdsArquivo.Text = snpFormatacao("dsArquivo").Value

                   'SU693 - 07/02/2014
                   sbbButtonBar.ButtonEnabled("Copia") = True

               End If

               snpFormatacao.Close()

               'SU693 - 07/02/2014
               sbbButtonBar.ButtonEnabled("Imprime") = True


               ' Scrollbars are shown only for records longer than 70 columns; shorter records get
               ' no scrollbar changes here.
               If LocnrTamanhoRegistro > 70 Then

                   hsbHeader.Visible = True
                   ' For a 240-column record, Max becomes 241, and the detail and trailer bars get
                   ' a LargeChange of 24.
                   hsbHeader.Max = LocnrTamanhoRegistro + 1
                   hsbHeader.LargeChange = locnrMaxColVisivel / 10
                   hsbHeader.SmallChange = LocnrTamanhoRegistro / 100
                   ' Inside this branch the length always exceeds 70, so the IIf yields 70 and
                   ' each bar starts at column 70.
                   hsbHeader.Value = IIf(LocnrTamanhoRegistro <= 70, LocnrTamanhoRegistro, 70)

                   hsbDetalhe.Visible = True
                   hsbDetalhe.Max = LocnrTamanhoRegistro + 1
                   hsbDetalhe.LargeChange = LocnrTamanhoRegistro / 10
                   hsbDetalhe.SmallChange = LocnrTamanhoRegistro / 100
                   hsbDetalhe.Value = IIf(LocnrTamanhoRegistro <= 70, LocnrTamanhoRegistro, 70)

                   hsbTrailer.Visible = True
                   hsbTrailer.Max = LocnrTamanhoRegistro + 1
                   hsbTrailer.LargeChange = LocnrTamanhoRegistro / 10
                   hsbTrailer.SmallChange = LocnrTamanhoRegistro / 100
                   hsbTrailer.Value = IIf(LocnrTamanhoRegistro <= 70, LocnrTamanhoRegistro, 70)

               End If

               ' Lets pending window messages run, so the newly shown scrollbars and filled text
               ' boxes can repaint before the field rows are loaded.
               VB6Methods.DoEvents6()

               Call subMoveCamposBordero()

               'SQL RESUMIDO - Formatação Arquivo Header
               glbSQL = "SELECT * FROM FormatacaoArquivoIntegracao "
               glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
               glbSQL = glbSQL & " AND   cdTipoFormatacao = " & Val(mskcdtipointegracao.Text)
               ' The ORDER BY groups rows by record type and keeps them in sequence and column
               ' order, which is the order entries are appended to TabPosicaoCampo and passed to
               ' subMontaLayOut.
               glbSQL = glbSQL & " ORDER BY cdTipoRegistro, nrSequenciaTipoRegistro, nrColuna, nrSequencia"

               If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbfOpenDynaset, glbPlataforma, snpFormatacaoArquivo) Then Exit Sub

               'ABRE O ARQUIVO ANTES DE CONSULTAR O CAMPO EXISTENTE
               ReDim glbCampoAcumulador(0)

               ' The accumulator list restarts with one empty slot on each load; TabPosicaoCampo
               ' is not reset here, so new entries go after any that are already present.
               Dim BuscaPosRegistro As Object() = New Object(0) {}

               If Not snpFormatacaoArquivo.EOF Then

                   ' Set only when the layout has at least one field row; Exclui is enabled in the
                   ' same case, subject to the user's permission.
                   locRegistroExiste = True

                   'SU693 - 07/02/2014
                   sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

                   While Not snpFormatacaoArquivo.EOF

                       'CARREGA VETOR
                       ReDim Preserve TabPosicaoCampo(UBound(TabPosicaoCampo) + 1)

                       ' Each new row is written into the slot just added, which
                       ' UBound(TabPosicaoCampo) points to.
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).cdFormatacao = snpFormatacaoArquivo("cdFormatacao").Value
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).cdTipoRegistro = snpFormatacaoArquivo("cdTipoRegistro").Value
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).nrSequenciaTipoRegistro = snpFormatacaoArquivo("nrSequenciaTipoRegistro").Value
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).nrSequencia = snpFormatacaoArquivo("nrSequencia").Value
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).cdCampo = snpFormatacaoArquivo("cdCampo").Value
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).nrLinha = snpFormatacaoArquivo("nrLinha").Value * 225
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).nrColuna = snpFormatacaoArquivo("nrColuna").Value * 120
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).dsCampo = IIf(IsNull(snpFormatacaoArquivo("dsCampo").Value), " ", snpFormatacaoArquivo("dsCampo").Value)    'SELECIONA OS ESPAÇOS PARA NÃO DEIXAR EM BRANCO AS COLUNAS DM E AM DO DISPLAYGRID DA APARENCIA DO MES E DO ANO

                       '-- SD 870 - 11/04/11
                       Select snpFormatacaoArquivo("dsMascaraCampo").Value
                           ' Date masks in English letters are stored in their Portuguese form, so
                           ' YYYYMMDD becomes AAAAMMDD; any other mask is kept unchanged, and a
                           ' null mask becomes a single space.
                           Case "DDMMYYYY"
                               TabPosicaoCampo(UBound(TabPosicaoCampo)).dsMascaraCampo = "DDMMAAAA"
                           Case "YYYYMMDD"
                               TabPosicaoCampo(UBound(TabPosicaoCampo)).dsMascaraCampo = "AAAAMMDD"
                           Case "DDMMYY"
                               TabPosicaoCampo(UBound(TabPosicaoCampo)).dsMascaraCampo = "DDMMAA"
                           Case "YYMMDD"
                               TabPosicaoCampo(UBound(TabPosicaoCampo)).dsMascaraCampo = "AAMMDD"
                           Case Else
                               TabPosicaoCampo(UBound(TabPosicaoCampo)).dsMascaraCampo = IIf(IsNull(snpFormatacaoArquivo("dsMascaraCampo").Value), " ", snpFormatacaoArquivo("dsMascaraCampo").Value)
                       End Select
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).nrTamanhoCampo = snpFormatacaoArquivo("nrTamanhoCampo").Value
                       ' The decimal count and the field type both come from the field code, not
                       ' from the row; the type is what the accumulator check below tests for "N".
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).nrDecimaisCampo = Val(funPegaNumeroDecimais(snpFormatacaoArquivo("cdCampo").Value))
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).tpCampo = funPegaTipoCampo(snpFormatacaoArquivo("cdCampo").Value)

                       TabPosicaoCampo(UBound(TabPosicaoCampo)).sqQuebra = snpFormatacaoArquivo("sqQuebra").Value


                       ' Null accumulator numbers and null contents become 0, so later code always
                       ' gets a number.
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).nrCampoAcumulador = IIf(IsNull(snpFormatacaoArquivo("nrCampoAcumulador").Value), 0, snpFormatacaoArquivo("nrCampoAcumulador").Value)
                       TabPosicaoCampo(UBound(TabPosicaoCampo)).vlConteudo = IIf(IsNull(snpFormatacaoArquivo("vlConteudo").Value), 0, snpFormatacaoArquivo("vlConteudo").Value)
                       ' Called once per row, after the entry is fully filled, so it works with
                       ' the entry just added; a null record type is drawn as type 1.
                       Call subMontaLayOut(IIf(IsNull(snpFormatacaoArquivo("cdTipoRegistro").Value), 1, snpFormatacaoArquivo("cdTipoRegistro").Value))

                       'CARREGA OS CAMPOS ACUMULADOS 
                       If snpFormatacaoArquivo("cdTipoRegistro").Value = 2 Then
                           ' Only detail rows whose field code is below 9000 and whose type is
                           ' numeric are collected. The current last slot is filled and then a new
                           ' one is added, so the list always ends with one empty entry; for
                           ' example, two qualifying fields give three slots.
                           If (snpFormatacaoArquivo("cdCampo").Value < 9000) And (TabPosicaoCampo(UBound(TabPosicaoCampo)).tpCampo = "N") Then
                               glbCampoAcumulador(UBound(glbCampoAcumulador)).nrCampoAcumulador = snpFormatacaoArquivo("cdCampo").Value
                               glbCampoAcumulador(UBound(glbCampoAcumulador)).dsCampoAcumulador = snpFormatacaoArquivo("dsCampo").Value
                               ReDim Preserve glbCampoAcumulador(UBound(glbCampoAcumulador) + 1)
                           End If
                       End If

                       ' MoveNext must stay inside the loop, or the same row would be appended
                       ' over and over.
                       snpFormatacaoArquivo.MoveNext()

                   End While
               End If

               snpFormatacaoArquivo.Close()

               ' Locks the code once it is loaded, so the shown layout cannot be swapped for
               ' another in the middle of an edit.
               mskCdFormatacao.Enabled = False


               'SU693 - 07/02/2014
               sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

               'NECESSÁRIO PARA USO NA ROTINA GRAVA E IMPRIME
               glbhWnd = hWnd

               VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

               glbParametro1 = "frmFormatacaoArquivoContabil"      'Utilizada na Barra de Ferramentas de Campos (Alterar no Default Form)
               barraCampos.Show()

               locJanelaAtiva = True
               ' Every border width uses 120 per visible column plus 40, which matches the column
               ' factor used for field positions.
               picBordaHeader.Width = 120 * locnrMaxColVisivel + 40
               ' A height of 900 is four 225-high lines, which is the border the existing comment
               ' calls three lines.
               picBordaHeader.Height = 900     'SETA O TAMANHO DO CABEÇALHO PARA 3 LINHAS


               picBordaEscalaHeader.ScaleWidth = 120 * locnrMaxColVisivel + 40

               ' The horizontal scale starts 12.5 units to the right of the border's left edge and
               ' covers the whole record length.
               Call subEscalaHorizontal(picBordaHeader.Left + 12.5, 0, picBordaHeader.Width, picBordaEscalaHeader, picEscalaHeader, LocnrTamanhoRegistro, 1)

               'AJUSTA ALTURA DO QUADRO PARA TER O BORDA
               picHeader.Height = (Val(txtNrRegistrosHeader.Text) + 1) * 225

               Call subEscalaVertical(0, picBordaHeader.Top, picBordaHeader.Height, picBordaEscalaHeaderV, picEscalaHeaderV, Val(txtNrRegistrosHeader.Text))

               'MODIFICADO EM 02/04/2002 PARA ADAPTAR A ESCALA VERTICAL EM RELAÇÃO A BORDA
               picBordaHeader.Width = 120 * locnrMaxColVisivel + 40

               ' The position is reset to 0 before Max changes, so it stays inside the new range.
               vsbScrollHeader.Value = 0
               vsbScrollHeader.Max = picHeader.Height - picBordaHeader.Height
               ' Scrolling is enabled only when the content is taller than its 900-high border;
               ' when they are equal, Max is 0 and the bar is disabled.
               vsbScrollHeader.Enabled = IIf(picBordaHeader.Height >= picHeader.Height, False, True)

               '---------------------------------------------------------------------------------
               'SETA AS CORDENADAS DOS CAMPOS DETALHES
               picBordaDetalhe.Width = 120 * locnrMaxColVisivel + 40
               picBordaDetalhe.Height = 900

               picBordaEscalaDetalhe.ScaleWidth = 120 * locnrMaxColVisivel + 40
               ' Same layout as the header, but here the left edge and width are passed through
               ' CShort.
               Call subEscalaHorizontal(CShort(picBordaDetalhe.Left) + 12.5, 0, CShort(picBordaDetalhe.Width), picBordaEscalaDetalhe, picEscalaDetalhe, LocnrTamanhoRegistro, 1)   'AJUSTA ALTURA DO QUADRO PARA TER O BORDA

               'AJUSTA ALTURA DO QUADRO PARA TER O BORDA
               picDetalhe.Height = (Val(txtNrRegistrosDetalhe.Text) + 1) * 225
               Call subEscalaVertical(0, picBordaDetalhe.Top, picBordaDetalhe.Height, picBordaEscalaDetalheV, picEscalaDetalheV, Val(txtNrRegistrosDetalhe.Text)) 'MODIFICADO EM 02/04/2002 PARA ADAPTAR A ESCALA VERTICAL EM RELAÇÃO A BORDA
               picBordaDetalhe.Width = 120 * locnrMaxColVisivel + 40

               vsbScrollDetalhe.Value = 0
               ' The scroll range is the part of the detail content that does not fit in the
               ' border.
               vsbScrollDetalhe.Max = picDetalhe.Height - picBordaDetalhe.Height 'SCROLL DO DETALHE
               vsbScrollDetalhe.Enabled = IIf(picBordaDetalhe.Height >= picDetalhe.Height, False, True)

               '---------------------------------------------------------------------------------
               'SETA AS CORDENADAS DOS CAMPOS TRAILER
               picBordaTrailer.Width = 120 * locnrMaxColVisivel + 40
               picBordaTrailer.Height = 900

               picBordaEscalaTrailer.ScaleWidth = 120 * locnrMaxColVisivel + 40
               ' The trailer repeats the detail sizing: a horizontal scale over the record length,
               ' then the height from the trailer record count.
               Call subEscalaHorizontal(CShort(picBordaTrailer.Left) + 12.5, 0, CShort(picBordaTrailer.Width), picBordaEscalaTrailer, picEscalaTrailer, LocnrTamanhoRegistro, 1)   'AJUSTA ALTURA DO QUADRO PARA TER O BORDA

               'AJUSTA ALTURA DO QUADRO PARA TER O BORDA
               picTrailer.Height = (Val(txtNrRegistrosTrailer.Text) + 1) * 225

               Call subEscalaVertical(0, picBordaTrailer.Top, picBordaTrailer.Height, picBordaEscalaTrailerV, picEscalaTrailerV, Val(txtNrRegistrosTrailer.Text))   'MODIFICADO EM 02/04/2002 PARA ADAPTAR A ESCALA VERTICAL EM RELAÇÃO A BORDA
               picBordaTrailer.Width = 120 * locnrMaxColVisivel + 40

               vsbScrollTrailer.Value = 0
               ' With no trailer records, the height is 225, which is below the border, so the Max
               ' computed here is negative and the bar is disabled.
               vsbScrollTrailer.Max = picTrailer.Height - picBordaTrailer.Height ' SCROLL DO TRAILER
               vsbScrollTrailer.Enabled = IIf(picBordaTrailer.Height >= picTrailer.Height, False, True)


               Exit Sub
           Catch ex As Exception
               ' Any error, including a database failure, is passed to supTrataErro and ends the
               ' load wherever it stopped.
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       Private Sub mskcdtipointegracao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdtipointegracao.KeyDown
           Try
               Select Case KeyCode
               End Select
           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       Private Sub mskcdtipointegracao_Leave() Handles mskcdtipointegracao.Leave
           Try
               If Not supValidaCampo(mskcdtipointegracao) Then Exit Sub
               If Not supCampoPreenchido(mskcdtipointegracao) Then Exit Sub

               ' An empty description is taken to mean that the type code was not found in
               ' TipoIntegracao.
               lbldsTipoIntegracao.Caption = BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao", "")

               If lbldsTipoIntegracao.Caption = "" Then
                   Call supSMsgBox("Tipo de Integração Inexistente!", vbExclamation + vbApplicationModal)
                   mskcdtipointegracao.Text = ""
                   ' Clears the bad code and sends focus back, so the user cannot go on with an
                   ' unknown type.
                   Call supVoltaCampo(mskcdtipointegracao)
                   Exit Sub
               End If

               ' Stores the accepted type in a global, then locks the field, so the layout lookups
               ' always use this fixed type.
               GlbTipoIntegracao = mskcdtipointegracao.Text
               mskcdtipointegracao.Enabled = False

               Exit Sub
           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       ''' <summary>
       ''' Dropping a dragged item onto the header page only hides the header field-name label.
       ''' </summary>
       Private Sub panPagina1_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles panPagina1.DragDrop
           Try
               lblnmCampoHeader.Visible = False

           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       ''' <summary>
       ''' These handlers hide the label of their section (header, detail or trailer) when the
       ''' pointer moves over, is dropped on, or clicks the areas around that section's fields, so
       ''' the name shows only while the pointer is over a field.
       ''' </summary>
       Private Sub panPagina2_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles panPagina2.MouseMove
           Try
               'SD 953 -  10/02/12 - ÁREA DOS CAMPOS
               lblnmCampoDetalhe.Visible = False
           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       Private Sub panPagina3_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles panPagina3.DragDrop
           Try
               lblnmCampoTrailer.Visible = False 'SD 953 -  10/02/12 - ÁREA DOS CAMPOS

           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       Private Sub picBordaDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaDetalhe.MouseMove
           Try
               'SD 953 -  10/02/12 - ÁREA DOS CAMPOS
               lblnmCampoDetalhe.Visible = False
           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       Private Sub picBordaGeralDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeralDetalhe.MouseMove
           Try
               'SD 953 -  10/02/12 - ÁREA DOS CAMPOS
               lblnmCampoDetalhe.Visible = False
           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       Private Sub picBordaGeralHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeralHeader.MouseMove
           Try
               'SD 953 -  10/02/12 - ÁREA DOS CAMPOS
               lblnmCampoHeader.Visible = False
           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       Private Sub picBordaGeralTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeralTrailer.MouseMove
           Try
               'SD 953 -  10/02/12 - ÁREA DOS CAMPOS
               lblnmCampoTrailer.Visible = False
           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       Private Sub picBordaHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaHeader.MouseMove
           Try
               'SD 953 -  10/02/12 - ÁREA DOS CAMPOS
               lblnmCampoHeader.Visible = False
           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       Private Sub picBordaTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaTrailer.MouseMove
           Try
               'SD 953 -  10/02/12 - ÁREA DOS CAMPOS
               lblnmCampoTrailer.Visible = False
           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

       ''' <summary>
       ''' Clicking the detail pane itself also hides the detail label.
       ''' </summary>
       Private Sub picDetalhe_Click() Handles picDetalhe.Click
           Try
               'SD 953 - 10/02/12 - ÁREA DO POSICIONAMENTO DELES 
               lblnmCampoDetalhe.Visible = False
           Catch ex As Exception
               Call supTrataErro(Err, Nothing)
               Exit Sub
           End Try
       End Sub

   End Class
