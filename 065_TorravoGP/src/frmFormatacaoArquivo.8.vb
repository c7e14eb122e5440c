' Lays out field labels on three editing surfaces of a file-format designer: header, detail and
' trailer. It snaps each label to a character grid and keeps one shared position array,
' TabPosicaoCampo, in step with it. Per-section wrappers choose the label collection, picture box
' and repetition labels, then hand off to shared routines. The arrow-key handlers read the
' selected index from locIndexAnterior, resize the label, then call MoverLabel, which snaps and
' clamps the target and writes it into the array. Deletion clears the array entry and unloads the
' label and its copies. Other routines reset scroll bars, draw rulers and print a summary line.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmFormatacaoArquivo
    Inherits frmBase

    ''' <summary>
    ''' Scroll steps are based on the width and height of one "A" in picDetalhe's font. An arrow key
    ''' moves one character and a click in the track moves five.
    ''' </summary>
    Private Sub AjustaBarraRolagemDetalhe()
        '************************************************************************************************
        '*** ajusta barra de rolagem a pictDetalhe  ****
        '************************************************************************************************

        hsbDetalhe.Minimum = 0                        'minimo a esquerda
        ' The range covers the whole picture width, measured in the same units as
        ' picDetalhe.Width.
        hsbDetalhe.Maximum = picDetalhe.Width   'maximo a direita
        hsbDetalhe.SmallChange = picDetalhe.TextWidth("A") '1 coluna com a tecla esquerda/direita
        hsbDetalhe.LargeChange = picDetalhe.TextWidth("A") * 5  '5 colunas com clique do mouse
        hsbDetalhe.Value = 0                  'sempre volta a esquerda quando redefine as barras
        ' The bar is only usable when the content is wider than the surrounding border picture.
        ' When it fits, the bar stays disabled at 0.
        hsbDetalhe.Enabled = picDetalhe.Width > picBordaGeralDetalhe.Width

        vsbDetalhe.Minimum = 0
        vsbDetalhe.Maximum = picDetalhe.Height
        vsbDetalhe.SmallChange = picDetalhe.TextHeight("A") '1 linha com a tecla cima/baixo
        vsbDetalhe.LargeChange = picDetalhe.TextHeight("A") * 5 '5 linhas com clique do mouse
        vsbDetalhe.Value = 0                  'sempre volta ao topo quando redefine as barras
        ' The same rule applies vertically: the bar is enabled only when picDetalhe is taller than
        ' picBordaGeralDetalhe.
        vsbDetalhe.Enabled = picDetalhe.Height > picBordaGeralDetalhe.Height

    End Sub
    ''' <summary>
    ''' This is the trailer copy of AjustaBarraRolagemDetalhe, using picTrailer and
    ''' picBordaGeralTrailer. The two must be changed together to keep scrolling consistent.
    ''' </summary>
    Private Sub AjustaBarraRolagemTrailer()
        '************************************************************************************************
        '*** ajusta barra de rolagem a pictTrailer  ****
        '************************************************************************************************

        hsbTrailer.Minimum = 0                        'minimo a esquerda
        hsbTrailer.Maximum = picTrailer.Width     'maximo a direita
        hsbTrailer.SmallChange = picTrailer.TextWidth("A") '1 coluna com a tecla esquerda/direita
        hsbTrailer.LargeChange = picTrailer.TextWidth("A") * 5  '5 colunas com clique do mouse
        hsbTrailer.Value = 0                  'sempre volta a esquerda quando redefine as barras
        ' The bar is enabled only when picTrailer is wider than its border picture.
        hsbTrailer.Enabled = picTrailer.Width > picBordaGeralTrailer.Width

        vsbTrailer.Minimum = 0
        vsbTrailer.Maximum = picTrailer.Height
        vsbTrailer.SmallChange = picTrailer.TextHeight("A") '1 linha com a tecla cima/baixo
        vsbTrailer.LargeChange = picTrailer.TextHeight("A") * 5 '5 linhas com clique do mouse
        vsbTrailer.Value = 0                  'sempre volta ao topo quando redefine as barras
        ' The bar is enabled only when picTrailer is taller than its border picture.
        vsbTrailer.Enabled = picTrailer.Height > picBordaGeralTrailer.Height

    End Sub

    ''' <summary>
    ''' The label is resized before it moves. This way MoverLabel computes its right and bottom
    ''' limits from the size set by nrTamanhoCampo, not from a stale size.
    ''' </summary>
    Private Sub MoverLabelHeader(indexLabel As Integer, posDestinoX As Integer, posDestinoY As Integer)
        Dim locLabel As SUControls.SUSSPanel = Nothing
        ' Item is read without a bounds check. The KeyUp handlers only reach this point after
        ' ObterLabelPorIndice has returned a label for the same index.
        locLabel = lbldsCampoHeader.Item(indexLabel)

        AutoRedimensionarLabelHeader(indexLabel)
        MoverLabel(locLabel, picHeader, TabPosicaoCampo, lblRepeticoesHeader, posDestinoX, posDestinoY)
    End Sub
    ''' <summary>
    ''' This is the detail version: same resize-then-move order, using picDetalhe and
    ''' lblRepeticoesDetalhe.
    ''' </summary>
    Private Sub MoverLabelDetalhe(indexLabel As Integer, posDestinoX As Integer, posDestinoY As Integer)
        Dim locLabel As SUControls.SUSSPanel = Nothing
        locLabel = lbldsCampoDetalhe.Item(indexLabel)
        AutoRedimensionarLabelDetalhe(indexLabel)
        MoverLabel(locLabel, picDetalhe, TabPosicaoCampo, lblRepeticoesDetalhe, posDestinoX, posDestinoY)
    End Sub

    ''' <summary>
    ''' This is the trailer version: same resize-then-move order, using picTrailer and
    ''' lblRepeticoesTrailer.
    ''' </summary>
    Private Sub MoverLabelTrailer(indexLabel As Integer, posDestinoX As Integer, posDestinoY As Integer)
        Dim locLabel As SUControls.SUSSPanel = Nothing
        locLabel = lbldsCampoTrailer.Item(indexLabel)

        AutoRedimensionarLabelTrailer(indexLabel)
        MoverLabel(locLabel, picTrailer, TabPosicaoCampo, lblRepeticoesTrailer, posDestinoX, posDestinoY)
    End Sub
    ''' <summary>
    ''' Each axis goes through the same steps. Any target that differs from the current position is
    ''' snapped down to a grid multiple. The result is then clamped between 0 and the picture size
    ''' minus the extra print margin and the label size. Example with LarguraDaColuna 8, current
    ''' left 24 and target 27: Int(27 / 8) = 3, so the target becomes 24. If the target equals the
    ''' current left, no snapping happens.
    ''' </summary>
    Private Sub MoverLabel(labelMover As SUControls.SUSSPanel, pictureBox As SUControls.SUPictureBox, arrayCampos() As glbFormatacaoArquivo, labelRepeticoesMover As VB6ControlArray(Of SUControls.SUSSPanel), posDestinoX As Integer, posDestinoY As Integer)
        'Move o campo de memória em questão da coordenada atual para o indicado
        'Se estiver fora do limite do grid, mantém a posição atual da coordenada.
        'Se estiver fora do limite lateral, mantem a coordenada atual.
        'Obs.: O limite lateral é calculado dinamicamente com base na coordenada inicial,
        'o tamanho do campo(em colunas), a largura de cada coluna ajustada e o tamanho
        'total permitido para o grid.
        '
        'O label vai ser flutuante dentro da pictDetalhe. Seu movimento
        'pode ser limitado em pixels, e é calculado com base no inicio na coluna e
        'linha onde foi inserido pelo mouse.

        If labelMover Is Nothing Then
            ' A missing label leaves both the screen and TabPosicaoCampo untouched.
            Exit Sub
        End If

        Dim locLabel_left As Single
        Dim locLabel_top As Single

        Dim locLimite_movimento_esquerda As Integer
        Dim locLimite_movimento_direita As Integer

        Dim locLimite_movimento_superior As Integer
        Dim locLimite_movimento_inferior As Integer

        locLabel_left = labelMover.Left
        locLabel_top = labelMover.Top

        ' The lower limits are fixed at 0. The upper limits depend on the label's current Width
        ' and Height, which is why callers resize first.
        locLimite_movimento_esquerda = 0
        'Limite da direita
        locLimite_movimento_direita = pictureBox.Width - EspacoAdicionalImpressaoDireita - labelMover.Width 'Com o espacador para nao cortar o label

        'Limites verticais do label
        'O topo da área é o menor ponto aceitável de movimento
        locLimite_movimento_superior = 0

        'A parte inferior da área é o limite máximo do movimento
        locLimite_movimento_inferior = pictureBox.Height - EspacoAdicionalImpressaoInferior - labelMover.Height

        'Teste dos limites
        'Fora do limite horizontal a esquerda
        If posDestinoX < locLabel_left Then
            'Força o destino para primeira coluna a esquerda
            posDestinoX = ObterColunaFromPixel(posDestinoX) * LarguraDaColuna
        End If

        'Fora do limite horizontal a direita
        If posDestinoX > locLabel_left Then
            'Força o destino para primeira coluna a direita
            posDestinoX = ObterColunaFromPixel(posDestinoX) * LarguraDaColuna
        End If

        ' Clamping runs after snapping, so a clamped value can be off the grid. Example: picture
        ' width 400, margin 10, label width 80 gives a right limit of 310, and a target of 320
        ' becomes 310. A negative target such as -4 snaps to Int(-0.5) * 8 = -8 and is then
        ' clamped to 0.
        If posDestinoX < locLimite_movimento_esquerda Then
            posDestinoX = locLimite_movimento_esquerda
        End If

        If posDestinoX > locLimite_movimento_direita Then
            posDestinoX = locLimite_movimento_direita
        End If

        'Teste de limite nas linhas
        'Fora do limite vertical acima
        If posDestinoY < locLabel_top Then
            'Força o destino para linha anterior ou a menor possível
            posDestinoY = ObterLinhaFromPixel(posDestinoY) * AlturaDaLinha
        End If

        If posDestinoY > locLabel_top Then
            'Força o destino para linha próxima ou última possível
            posDestinoY = ObterLinhaFromPixel(posDestinoY) * AlturaDaLinha
        End If

        ' A position above the top is forced to 0, the same value as the upper limit.
        If posDestinoY < locLimite_movimento_superior Then
            posDestinoY = 0
        End If

        ' Example with picture height 300, bottom margin 10 and label height 16: the limit is 274,
        ' so a target of 288 becomes 274.
        If posDestinoY > locLimite_movimento_inferior Then
            posDestinoY = locLimite_movimento_inferior
        End If

        'movimenta o label no campo de memória (em pixels)
        labelMover.Move(posDestinoX, posDestinoY)

        'grava a nova coordenada do campo instrução nos campos de memória
        arrayCampos(labelMover.Tag).nrLinha = posDestinoY
        ' Tag holds the field's index into the array. nrLinha and nrColuna receive the final
        ' snapped and clamped pixel coordinates, not row or column counts. All three sections pass
        ' the same TabPosicaoCampo.
        arrayCampos(labelMover.Tag).nrColuna = posDestinoX

        ' Copies 1 to nrRepeticoes - 1 are found by the key Tag & i. For example, Tag 3 and copy 2
        ' give the key "32". Each copy gets the original's top, size and caption and is laid end
        ' to end to its right.
        If arrayCampos(labelMover.Tag).nrRepeticoes <> 0 Then
            Dim locTop As Single

            ' locTop actually tracks the running left edge. Example: left 24, width 80 and
            ' nrRepeticoes 3 place the copies at 104 and 184.
            locTop = labelMover.Left + labelMover.Width
            For i As Integer = 1 To arrayCampos(labelMover.Tag).nrRepeticoes - 1
                labelRepeticoesMover.Item(CStr(labelMover.Tag) & CStr(i)).Top = labelMover.Top
                labelRepeticoesMover.Item(CStr(labelMover.Tag) & CStr(i)).Left = locTop
                labelRepeticoesMover.Item(CStr(labelMover.Tag) & CStr(i)).Height = labelMover.Height
                labelRepeticoesMover.Item(CStr(labelMover.Tag) & CStr(i)).Width = labelMover.Width
                labelRepeticoesMover.Item(CStr(labelMover.Tag) & CStr(i)).Caption = labelMover.Caption
                labelRepeticoesMover.Item(CStr(labelMover.Tag) & CStr(i)).Visible = True

                locTop = locTop + labelMover.Width
            Next

        End If

    End Sub

    ''' <summary>
    ''' Header fields are cleared from the same TabPosicaoCampo array used by the other two
    ''' sections.
    ''' </summary>
    Private Sub ExcluirLabelHeader(indice As Integer)
        ExcluirLabel(indice, lbldsCampoHeader, lblRepeticoesHeader, TabPosicaoCampo)
    End Sub
    Private Sub ExcluirLabelDetalhe(indice As Integer)
        ExcluirLabel(indice, lbldsCampoDetalhe, lblRepeticoesDetalhe, TabPosicaoCampo)
    End Sub

    Private Sub ExcluirLabelTrailer(indice As Integer)
        ExcluirLabel(indice, lbldsCampoTrailer, lblRepeticoesTrailer, TabPosicaoCampo)
    End Sub

    ''' <summary>
    ''' Index order matters here. An index above UBound returns with nothing changed. Existing
    ''' repetition copies are unloaded first, while nrRepeticoes still holds the count. Then the
    ''' array entry is zeroed, the label's Tag is set to -999, and the label is unloaded. Any
    ''' exception goes to supTrataErro, and steps already done stay done.
    ''' </summary>
    Private Sub ExcluirLabel(indice As Integer,
                             labelArray As VB6ControlArray(Of SUControls.SUSSPanel),
                             labelArrayRepeticoes As VB6ControlArray(Of SUControls.SUSSPanel),
                             arrayCampos() As glbFormatacaoArquivo)

        'Exclui o label de formatação e o registro nos campos de memória.

        Try

            Dim i As Integer

            ' Only the upper bound is checked. Negative indexes are not filtered here.
            If indice > UBound(arrayCampos) Then
                Exit Sub
            End If

            ' Se conter repeticões então excluir os labels  e zera os campos de memória
            If arrayCampos(indice).nrRepeticoes <> 0 Then
                For i = 1 To arrayCampos(indice).nrRepeticoes - 1
                    ' Each copy is unloaded only when the lookup finds it, so a missing copy is
                    ' skipped rather than unloaded.
                    If ObterLabelPorIndice((CStr(indice) & CStr(i)), labelArrayRepeticoes) IsNot Nothing Then
                        labelArrayRepeticoes.Unload((CStr(indice) & CStr(i)))
                    End If
                Next
            End If

            ' Zeroing the code, position and repetition count leaves the slot empty for the other
            ' routines that read TabPosicaoCampo.
            arrayCampos(indice).cdCampo = 0
            arrayCampos(indice).nrLinha = 0
            arrayCampos(indice).nrColuna = 0
            arrayCampos(indice).nrRepeticoes = 0
            ' The label is marked with -999 before unloading, so it no longer carries a valid
            ' array index.
            labelArray.Item(indice).Tag = -999

            labelArray.Unload(indice)


            ' Se conter repeticões então excluir os labels e zera os campos de memória
            If arrayCampos(indice).nrRepeticoes <> 0 Then
                For i = 1 To arrayCampos(indice).nrRepeticoes - 1
                    labelArrayRepeticoes.Unload((CStr(indice) & CStr(i)))
                Next
            End If

        Catch ex As Exception
            ' Err is passed on to supTrataErro rather than being thrown back to the key handler.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The target width is LarguraDaColuna times the field size in characters, and the height is
    ''' one row. For example, column width 8 and nrTamanhoCampo 10 give 80. Both go to
    ''' RedimensionarLabel together with the header's repetition labels.
    ''' </summary>
    Private Sub AutoRedimensionarLabelHeader(index As Integer)
        Dim locLabel As SUControls.SUSSPanel
        Dim locTamanhoColunas As Short
        Dim locLargura As Integer

        locLabel = lbldsCampoHeader.Item(index)
        locTamanhoColunas = TabPosicaoCampo(index).nrTamanhoCampo
        ' The field size is read from TabPosicaoCampo by the same index used for the label. The
        ' label and the array entry must stay paired by index.
        locLargura = LarguraDaColuna * locTamanhoColunas

        RedimensionarLabel(locLabel, TabPosicaoCampo, locLargura, AlturaDaLinha, lblRepeticoesHeader)
    End Sub
    ''' <summary>
    ''' This is the detail version: same width formula, with lblRepeticoesDetalhe passed along.
    ''' </summary>
    Private Sub AutoRedimensionarLabelDetalhe(index As Integer)
        Dim locLabel As SUControls.SUSSPanel
        Dim locTamanhoColunas As Short
        Dim locLargura As Integer

        locLabel = lbldsCampoDetalhe.Item(index)
        locTamanhoColunas = TabPosicaoCampo(index).nrTamanhoCampo
        locLargura = LarguraDaColuna * locTamanhoColunas

        RedimensionarLabel(locLabel, TabPosicaoCampo, locLargura, AlturaDaLinha, lblRepeticoesDetalhe)
    End Sub

    ''' <summary>
    ''' This is the trailer version: same width formula, with lblRepeticoesTrailer passed along.
    ''' </summary>
    Private Sub AutoRedimensionarLabelTrailer(index As Integer)
        Dim locLabel As SUControls.SUSSPanel
        Dim locTamanhoColunas As Short
        Dim locLargura As Integer

        locLabel = lbldsCampoTrailer.Item(index)
        locTamanhoColunas = TabPosicaoCampo(index).nrTamanhoCampo
        locLargura = LarguraDaColuna * locTamanhoColunas

        RedimensionarLabel(locLabel, TabPosicaoCampo, locLargura, AlturaDaLinha, lblRepeticoesTrailer)
    End Sub


    ''' <summary>
    ''' DEL removes the selected field, but only when its name label is visible and the user answers
    ''' yes. The handler then returns. Otherwise, an arrow key moves the label one step, and
    ''' MoverLabel snaps and clamps the result. If the user declines the DEL prompt, the code falls
    ''' through, but no arrow code matches, so nothing moves.
    ''' </summary>
    Private Sub picHeader_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles picHeader.KeyUp
        Dim locLabel As SUControls.SUSSPanel
        Dim locLabelleft As Single
        Dim locLabeltop As Single

        ' Key codes come in the keyCode parameter. The Ctrl state, however, is read from
        ' Control.ModifierKeys, not from shift.
        If keyCode = 46 Then 'DEL
            If lblnmCampoHeader.Visible = True Then
                If supFMsgBox(String.Format("Confirma exclusão do campo '{0}' ?", Trim(lblnmCampoHeader.Caption)), 36, 0) = 6 Then ' 6 = Sim
                    ExcluirLabelHeader(locIndexAnterior)
                    Exit Sub
                End If
            End If
        End If

        Dim AlturaMovimento As Integer
        Dim LarguraMovimento As Integer

        Dim adicionalAlturaMovimento As Integer
        Dim adicionalLarguraMovimento As Integer

        LarguraMovimento = LarguraDaColuna
        AlturaMovimento = AlturaDaLinha

        adicionalAlturaMovimento = 0
        adicionalLarguraMovimento = 0

        ' Holding Ctrl adds two row heights to both steps. Example: column 8 and row 16 give steps
        ' of 8 and 16 without Ctrl, and 40 and 48 with Ctrl.
        If Control.ModifierKeys.HasFlag(Keys.Control) Then
            adicionalAlturaMovimento = AlturaDaLinha * 2
            adicionalLarguraMovimento = AlturaDaLinha * 2
        End If

        ' Returns Nothing when locIndexAnterior is above the header array's UBound. In that case,
        ' arrow keys do nothing.
        locLabel = ObterLabelHeaderPorIndice(locIndexAnterior)

        ' Both additional amounts equal AlturaDaLinha * 2, so the Ctrl bonus is the same on each
        ' axis.
        LarguraMovimento += adicionalAlturaMovimento
        AlturaMovimento += adicionalLarguraMovimento

        If locLabel IsNot Nothing Then
            locLabelleft = locLabel.Left
            locLabeltop = locLabel.Top

            If keyCode = 37 Then 'Esquerda
                ' The target is one step away from the current left. For example, left 24 with
                ' step 8 gives 16, and Int(16 / 8) * 8 keeps it at 16.
                MoverLabelHeader(locIndexAnterior, locLabelleft + (-LarguraMovimento), locLabeltop)
            End If
            If keyCode = 39 Then 'Direita
                MoverLabelHeader(locIndexAnterior, locLabelleft + LarguraMovimento, locLabeltop)
            End If

            If keyCode = 38 Then 'Cima
                MoverLabelHeader(locIndexAnterior, locLabelleft, locLabeltop + (-AlturaMovimento))
            End If
            If keyCode = 40 Then 'Baixo
                MoverLabelHeader(locIndexAnterior, locLabelleft, locLabeltop + AlturaMovimento)
            End If
        End If

    End Sub
    ''' <summary>
    ''' This is the detail version of picHeader_KeyUp. It shares locIndexAnterior and the same step
    ''' rules, and acts on picDetalhe's labels.
    ''' </summary>
    Private Sub picDetalhe_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles picDetalhe.KeyUp
        Dim locLabel As SUControls.SUSSPanel
        Dim locLabelleft As Single
        Dim locLabeltop As Single

        If keyCode = 46 Then 'DEL
            If lblnmCampoDetalhe.Visible = True Then
                If supFMsgBox(String.Format("Confirma exclusão do campo '{0}' ?", Trim(lblnmCampoDetalhe.Caption)), 36, 0) = 6 Then ' 6 = Sim
                    ExcluirLabelDetalhe(locIndexAnterior)
                    Exit Sub
                End If
            End If
        End If

        Dim AlturaMovimento As Integer
        Dim LarguraMovimento As Integer

        Dim adicionalAlturaMovimento As Integer
        Dim adicionalLarguraMovimento As Integer

        LarguraMovimento = LarguraDaColuna
        AlturaMovimento = AlturaDaLinha

        adicionalAlturaMovimento = 0
        adicionalLarguraMovimento = 0

        ' Holding Ctrl adds two row heights to both the horizontal and vertical step.
        If Control.ModifierKeys.HasFlag(Keys.Control) Then
            adicionalAlturaMovimento = AlturaDaLinha * 2
            adicionalLarguraMovimento = AlturaDaLinha * 2
        End If

        ' An index past the detail array's UBound gives Nothing, and the key is then ignored.
        locLabel = ObterLabelDetalhePorIndice(locIndexAnterior)

        LarguraMovimento += adicionalAlturaMovimento
        AlturaMovimento += adicionalLarguraMovimento

        If locLabel IsNot Nothing Then
            locLabelleft = locLabel.Left
            locLabeltop = locLabel.Top

            If keyCode = 37 Then 'Esquerda
                MoverLabelDetalhe(locIndexAnterior, locLabelleft + (-LarguraMovimento), locLabeltop)
            End If
            If keyCode = 39 Then 'Direita
                MoverLabelDetalhe(locIndexAnterior, locLabelleft + LarguraMovimento, locLabeltop)
            End If

            If keyCode = 38 Then 'Cima
                MoverLabelDetalhe(locIndexAnterior, locLabelleft, locLabeltop + (-AlturaMovimento))
            End If
            If keyCode = 40 Then 'Baixo
                MoverLabelDetalhe(locIndexAnterior, locLabelleft, locLabeltop + AlturaMovimento)
            End If
        End If

    End Sub
    ''' <summary>
    ''' This is the trailer version of picHeader_KeyUp, acting on picTrailer's labels with the same
    ''' DEL and arrow-key rules.
    ''' </summary>
    Private Sub picTrailer_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles picTrailer.KeyUp
        Dim locLabel As SUControls.SUSSPanel
        Dim locLabelleft As Single
        Dim locLabeltop As Single

        If keyCode = 46 Then 'DEL
            If lblnmCampoTrailer.Visible = True Then
                If supFMsgBox(String.Format("Confirma exclusão do campo '{0}' ?", Trim(lblnmCampoTrailer.Caption)), 36, 0) = 6 Then ' 6 = Sim
                    ExcluirLabelTrailer(locIndexAnterior)
                    Exit Sub
                End If
            End If
        End If

        Dim AlturaMovimento As Integer
        Dim LarguraMovimento As Integer

        Dim adicionalAlturaMovimento As Integer
        Dim adicionalLarguraMovimento As Integer

        LarguraMovimento = LarguraDaColuna
        AlturaMovimento = AlturaDaLinha

        adicionalAlturaMovimento = 0
        adicionalLarguraMovimento = 0

        ' Holding Ctrl adds two row heights to both the horizontal and vertical step.
        If Control.ModifierKeys.HasFlag(Keys.Control) Then
            adicionalAlturaMovimento = AlturaDaLinha * 2
            adicionalLarguraMovimento = AlturaDaLinha * 2
        End If

        ' An index past the trailer array's UBound gives Nothing, and the key is then ignored.
        locLabel = ObterLabelTrailerPorIndice(locIndexAnterior)

        LarguraMovimento += adicionalAlturaMovimento
        AlturaMovimento += adicionalLarguraMovimento

        If locLabel IsNot Nothing Then
            locLabelleft = locLabel.Left
            locLabeltop = locLabel.Top

            If keyCode = 37 Then 'Esquerda
                MoverLabelTrailer(locIndexAnterior, locLabelleft + (-LarguraMovimento), locLabeltop)
            End If
            If keyCode = 39 Then 'Direita
                MoverLabelTrailer(locIndexAnterior, locLabelleft + LarguraMovimento, locLabeltop)
            End If

            If keyCode = 38 Then 'Cima
                MoverLabelTrailer(locIndexAnterior, locLabelleft, locLabeltop + (-AlturaMovimento))
            End If
            If keyCode = 40 Then 'Baixo
                MoverLabelTrailer(locIndexAnterior, locLabelleft, locLabeltop + AlturaMovimento)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Int rounds down toward negative infinity. So 27 / 8 = 3.375 gives column 3, and -4 / 8 =
    ''' -0.5 gives -1.
    ''' </summary>
    Private Function ObterColunaFromPixel(posDestinoX As Integer) As Integer
        Return Int(posDestinoX / (LarguraDaColuna))
    End Function

    ''' <summary>
    ''' Rows round down the same way. With AlturaDaLinha 16, y 40 gives row 2, which MoverLabel
    ''' turns into 32.
    ''' </summary>
    Private Function ObterLinhaFromPixel(posDestinoY As Integer) As Integer
        Return Int(posDestinoY / (AlturaDaLinha))
    End Function

    ''' <summary>
    ''' These three wrappers only choose the section's label collection for ObterLabelPorIndice.
    ''' </summary>
    Private Function ObterLabelHeaderPorIndice(index As Integer) As SUControls.SUSSPanel
        Return ObterLabelPorIndice(index, lbldsCampoHeader)
    End Function
    Private Function ObterLabelDetalhePorIndice(index As Integer) As SUControls.SUSSPanel
        Return ObterLabelPorIndice(index, lbldsCampoDetalhe)
    End Function
    Private Function ObterLabelTrailerPorIndice(index As Integer) As SUControls.SUSSPanel
        Return ObterLabelPorIndice(index, lbldsCampoTrailer)
    End Function

    ''' <summary>
    ''' Nothing is returned only when index is above UBound. The lower bound is not checked.
    ''' </summary>
    Private Function ObterLabelPorIndice(index As Integer, arrayProcurar As VB6ControlArray(Of SUControls.SUSSPanel)) As SUControls.SUSSPanel
        Dim locLabel As SUControls.SUSSPanel = Nothing

        If arrayProcurar.UBound >= index Then
            locLabel = arrayProcurar.Item(index)
        End If

        Return locLabel
    End Function

    ''' <summary>
    ''' Always prints locLinha. When glbSaltouPagina is set, it also builds and prints an
    ''' "Informações do Banco" line.
    ''' </summary>
    Private Sub ImprimeLinhaResumo()
        'Rotina de impressão abaixo... (Linhas e rodapé!)

        Call supImprimeLinha(locLinha)

        If glbSaltouPagina Then
            Call supMontaLinha(locLinha, "Informações do Banco", 20, "E")
            Call supImprimeLinha(locLinha)
        End If

    End Sub

    ''' <summary>
    ''' Applies one fixed set of picture properties in a single call. Both ruler routines use it to
    ''' set up their scale and border pictures before drawing.
    ''' </summary>
    Private Sub subAlteraParametrosPic(ByVal pPicture As VB6PictureBox, ByVal pBorderStyle As VB6BorderStyleConstants, ByVal pAutoRedraw As Boolean, ByVal pAutoSize As Boolean, ByVal pEnabled As Boolean, ByVal pFontBold As Boolean, ByVal pFontName As String, ByVal pFontSize As Single, ByVal pTabStop As Boolean, ByVal pForeColor As System.Drawing.Color, ByVal pBackColor As System.Drawing.Color)

        pPicture.AutoRedraw = pAutoRedraw
        pPicture.AutoSize = pAutoSize
        pPicture.BorderStyle = pBorderStyle
        pPicture.Enabled = pEnabled
        pPicture.FontBold = pFontBold
        pPicture.FontName = pFontName
        pPicture.FontSize = pFontSize
        pPicture.TabStop = pTabStop
        pPicture.ForeColor = pForeColor
        pPicture.BackColor = pBackColor

    End Sub

    ''' <summary>
    ''' Draws a column ruler. The border picture is moved to the given place and made one row tall.
    ''' The scale picture is made pnrColuna columns wide and blanked with its back color. A tick is
    ''' then drawn for each column: tall at multiples of 5 and short elsewhere, with the number
    ''' printed at multiples of 5.
    ''' </summary>
    Private Sub subEscalaHorizontal(ByVal pLeftBorda As Short, ByVal pTopBorda As Short, ByVal pWidthBorda As Short, ByVal pBorda As VB6PictureBox, ByVal pEscala As VB6PictureBox, ByVal pnrColuna As Integer)
        '######################################################################
        Dim pAlturaLinha As Integer
        Dim pLarguraColuna As Integer
        Dim pTopEscala As Single

        pAlturaLinha = AlturaDaLinha
        pLarguraColuna = LarguraDaColuna

        'Escala HorizontalA
        pTopEscala = pAlturaLinha / 7
        Dim pLeftEscala As Integer
        ' Starting at one column width places the tick for column i at i * LarguraDaColuna, the
        ' right edge of that column.
        pLeftEscala = pLarguraColuna
        subAlteraParametrosPic(pEscala, 0, True, False, False, False, "Arial", 7, False, Color.Black, SystemColors.Control)
        subAlteraParametrosPic(pBorda, 0, True, False, False, False, "Courier", 9.75, False, Color.Black, SystemColors.Control)
        pBorda.Move(pLeftBorda, pTopBorda, pWidthBorda, pAlturaLinha)

        ' For example, 80 columns of width 8 give a width of 8 * 80 + 1.5 = 641.5.
        pEscala.Move(0, 0, pLarguraColuna * pnrColuna + 1.5, pAlturaLinha)
        ' A filled box in the back color wipes whatever was drawn before, so redrawing does not
        ' stack ticks.
        pEscala.Line((VBRUN.GraphicsOptions.BF), 0, 0, pEscala.Width, pEscala.Height, pEscala.BackColor)
        pEscala.Line((VBRUN.GraphicsOptions.Line), 0, 15, 0, pEscala.Height, 0)

        For i = 1 To pnrColuna

            If (i Mod 5) = 0 Then
                pEscala.Line(VBRUN.GraphicsOptions.Line, pLeftEscala, 15, pLeftEscala, pEscala.Height, Color.Black)
                If (i Mod 10) <> 0 Then
                    ' At 5, 15, 25 and so on, the upper half of the following column is blanked,
                    ' so only the multiples of 10 keep a full-height mark.
                    pEscala.Line(VBRUN.GraphicsOptions.BF, pLeftEscala, 0, pLeftEscala + pLarguraColuna, pEscala.Height / 2, pEscala.BackColor)
                End If
            Else
                If i Mod 10 = 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.Line, pLeftEscala, pTopEscala,
                              pLeftEscala, pEscala.Height, Color.Black)
                Else
                    pEscala.Line(VBRUN.GraphicsOptions.Line, pLeftEscala, pEscala.Height, pLeftEscala, pEscala.Height - 30, Color.Black)
                End If
            End If

            If (i Mod 5) = 0 Then
                Dim locLargurattt As Single
                ' The label is shifted left by the digit count plus one, times the width of "0",
                ' plus 10 per digit. Example: i = 15 has 2 digits, so the shift is 3 *
                ' TextWidth("0") + 20.
                locLargurattt = VB6Methods.Len6(CStr(i)) * pEscala.TextWidth("0") + pEscala.TextWidth("0")
                locLargurattt = locLargurattt + (VB6Methods.Len6(CStr(i)) * 10)
                pEscala.CurrentX = (pLeftEscala - locLargurattt)
                pEscala.CurrentY = pTopEscala - 35
                pEscala.PrintLine(i)
            End If

            pLeftEscala = pLeftEscala + pLarguraColuna

        Next i

    End Sub

    ''' <summary>
    ''' Draws a row ruler that mirrors subEscalaHorizontal. The border is one row height wide. The
    ''' scale is pnrLinha rows tall and blanked first. The tick for row i sits at i * AlturaDaLinha,
    ''' tall at multiples of 5 and short elsewhere, and every row gets a number.
    ''' </summary>
    Private Sub subEscalaVertical(ByVal pLeftBorda As Short, ByVal pTopBorda As Short, ByVal pHeightBorda As Short, ByVal pBorda As VB6PictureBox, ByVal pEscala As VB6PictureBox, ByVal pnrLinha As Integer)
        '######################################################################
        Dim pAlturaLinha As Integer
        Dim pLarguraColuna As Integer
        Dim pLeftEscala As Single
        Dim pTopEscala As Integer

        pAlturaLinha = AlturaDaLinha
        pLarguraColuna = LarguraDaColuna

        'Escala vertical
        pLeftEscala = pLarguraColuna / 2
        ' The first tick is drawn at one row height, the bottom edge of row 1.
        pTopEscala = pAlturaLinha
        subAlteraParametrosPic(pEscala, 0, True, False, False, False, "Arial", 7, False, Color.Black, SystemColors.Control)
        subAlteraParametrosPic(pBorda, 0, True, False, False, False, "Courier", 9.75, False, Color.Black, SystemColors.Control)
        pBorda.Move(pLeftBorda, pTopBorda, pAlturaLinha, pHeightBorda)

        ' For example, 60 rows of height 16 give a height of 16 * 60 + 1.5 = 961.5.
        pEscala.Move(0, 0, pAlturaLinha, pAlturaLinha * pnrLinha + 1.5)
        pEscala.Line(VBRUN.GraphicsOptions.BF, 0, 0, pEscala.Width, pEscala.Height, pEscala.BackColor)

        pEscala.Line(VBRUN.GraphicsOptions.Line, 15, 0, pEscala.Width, 0, 0)

        For i = 1 To pnrLinha

            If (i Mod 5) = 0 Then
                pEscala.Line(VBRUN.GraphicsOptions.Line, 15, pTopEscala, pEscala.Width, pTopEscala, Color.Black)
                If (i Mod 10) <> 0 Then
                    ' At odd multiples of 5, a box in the back color covers the left half-column
                    ' strip from half a row below to half a row above the tick.
                    pEscala.Line(VBRUN.GraphicsOptions.BF, 0, pTopEscala + pAlturaLinha / 2, pLarguraColuna / 2, pTopEscala - pAlturaLinha / 2, pEscala.BackColor)
                End If
            Else
                If i Mod 10 = 0 Then
                    pEscala.Line(VBRUN.GraphicsOptions.Line, 15, pTopEscala,
                              pEscala.Width, pTopEscala, Color.Black)
                Else
                    pEscala.Line(VBRUN.GraphicsOptions.Line, pEscala.Width - 30, pTopEscala, pEscala.Width, pTopEscala, Color.Black)
                End If
            End If

            pEscala.CurrentX = 5
            ' The number is placed above its tick line, inside the row that ends there.
            pEscala.CurrentY = (pTopEscala - (pAlturaLinha / 1.55))
            ' The "@@" format pads the number to two characters, so 5 prints as " 5" and stays
            ' aligned with 10.
            pEscala.PrintLine(VB6Methods.Format6(i, "@@", 0, 0))
            pTopEscala = pTopEscala + pAlturaLinha

        Next i

    End Sub

End Class
