Imports VBLibrary

Public Module modRotinasForms

    Public Sub PosicionarFormBarraCampos(FormParent As Form, FormBarraCampos As VBLibrary.VB6Form)
        PosicionarFormBarraCampos(CType(FormParent, VB6Form), FormBarraCampos)
    End Sub

    Public Sub PosicionarFormBarraCampos(FormParent As VB6Form, FormBarraCampos As VB6Form)
        'Rotina para posicionar o form caso o usuário arraste o form pai ... 
        Dim evt As System.Drawing.Point

        Select Case FormParent.WindowState 'Minimized
            Case System.Windows.Forms.FormWindowState.Minimized
                FormParent.PointToScreen(New System.Drawing.Point(0, 0))

                ' While the parent is minimized, the bar stays loaded but is moved far off screen
                ' and made transparent.
                FormBarraCampos.Top = -9999999
                FormBarraCampos.Left = -9999999
                FormBarraCampos.Opacity = 0
            Case Else
                evt = FormParent.PointToScreen(New System.Drawing.Point(0, 0))

                FormBarraCampos.MDIChild = False

                ' Taking the bar out of the MDI and making the parent its Owner keeps it floating
                ' above the parent and minimizing with it.
                FormBarraCampos.Owner = FormParent

                ' The screen origin of the parent is multiplied by 15. A parent at screen point
                ' (100, 40) puts the bar at Top 600 and Left 1500 + parent width - bar width -
                ' 250.
                FormBarraCampos.Top = (evt.Y * 15)
                FormBarraCampos.Left = (evt.X * 15) + FormParent.Width - FormBarraCampos.Width - 250
                FormBarraCampos.Opacity = 100
        End Select
    End Sub

    ''' <summary>
    ''' exemplo: TrocaTab(tabDemonstrativo, 1)
    ''' vai para o Tab 01 do SSTabDems
    ''' </summary>
    Public Sub TrocaTab(parTab As SUControls.ISUSSTab, parIndice As Short)

        If parTab.Tab <> parIndice Then
            ' The marker tells ValidaTab that this switch came from code. It is set only when the
            ' index really changes, so no marker is left behind when nothing switches.
            CType(parTab, SUControls.ISUControl).Tag = "#TROCA#"
            parTab.Tab = parIndice
        End If

    End Sub

    ''' <summary>
    ''' troca de tab
    '''      If Not ValidaTab(Me, tabDados) Then
    '''            Exit Sub
    '''      Else
    '''            TrocaTab tabDados, 1
    '''            Exit Sub
    '''      End If
    ''' </summary>
    Public Function ValidaTab(parForm As SUControls.ISUForm, parTab As SUControls.ISUSSTab) As Boolean

        ' Pending messages run first, so ActiveControl6 reflects the latest focus change before it
        ' is read.
        VB6Methods.DoEvents6()

        ' A tab change made through TrocaTab is accepted once and its marker is cleared. Any other
        ' change is accepted only if the tab control itself has focus.
        If CType(parTab, SUControls.ISUControl).Tag <> "" Then
            CType(parTab, SUControls.ISUControl).Tag = ""
        ElseIf parForm.ActiveControl6 IsNot parTab Then
            Return False
        End If
        Return True
    End Function

    Public Sub MaximizaForm(parForm As VBLibrary.VB6Form)

        Dim objFormParent As Form
        Dim objButtonBar As SUControls.SUButtonBar
        Dim objMainMenu As SUControls.SUMainMenu
        Dim objStatusBar As SUControls.SUStatusBar

        objFormParent = parForm.MdiParent
        If objFormParent Is Nothing Then
            objFormParent = CType(mdiPrincipal, System.Windows.Forms.Form) 'mdiPrincipal
        End If

        For Each o In objFormParent.Controls
            If TypeOf o Is SUControls.SUButtonBar Then
                objButtonBar = CType(o, SUControls.SUButtonBar)
            ElseIf TypeOf o Is SUControls.SUMainMenu Then
                objMainMenu = CType(o, SUControls.SUMainMenu)
            ElseIf TypeOf o Is SUControls.SUStatusBar Then
                objStatusBar = CType(o, SUControls.SUStatusBar)
            End If

            If objButtonBar IsNot Nothing And objMainMenu IsNot Nothing And objStatusBar IsNot Nothing Then Exit For
        Next o

        ' The parent's client size is reduced by the heights of its main menu, status bar and
        ' button bar, so all three are expected among its controls.
        parForm.Move(0, _
                     0, _
                     objFormParent.ClientSize.Width * 15 - (3 * 20), _
                     (objFormParent.ClientSize.Height * 15) - CType(objMainMenu, System.Windows.Forms.Control).Height * 15 - _
                      objStatusBar.Height - objButtonBar.Height - 60)
    End Sub

    Public Sub CentralizarObjeto(parObjeto As System.Windows.Forms.Control, parParent As System.Windows.Forms.Control)
        ' "/" divides as floating point, and the result is rounded to a whole Left. A parent 101
        ' wide with an object 50 wide gives 25.5, stored as 26.
        parObjeto.Left = (parParent.Width - parObjeto.Width) / 2
        parObjeto.Top = (parParent.Height - parObjeto.Height) / 2
    End Sub

    Public Function EstaArrastando(control As System.Windows.Forms.Control, button As Short, ultimaPosicao As PointF, posicaoXAtual As PointF) As Boolean
        ' Only button value 1 counts as a drag.
        If button = 1 Then
            Dim LarguraMovida As Single = Math.Abs(ultimaPosicao.X - posicaoXAtual.X)
            Dim AlturaMovida As Single = Math.Abs(ultimaPosicao.Y - posicaoXAtual.Y)

            ' Either axis must move strictly more than 25. Going from (10, 10) to (30, 40) moves
            ' 20 and 30, which counts as a drag.
            If LarguraMovida > 25 OrElse AlturaMovida > 25 Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Desenha a silhueta do control enquanto o mesmo é arrastado
    ''' </summary>
    ''' <param name="controleArrastado">O control a ser arrastado. Este será utilizado como template para a silhueta</param>
    Public Sub DesenharSilhuetaAoArrastar(controleArrastado As System.Windows.Forms.Control)
        DesenharSilhuetaAoArrastar(controleArrastado, controleArrastado.Parent)
    End Sub

    ''' <summary>
    ''' Desenha a silhueta do control enquanto o mesmo é arrastado
    ''' </summary>
    ''' <param name="controleArrastado">O control a ser arrastado. Este será utilizado como template para o desenho da silhueta</param>
    ''' <param name="containerDoControleArrastado">O container do control a ser arrastado, onde será</param>
    Public Sub DesenharSilhuetaAoArrastar(controleArrastado As System.Windows.Forms.Control, containerDoControleArrastado As System.Windows.Forms.Control)
        If controleArrastado Is Nothing Then Throw New Exception("O parâmetro controleArrastado não pode ser nulo")
        If containerDoControleArrastado Is Nothing Then Throw New Exception("O parâmetro containerDoControleArrastado não pode ser nulo")

        ' pega, em relação ao container, a posição do mouse
        Dim posicao As Rectangle = controleArrastado.DisplayRectangle
        ' The outline keeps the control's display size but sits at the mouse position, converted
        ' to the container's client coordinates.
        posicao.Location = containerDoControleArrastado.PointToClient(System.Windows.Forms.Control.MousePosition)

        ' com "contextoDeDesenho" tem o contexto para o desenho dentro do container
        Using contextoDeDesenho As System.Drawing.Graphics = containerDoControleArrastado.CreateGraphics
            ' Clearing the container first leaves a single outline on screen. The drawing is not
            ' kept, so the next repaint removes it.
            ApagarDesenhos(containerDoControleArrastado)

            ' desenha uma borda ao redor do Label, que será compacta quando ele for alocado ao container
            contextoDeDesenho.DrawRectangle(Pens.DarkGray, posicao)

            ' libera o uso de recursos gráficos (assegura que o contextoDeDesenho será apagado)
        End Using
    End Sub

    Public Sub ApagarDesenhos(controleQueSeraLimpado As System.Windows.Forms.Control)
        Using contextoDeDesenho As System.Drawing.Graphics = controleQueSeraLimpado.CreateGraphics
            ' Clearing paints the whole client area with BackColor.
            contextoDeDesenho.Clear(controleQueSeraLimpado.BackColor)
        End Using
    End Sub

    Public Sub RedimensionarLabel(labelRedimensionar As SUControls.SUSSPanel, _
                                  arrayCampos() As glbFormatacaoArquivo, _
                                  pLarguraPixels As Integer, _
                                  pAlturaPixels As Integer, _
                                  Optional labelRepeticoesRedimensionar As VB6ControlArray(Of SUControls.SUSSPanel) = Nothing)
        With labelRedimensionar
            .Visible = True
            .AutoSize = False
            .Width = pLarguraPixels
            .Height = pAlturaPixels

            ' ** Verificar se campo tem repetições
            If labelRepeticoesRedimensionar IsNot Nothing Then
                If .Tag IsNot Nothing Then
                    ' Tag holds the field's position in arrayCampos. A label without a Tag is
                    ' resized alone.
                    If arrayCampos(CInt(.Tag)).nrRepeticoes <> 0 Then
                        Dim nr As Integer
                        For nr = 1 To arrayCampos(CInt(.Tag)).nrRepeticoes - 1
                            ' A repetition's control-array index is the Tag digits followed by nr.
                            ' Tag 12 with nr 3 gives 123. Repetitions run from 1 to nrRepeticoes -
                            ' 1, so a count of 1 resizes only the main label.
                            If ObterLabelPorIndice(CInt(CStr(.Tag) & nr), labelRepeticoesRedimensionar) IsNot Nothing Then
                                ' ** Atribuir demais propriedades.
                                labelRepeticoesRedimensionar(CInt(CStr(.Tag) & nr)).Height = pAlturaPixels
                                labelRepeticoesRedimensionar(CInt(CStr(.Tag) & nr)).Width = pLarguraPixels
                            End If
                        Next
                    End If
                End If
            End If
        End With

    End Sub

    Public Sub RedimensionarLabel(labelRedimensionar As SUControls.SUSSPanel, _
                                  arrayCampos() As glbPosicaoCampo, _
                                  pLarguraPixels As Integer, _
                                  pAlturaPixels As Integer, _
                                  Optional labelRepeticoesRedimensionar As VB6ControlArray(Of SUControls.SUSSPanel) = Nothing)
        With labelRedimensionar
            .Visible = True
            .AutoSize = False
            .Width = pLarguraPixels
            .Height = pAlturaPixels

            ' ** Verificar se campo tem repetições.
            If labelRepeticoesRedimensionar IsNot Nothing Then
                If .Tag IsNot Nothing Then
                    If arrayCampos(CInt(.Tag)).nrRepeticoes <> 0 Then
                        For nr As Integer = 1 To arrayCampos(CInt(.Tag)).nrRepeticoes - 1
                            If ObterLabelPorIndice(CInt(CStr(.Tag) & nr), labelRepeticoesRedimensionar) IsNot Nothing Then

                                ' ** Atribuir demais propriedades.
                                labelRepeticoesRedimensionar(CInt(CStr(.Tag) & nr)).Height = pAlturaPixels
                                labelRepeticoesRedimensionar(CInt(CStr(.Tag) & nr)).Width = pLarguraPixels

                            End If
                        Next
                    End If
                End If
            End If
        End With

    End Sub

    Public Sub ExcluirLabel(indice As Integer, _
                            labelArray As VB6ControlArray(Of SUControls.SUSSPanel), _
                            arrayCampos() As glbFormatacaoArquivoGerador, _
                            Optional ByVal labelArrayRepeticoes As VB6ControlArray(Of SUControls.SUSSPanel) = Nothing)
        Dim nr As Integer

        Try
            ' An index beyond arrayCampos is ignored without error.
            If indice <= UBound(arrayCampos) Then

                '*****************************************************
                ' Rotina para excluir label, caso o indice não esteja sendo utilizado.
                '*****************************************************
                If labelArrayRepeticoes IsNot Nothing Then
                    ' ** Verificar se campo tem repetições
                    If arrayCampos(indice).nrRepeticoes <> 0 Then
                        For nr = 1 To arrayCampos(indice).nrRepeticoes - 1
                            ' Repetitions are unloaded before the main label. Their indices are
                            ' built from indice and nr, as in RedimensionarLabel.
                            If ObterLabelPorIndice(CInt(indice & nr), labelArrayRepeticoes) IsNot Nothing Then
                                labelArrayRepeticoes.Unload(CInt(indice & nr))
                            End If
                        Next
                    End If
                End If

                ' ** Desfazendo alterações no controle, para que não haja problemas com mudancas forçadas.
                arrayCampos(indice).nrLinha = 0
                arrayCampos(indice).nrColuna = 0
                arrayCampos(indice).nrRepeticoes = 0
                arrayCampos(indice).cdCampo = 0

                ' ** Atribuindo a Tag um valor de identificação, para que não entre na validação
                labelArray(indice).Tag = -999

                '*****************************************************
                ' Excluindo a label
                '*****************************************************
                labelArray.Unload(indice)
            End If

        Catch ex As Exception
            ' Errors are handled by supTrataErro instead of reaching the caller, so a partial
            ' removal can go unnoticed.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub ExcluirLabel(indice As Integer, _
                            labelArray As VB6ControlArray(Of SUControls.SUSSPanel), _
                            arrayCampos() As glbPosicaoCampo, _
                            Optional ByVal labelArrayRepeticoes As VB6ControlArray(Of SUControls.SUSSPanel) = Nothing)
        Dim nr As Integer

        Try

            If indice <= UBound(arrayCampos) Then

                '*****************************************************
                ' Rotina para excluir label, caso o indice não esteja sendo utilizado.
                '*****************************************************
                If labelArrayRepeticoes IsNot Nothing Then
                    ' ** Verificar se campo tem repetições
                    If arrayCampos(indice).nrRepeticoes <> 0 Then
                        For nr = 1 To arrayCampos(indice).nrRepeticoes - 1
                            If ObterLabelPorIndice(CInt(indice & nr), labelArrayRepeticoes) IsNot Nothing Then
                                labelArrayRepeticoes.Unload(CInt(indice & nr))
                            End If
                        Next
                    End If
                End If

                ' ** Desfazendo alterações no controle, para que não haja problemas com mudancas forçadas.
                arrayCampos(indice).nrCampoBoletim = 0
                arrayCampos(indice).nrLinha = 0
                arrayCampos(indice).nrColuna = 0
                arrayCampos(indice).nrRepeticoes = 0

                ' ** Atribuindo a Tag um valor de identificação, para que não entre na validação
                labelArray(indice).Tag = -999

                '*****************************************************
                ' Excluindo a label
                '*****************************************************
                labelArray.Unload(indice)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Obtém uma label pelo indice informado, ou Nothing (null) se não existir
    ''' </summary>
    ''' <param name="index">Indice da label a ser obtida</param>
    ''' <param name="arrayProcurar">Array (labelArray) onde será feita a procura pela label</param>
    ''' <returns>Retorna uma instância de SUSSPanel ou Nothing (null) se não existir label com o indice informado</returns>
    Public Function ObterLabelPorIndice(index As Integer, arrayProcurar As VB6ControlArray(Of SUControls.SUSSPanel)) As SUControls.SUSSPanel
        Dim labelFound As SUControls.SUSSPanel = Nothing

        ' Only the upper bound is checked. Any index at or below it goes straight to the array
        ' indexer.
        If arrayProcurar.UBound() >= index Then
            labelFound = arrayProcurar(index)
        End If

        Return labelFound
    End Function

End Module
