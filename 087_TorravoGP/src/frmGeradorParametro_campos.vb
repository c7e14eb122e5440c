' Lets the user edit one field of the header, detail or trailer layout and redraws that field, and
' also shows or hides the field bar and sizes the header and detail print areas. ParametroCampo
' copies the field's TabPosicaoCampo entry into the shared glbParametroCampoGerador record. It
' then opens frmGeradorCampo modally and reads the same record back once the dialog returns, so
' the record must be filled before Show(1) and read only after it. After the dialog it either
' deletes the field or rebuilds its repetition labels, placeholder text, verba code and position.
' The two AjustaPicImpressao methods turn requested row and column counts into a sized, scaled and
' scrollable print area.
Imports SUControls
Imports SULibrary
Imports GeradorForms
Imports VBLibrary
Partial Public Class frmGeradorParametro
    Inherits frmBase

#Region " LABELS "

    ' *********************************************************************
    ' Controles de Label Dinamicos
    '
    ' *********************************************************************

#End Region

    ''' <summary>
    ''' Index selects the same entry in TabPosicaoCampo and in the label array for the record type.
    ''' PTipoRegistro 1, 2 and 3 pick the header, detail and trailer labels; any other value leaves
    ''' every label untouched. PDescricao is the ByRef output that receives the placeholder text for
    ''' the label, and it is left unchanged when the field is deleted or an error occurs.
    ''' </summary>
    Private Sub ParametroCampo(ByVal Index As Integer, ByRef PDescricao As String, ByVal PTipoRegistro As Integer)

        Dim PNMCORFONTE As Integer
        Dim PNMCORFUNDO As Integer
        Dim nrRep As Integer
        Dim aLin As Single

        Try
            glbControl = sbbButtonBar.Buttons.Item("Grava")
            'Controle para Impressão de Campo na Tela
            glbParametroCampoGerador.nmTabela = TabPosicaoCampo(Index).nmTabela
            ' The field code goes into nrCampoBoletim, and the later checks against 9999, 8005,
            ' 8006 and the 9018 to 9023 XML codes all read it from there.
            glbParametroCampoGerador.nrCampoBoletim = TabPosicaoCampo(Index).cdCampo
            glbParametroCampoGerador.dsCampo = TabPosicaoCampo(Index).dsCampo
            glbParametroCampoGerador.vlTamanhoCampo = TabPosicaoCampo(Index).nrTamanhoCampo
            glbParametroCampoGerador.vlDecimaisCampo = TabPosicaoCampo(Index).nrDecimaisCampo
            glbParametroCampoGerador.inMascaraCampo = TabPosicaoCampo(Index).dsMascaraCampo
            glbParametroCampoGerador.tpCampo = TabPosicaoCampo(Index).tpCampo
            glbParametroCampoGerador.nrRepeticoes = TabPosicaoCampo(Index).nrRepeticoes
            glbParametroCampoGerador.inRepeteRegistro = TabPosicaoCampo(Index).inRepeteRegistro
            glbParametroCampoGerador.nrLinha = TabPosicaoCampo(Index).nrLinha
            glbParametroCampoGerador.nrColuna = TabPosicaoCampo(Index).nrColuna
            'Controle de Acumulador
            glbParametroCampoGerador.nrCampoAcumulador = TabPosicaoCampo(Index).nrCampoAcumulador
            glbParametroCampoGerador.nrSeqCampoAcumulador = TabPosicaoCampo(Index).nrSeqCampoAcumulador
            ' Controle de Constante
            glbParametroCampoGerador.vlConteudo = TabPosicaoCampo(Index).vlConteudo
            glbParametroCampoGerador.inAlinhamento = TabPosicaoCampo(Index).inAlinhamento
            ' Controle de Centro de Custo/Centro de Responsabilidade/Conta Custo/Rubrica
            glbParametroCampoGerador.cdVerbaEspecifica = TabPosicaoCampo(Index).cdVerba
            ' Controle de Estruturas
            glbParametroCampoGerador.cdFormatacao = TabPosicaoCampo(Index).cdFormatacao
            glbParametroCampoGerador.cdTipoFormatacao = TabPosicaoCampo(Index).cdTipoFormatacao
            ' Controle Tipo de Reg para Arq Magnetico
            glbParametroCampoGerador.cdTipoRegistro = TabPosicaoCampo(Index).cdTipoRegistro
            glbParametroCampoGerador.nrSequenciaTipoRegistro = TabPosicaoCampo(Index).nrSequenciaTipoRegistro
            glbParametroCampoGerador.nrSequencia = TabPosicaoCampo(Index).nrSequencia
            ' Campo FORMULA
            glbParametroCampoGerador.dsFormula = TabPosicaoCampo(Index).dsFormula
            ' classificação 
            glbParametroCampoGerador.nrClassificacao = TabPosicaoCampo(Index).nrClassificacao
            glbParametroCampoGerador.tpClassificacao = TabPosicaoCampo(Index).tpClassificacao
            glbParametroCampoGerador.nrTabelaVariavel = TabPosicaoCampo(Index).nrTabelaVariavel

            ' The label's current colours are saved as OLE integers so they can be restored after
            ' the dialog, and the background is set to QBColor(1) while the field is being edited.
            If PTipoRegistro = 1 Then
                PNMCORFONTE = VB6Support.ToOleColor6(lbldsCampoHeader.Item(Index).ForeColor)
                PNMCORFUNDO = VB6Support.ToOleColor6(lbldsCampoHeader(Index).BackColor)
                lbldsCampoHeader(Index).BackColor = VB6Support.FromOleColor6(QBColor(1))
            End If

            If PTipoRegistro = 2 Then
                PNMCORFONTE = VB6Support.ToOleColor6(lbldsCampoDetalhe.Item(Index).ForeColor)
                PNMCORFUNDO = VB6Support.ToOleColor6(lbldsCampoDetalhe(Index).BackColor)
                lbldsCampoDetalhe(Index).BackColor = VB6Support.FromOleColor6(QBColor(1))
            End If

            If PTipoRegistro = 3 Then
                PNMCORFONTE = VB6Support.ToOleColor6(lbldsCampoTrailer.Item(Index).ForeColor)
                PNMCORFUNDO = VB6Support.ToOleColor6(lbldsCampoTrailer(Index).BackColor)
                lbldsCampoTrailer(Index).BackColor = VB6Support.FromOleColor6(QBColor(1))
            End If

            'carrega repetição
            If TabPosicaoCampo(Index).nrRepeticoes Then
                ' Any nonzero repetition count counts as True here. The field's existing
                ' repetition labels are handed to DescarregaObjeto before editing because new ones
                ' are loaded from the edited count further down.
                DescarregaObjeto(Index, False, PTipoRegistro)
            End If

            ' Se for o campo ----

            If glbParametroCampoGerador.nrCampoBoletim = 9999 Or glbParametroCampoGerador.nrCampoBoletim = 8005 Or glbParametroCampoGerador.nrCampoBoletim = 8006 Then
                ' Codes 9999, 8005 and 8006 always enter the dialog with exactly one repetition,
                ' whatever is stored in the table.
                glbParametroCampoGerador.nrRepeticoes = 1
            End If

            Dim detalhe As Integer = 0

            Dim lo As Integer
            Dim tp As Integer
            ' Counts every entry, this field included, that has the same cdTipoRegistro and a code
            ' below 9000. For example, entries of that type coded 10, 20, 9999 and 30 give
            ' nrCampoDetalhe = 3.
            For tp = 0 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
                If TabPosicaoCampo(tp).cdTipoRegistro = glbParametroCampoGerador.cdTipoRegistro And TabPosicaoCampo(tp).cdCampo < 9000 Then
                    detalhe = detalhe + 1
                End If
            Next
            glbParametroCampoGerador.nrCampoDetalhe = detalhe
            ' A blank formula and "&#" are both normalised to "& #", which the verba logic below
            ' treats as "no formula".
            If Trim(glbParametroCampoGerador.dsFormula) = "&#" Then
                glbParametroCampoGerador.dsFormula = "& #"
            End If

            If Trim(glbParametroCampoGerador.dsFormula) = "" Then
                glbParametroCampoGerador.dsFormula = "& #"
            End If

            ' o detalhe todo relativo a glbParametroCampoGerador é limpo no frmPrint_click.
            frmGeradorCampo.Show(1, Nothing)


            ' The same normalisation runs again on whatever formula the dialog left behind.
            If Trim(glbParametroCampoGerador.dsFormula) = "&#" Then
                glbParametroCampoGerador.dsFormula = "& #"
            End If
            If Trim(glbParametroCampoGerador.dsFormula) = "" Then
                glbParametroCampoGerador.dsFormula = "& #"
            End If
            ' Encerrada a manipulação dos dados retorna a cor original do CAMPO

            If PTipoRegistro = 1 Then
                ' Puts back the colours saved before the dialog, so the highlight lasts only while
                ' editing.
                lbldsCampoHeader.Item(Index).ForeColor = VB6Support.FromOleColor6(PNMCORFONTE)
                lbldsCampoHeader.Item(Index).BackColor = VB6Support.FromOleColor6(PNMCORFUNDO)
            End If

            If PTipoRegistro = 2 Then
                lbldsCampoDetalhe.Item(Index).ForeColor = VB6Support.FromOleColor6(PNMCORFONTE)
                lbldsCampoDetalhe.Item(Index).BackColor = VB6Support.FromOleColor6(PNMCORFUNDO)
            End If

            If PTipoRegistro = 3 Then
                lbldsCampoTrailer.Item(Index).ForeColor = VB6Support.FromOleColor6(PNMCORFONTE)
                lbldsCampoTrailer.Item(Index).BackColor = VB6Support.FromOleColor6(PNMCORFUNDO)
            End If

            ' Alignment is written back before the deletion check, so it is the only edited value
            ' stored when the dialog reports CN_EXCLUI.
            TabPosicaoCampo(Index).inAlinhamento = glbParametroCampoGerador.inAlinhamento

            If glbParametroCampoGerador.inOperacao = CN_EXCLUI Then
                ' On deletion, any entry whose nrCampoAcumulador equals this field's
                ' nrSeqCampoAcumulador loses its link (set to 0). The loop starts at entry 1. The
                ' accumulator list is then reloaded and the label removed, and Exit Sub skips all
                ' redrawing.
                For lo = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
                    If TabPosicaoCampo(Index).nrSeqCampoAcumulador = TabPosicaoCampo(lo).nrCampoAcumulador Then
                        TabPosicaoCampo(lo).nrSeqCampoAcumulador = 0
                    End If
                Next
                Call CarregaCamposAcumuladores()

                If PTipoRegistro = 1 Then ExcluirLabelHeader(Index)
                If PTipoRegistro = 2 Then ExcluirLabelDetalhe(Index)
                If PTipoRegistro = 3 Then ExcluirLabelTrailer(Index)

                Exit Sub
            End If

            ' Copies the edited values back into the table entry. Decimals and type are not copied
            ' back, so they keep their table values.
            TabPosicaoCampo(Index).cdFormatacao = glbParametroCampoGerador.cdFormatacao
            TabPosicaoCampo(Index).cdTipoFormatacao = glbParametroCampoGerador.cdTipoFormatacao
            TabPosicaoCampo(Index).cdTipoRegistro = glbParametroCampoGerador.cdTipoRegistro
            TabPosicaoCampo(Index).nrSequenciaTipoRegistro = glbParametroCampoGerador.nrSequenciaTipoRegistro
            TabPosicaoCampo(Index).nrSequencia = glbParametroCampoGerador.nrSequencia
            TabPosicaoCampo(Index).nrTamanhoCampo = glbParametroCampoGerador.vlTamanhoCampo
            TabPosicaoCampo(Index).dsCampo = glbParametroCampoGerador.dsCampo
            TabPosicaoCampo(Index).dsMascaraCampo = glbParametroCampoGerador.inMascaraCampo
            TabPosicaoCampo(Index).nrRepeticoes = glbParametroCampoGerador.nrRepeticoes
            TabPosicaoCampo(Index).inRepeteRegistro = glbParametroCampoGerador.inRepeteRegistro
            TabPosicaoCampo(Index).nrLinha = glbParametroCampoGerador.nrLinha
            TabPosicaoCampo(Index).nrColuna = glbParametroCampoGerador.nrColuna
            'Tratamento de Acumulador
            TabPosicaoCampo(Index).nrCampoAcumulador = glbParametroCampoGerador.nrCampoAcumulador
            TabPosicaoCampo(Index).nrSeqCampoAcumulador = glbParametroCampoGerador.nrSeqCampoAcumulador
            ' Tratamento de Constante
            TabPosicaoCampo(Index).vlConteudo = glbParametroCampoGerador.vlConteudo

            ' FORA DA TELA
            ' CRIA UM LABEL, SEM AS CARACTERISTICAS DO CAMPO,  
            ' PARA REPRESENTAR CADA REPETIÇÃO DO CAMPO
            If TabPosicaoCampo(Index).nrRepeticoes Then
                ' For n repetitions, n − 1 extra labels copy the original's size and caption,
                ' since the original is the first occurrence. locIndexOBJ is one counter shared by
                ' all three label arrays and only ever grows. Tag holds the owning field's Index,
                ' and ListaCamposRepeticao records each new label with its record type.
                If PTipoRegistro = 1 Then
                    aLin = lbldsCampoHeader.Item(Index).Left

                    For nrRep = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                        locIndexOBJ += 1
                        Call Me.lblRepeticoesHeader.Load(locIndexOBJ)
                        ' The If yields nrRep either way, so copy k sits k row heights below the
                        ' original. With Top 300, AlturaDaLinha 240 and 3 repetitions, the copies
                        ' land at 540 and 780.
                        lblRepeticoesHeader.Item(locIndexOBJ).Top = lbldsCampoHeader.Item(Index).Top + (AlturaDaLinha * If(nrRep = 1, 1, nrRep))
                        lblRepeticoesHeader.Item(locIndexOBJ).Left = aLin
                        lblRepeticoesHeader.Item(locIndexOBJ).Height = lbldsCampoHeader.Item(Index).Height
                        lblRepeticoesHeader.Item(locIndexOBJ).Width = lbldsCampoHeader.Item(Index).Width
                        lblRepeticoesHeader.Item(locIndexOBJ).Caption = lbldsCampoHeader.Item(Index).Caption
                        lblRepeticoesHeader.Item(locIndexOBJ).Visible = True
                        lblRepeticoesHeader.Item(locIndexOBJ).Tag = Index

                        AdicionaItemRepeticao(ListaCamposRepeticao, Index, 1, locIndexOBJ)
                    Next nrRep
                ElseIf PTipoRegistro = 2 Then
                    aLin = lbldsCampoDetalhe(Index).Left

                    ' The detail area grows when the repetitions exceed the declared record count.
                    ' For example, with 5 repetitions and AlturaDaLinha 240, the count becomes 5
                    ' and the height becomes 6 × 240 = 1440.
                    If Val(txtNrRegistrosDetalhe.Text) < TabPosicaoCampo(Index).nrRepeticoes Then
                        txtNrRegistrosDetalhe.Text = TabPosicaoCampo(Index).nrRepeticoes
                        picDetalhe.Height = (CInt(txtNrRegistrosDetalhe.Text) + 1) * AlturaDaLinha

                        EscalaVertical(0, picBordaDetalhe.Top, picBordaDetalhe.Height, picBordaEscalaDetalheV, picEscalaDetalheV, txtNrRegistrosDetalhe.Text)

                        vsbScrollDetalhe.Value = 0
                        ' The scroll range is the content height minus the visible border height.
                        ' Scrolling is enabled only when the content is taller than the border.
                        vsbScrollDetalhe.Maximum = picDetalhe.Height - picBordaDetalhe.Height
                        vsbScrollDetalhe.Enabled = picBordaDetalhe.Height < picDetalhe.Height
                    End If

                    For nrRep = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                        locIndexOBJ += 1
                        Call Me.lblRepeticoesDetalhe.Load(locIndexOBJ)

                        lblRepeticoesDetalhe.Item(locIndexOBJ).Top = lbldsCampoDetalhe.Item(Index).Top + (AlturaDaLinha * If(nrRep = 1, 1, nrRep))
                        lblRepeticoesDetalhe.Item(locIndexOBJ).Left = aLin
                        lblRepeticoesDetalhe.Item(locIndexOBJ).Height = lbldsCampoDetalhe.Item(Index).Height
                        lblRepeticoesDetalhe.Item(locIndexOBJ).Width = lbldsCampoDetalhe.Item(Index).Width
                        lblRepeticoesDetalhe.Item(locIndexOBJ).Caption = lbldsCampoDetalhe.Item(Index).Caption
                        lblRepeticoesDetalhe.Item(locIndexOBJ).Visible = True
                        lblRepeticoesDetalhe.Item(locIndexOBJ).Tag = Index

                        AdicionaItemRepeticao(ListaCamposRepeticao, Index, 2, locIndexOBJ)
                    Next nrRep
                Else
                    aLin = lbldsCampoTrailer.Item(Index).Left

                    For nrRep = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                        locIndexOBJ += 1
                        Call Me.lblRepeticoesTrailer.Load(locIndexOBJ)

                        ' Trailer copies keep the original's Top, so they are stacked on the same
                        ' spot rather than offset by rows.
                        lblRepeticoesTrailer.Item(locIndexOBJ).Top = lbldsCampoTrailer.Item(Index).Top
                        lblRepeticoesTrailer.Item(locIndexOBJ).Left = aLin
                        lblRepeticoesTrailer.Item(locIndexOBJ).Height = lbldsCampoTrailer.Item(Index).Height
                        lblRepeticoesTrailer.Item(locIndexOBJ).Width = lbldsCampoTrailer.Item(Index).Width
                        lblRepeticoesTrailer.Item(locIndexOBJ).Caption = lbldsCampoTrailer.Item(Index).Caption
                        lblRepeticoesTrailer.Item(locIndexOBJ).Visible = True
                        lblRepeticoesTrailer.Item(locIndexOBJ).Tag = Index

                        AdicionaItemRepeticao(ListaCamposRepeticao, Index, 3, locIndexOBJ)
                    Next nrRep
                End If
            End If

            ' Numeric, date and hour types get FormataCampo output built from size, decimals, mask
            ' and alignment. Other types fall through to the constant and mask rules below.
            Select Case TabPosicaoCampo(Index).tpCampo
                Case "N"
                    PDescricao = FormataCampo(TabPosicaoCampo(Index).nrTamanhoCampo, TabPosicaoCampo(Index).nrDecimaisCampo, TabPosicaoCampo(Index).dsMascaraCampo, TabPosicaoCampo(Index).inAlinhamento)
                Case "D"
                    PDescricao = FormataCampo(TabPosicaoCampo(Index).nrTamanhoCampo, TabPosicaoCampo(Index).nrDecimaisCampo, TabPosicaoCampo(Index).dsMascaraCampo, TabPosicaoCampo(Index).inAlinhamento)
                Case "H"
                    PDescricao = FormataCampo(TabPosicaoCampo(Index).nrTamanhoCampo, TabPosicaoCampo(Index).nrDecimaisCampo, TabPosicaoCampo(Index).dsMascaraCampo, TabPosicaoCampo(Index).inAlinhamento)
                Case Else
                    ' CAMPO DE MASCARA ESTATICO ( CONSTANTE ) OU ÁREA LIVRE.
                    If TabPosicaoCampo(Index).cdCampo = 9999 Or TabPosicaoCampo(Index).cdCampo = 9008 Then
                        PDescricao = TabPosicaoCampo(Index).dsCampo

                    ElseIf Trim(glbParametroCampoGerador.inMascaraCampo) <> "" Then

                        ' No caso de id/nome/cpf do Boletim. CUIDADO!!
                        Select Case glbParametroCampoGerador.inMascaraCampo
                            Case "Maiúsculas"
                                PDescricao = VB6Methods.String6(TabPosicaoCampo(Index).nrTamanhoCampo, "X")
                            Case "Minúsculas"
                                PDescricao = VB6Methods.String6(TabPosicaoCampo(Index).nrTamanhoCampo, "X")
                            Case "Maiúsculas e Minúsculas"
                                PDescricao = VB6Methods.String6(TabPosicaoCampo(Index).nrTamanhoCampo, "X")
                            Case Else
                                PDescricao = FormataCampo(TabPosicaoCampo(Index).nrTamanhoCampo, 0, TabPosicaoCampo(Index).dsMascaraCampo, TabPosicaoCampo(Index).inAlinhamento)
                        End Select
                    Else
                        PDescricao = VB6Methods.String6(TabPosicaoCampo(Index).nrTamanhoCampo, "X")
                    End If
            End Select


            ' Codes 198, 250, 259, 217 and 220 always take the verba chosen in the dialog. Other
            ' fields take it only when there is no formula.
            Select Case glbParametroCampoGerador.nrCampoBoletim
                Case 198, 250
                    TabPosicaoCampo(Index).cdVerba = glbParametroCampoGerador.cdVerbaEspecifica
                Case 259 ' dsinRotorInformadoNoOrgao
                    TabPosicaoCampo(Index).cdVerba = glbParametroCampoGerador.cdVerbaEspecifica
                Case 217
                    TabPosicaoCampo(Index).cdVerba = glbParametroCampoGerador.cdVerbaEspecifica
                Case 220

                    TabPosicaoCampo(Index).cdVerba = glbParametroCampoGerador.cdVerbaEspecifica
                Case Else
                    If glbParametroCampoGerador.dsFormula = "" Or Trim(glbParametroCampoGerador.dsFormula) = "& #" Then
                        TabPosicaoCampo(Index).cdVerba = glbParametroCampoGerador.cdVerbaEspecifica

                    Else
                        ' Otherwise the verba is read as the four characters starting at position
                        ' 7 of the formula. Text there that cannot convert to Short throws, and
                        ' the Catch then skips the remaining steps.
                        TabPosicaoCampo(Index).cdVerba = CType(Mid(glbParametroCampoGerador.dsFormula, 7, 4), Short)
                    End If
            End Select

            TabPosicaoCampo(Index).dsFormula = glbParametroCampoGerador.dsFormula
            TabPosicaoCampo(Index).nrClassificacao = glbParametroCampoGerador.nrClassificacao
            TabPosicaoCampo(Index).tpClassificacao = glbParametroCampoGerador.tpClassificacao
            TabPosicaoCampo(Index).nrTabelaVariavel = glbParametroCampoGerador.nrTabelaVariavel

            ' Gerar Tags do XML 
            If glbParametroCampoGerador.nrCampoBoletim = 9018 Or _
               glbParametroCampoGerador.nrCampoBoletim = 9019 Or _
               glbParametroCampoGerador.nrCampoBoletim = 9022 Or _
               glbParametroCampoGerador.nrCampoBoletim = 9023 Then
                ' Codes 9018, 9019, 9022 and 9023 also pass the stored code, line, size and
                ' description to funGeraTagXML.
                Call funGeraTagXML(TabPosicaoCampo(Index).cdCampo, TabPosicaoCampo(Index).nrLinha, TabPosicaoCampo(Index).nrTamanhoCampo, TabPosicaoCampo(Index).dsCampo)
            End If

            Dim positionX As Integer, positionY As Integer
            ' Moving the label comes last so that it uses the row and column just written back
            ' from the dialog.
            positionX = ObterPixelFromColuna(TabPosicaoCampo(Index).nrColuna)
            positionY = ObterPixelFromLinha(TabPosicaoCampo(Index).nrLinha)

            If PTipoRegistro = 1 Then
                MoverLabelHeader(Index, positionX, positionY)
            End If

            If PTipoRegistro = 2 Then
                MoverLabelDetalhe(Index, positionX, positionY)
            End If

            If PTipoRegistro = 3 Then
                MoverLabelTrailer(Index, positionX, positionY)
            End If
        Catch ex As Exception
            ' Any exception is passed to supTrataErro through Err and ends the method at that
            ' point. Steps after the failure, such as the colour restore, do not run.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The field bar is shown only while the header, detail or trailer tab is selected. Its data is
    ''' loaded before Show so that it opens already filled.
    ''' </summary>
    Private Sub MostraBarraDeCampos()
        Try
            If picTabs.SelectedIndex = CInt(eTabTexto.tabHeader) Or _
                     picTabs.SelectedIndex = CInt(eTabTexto.tabDetalhe) Or _
                     picTabs.SelectedIndex = CInt(eTabTexto.tabTrailer) Then

                geradorBarraCampos.CarregarDados()
                geradorBarraCampos.Show()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub EscondeBarraDeCampos()
        Try
            ' The Nothing check lets this run before the field bar has ever been created.
            If Not geradorBarraCampos Is Nothing Then geradorBarraCampos.Hide()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A zero count is first replaced by the default and then capped, so the default is capped too.
    ''' For example, 0 rows becomes NrPadraoDeLinhas, and a request above NrMaxLinhasHeader becomes
    ''' NrMaxLinhasHeader. The scales and scroll bar are rebuilt after resizing because they read
    ''' the border's new size.
    ''' </summary>
    Private Sub AjustaPicImpressaoHeader(ByVal qtdLinhas As Integer, ByVal qtdColunas As Integer)
        Try
            qtdColunas = If(qtdColunas = 0, NrPadraoDeColunas, qtdColunas)
            qtdLinhas = If(qtdLinhas = 0, NrPadraoDeLinhas, qtdLinhas)

            qtdColunas = If(qtdColunas > NrMaxColunas, NrMaxColunas, qtdColunas)
            qtdLinhas = If(qtdLinhas > NrMaxLinhasHeader, NrMaxLinhasHeader, qtdLinhas)

            AjustaPicImpressao(picHeader, picBordaHeader, picBordaGeralHeader, qtdLinhas, qtdColunas)
            EscalaVertical(0, picBordaHeader.Top, picBordaHeader.Height, picBordaEscalaHeaderV, picEscalaHeaderV, qtdLinhas)
            EscalaHorizontal(picBordaHeader.Left, 0, picBordaHeader.Width, picBordaEscalaHeader, picEscalaHeader, qtdColunas)
            AjustaBarraRolagemHeader()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the header version, except that rows are capped by NrMaxLinhasDetalhe and the
    ''' detail pictures, scales and scroll bar are used.
    ''' </summary>
    Private Sub AjustaPicImpressaoDetalhe(ByVal qtdLinhas As Integer, ByVal qtdColunas As Integer)
        Try
            qtdColunas = If(qtdColunas = 0, NrPadraoDeColunas, qtdColunas)
            qtdLinhas = If(qtdLinhas = 0, NrPadraoDeLinhas, qtdLinhas)

            qtdColunas = If(qtdColunas > NrMaxColunas, NrMaxColunas, qtdColunas)
            qtdLinhas = If(qtdLinhas > NrMaxLinhasDetalhe, NrMaxLinhasDetalhe, qtdLinhas)

            AjustaPicImpressao(picDetalhe, picBordaDetalhe, picBordaGeralDetalhe, qtdLinhas, qtdColunas)
            EscalaVertical(0, picBordaDetalhe.Top, picBordaDetalhe.Height, picBordaEscalaDetalheV, picEscalaDetalheV, qtdLinhas)
            EscalaHorizontal(picBordaDetalhe.Left, 0, picBordaDetalhe.Width, picBordaEscalaDetalhe, picEscalaDetalhe, qtdColunas)
            AjustaBarraRolagemDetalhe()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
