' Builds a currency filter on a search form: one right-aligned numeric masked box, or a from/to
' pair of boxes when the config's InputType is 2. Inicializa must run first, because it creates
' the controls, stores the shared clsPesquisaFiltros and registers the controls on its
' clsPesquisaInput, which every later member reads. After that, the event handlers pass focus,
' keys and edits back to the filters object. ReturnSQL and GetFilterText turn a box's text into a
' SQL condition or a caption for display, and Limpa empties the boxes.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Friend Class clsPesquisaInputCurrency
    Implements IPesquisaInput

    Private WithEvents glfItem As SUCONTROLS.SUMask
    ''' <summary>
    ''' Stays Nothing unless the input is a from/to range; ReturnSQL checks for that before reading
    ''' it.
    ''' </summary>
    Private WithEvents glfItemAte As SUCONTROLS.SUMask

    ''' <summary>
    ''' Only assigned for a range in the advanced layout; the advanced placement of the "to" box
    ''' depends on it.
    ''' </summary>
    Private lbl As VB6Label

    Private glfPesquisaFiltros As clsPesquisaFiltros
    Private glfInputControl As clsPesquisaInput

    Public Sub Inicializa(ByVal parPesquisaFiltros As clsPesquisaFiltros,
                          ByVal parInputConfig As SULibrary.clsContainer) Implements IPesquisaInput.Inicializa

        Dim lBTemFiltro As Boolean

        glfPesquisaFiltros = parPesquisaFiltros
        glfInputControl = glfPesquisaFiltros.InputControl

        ' DeAte is true only for InputType 2, and it decides whether the second box is created.
        glfInputControl.DeAte = parInputConfig.Fields("InputType").AsInteger = 2

        ' The boxes are shown for advanced inputs, and for standard inputs only while the search
        ' itself is not in advanced mode.
        lBTemFiltro = (glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada) Or
                      (Not glfPesquisaFiltros.Pesquisa.IsPesquisaAvancada And glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputPadrao)

        ' Standard-layout controls get the "ps_" prefix, so their names differ from advanced
        ' controls built from the same config name.
        glfItem = CType(glfPesquisaFiltros.Pesquisa.FormPesquisa, VB6Form).Controls6.Add("suMask.ocxMask",
                                                                        If(glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada, "ps_", "") & _
                                                                        parInputConfig.Fields("Nome").AsString,
                                                                        glfInputControl.Parent)
        With glfItem
            .Visible = lBTemFiltro
            .Text = ""

            .Left = 120
            .Top = 360

            .Height = 285
            ' The box fills the parent minus the left margin on both sides. In a range, a 350 gap
            ' for the "Até" label is taken out and the rest is halved. For example, a parent of
            ' 5000 gives 5000 - 240 = 4760, and then (4760 - 350) / 2 = 2205.
            .Width = glfInputControl.Parent.Width - (glfItem.Left * 2)

            If glfInputControl.DeAte Then
                .Width = (.Width - 350) / 2
            End If

            ' The standard layout overrides the computed size with a fixed 2000 width. It takes
            ' Left from CreateLabelPesquisaPadrao, which is given that width and False here; the
            ' "to" box passes True.
            If glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada Then
                .Width = 2000 'Pesquisa Padrão
                .Top = 480
                .Left = glfPesquisaFiltros.CreateLabelPesquisaPadrao(.Width,
                                                                     parInputConfig,
                                                                     glfInputControl.Parent,
                                                                     lBTemFiltro,
                                                                     False)
            End If

            .ConsiderNullAsZero = False
            .Required = False
            .DataType = SUCONTROLS.SUMaskDataType.Number
            .ThousandDelimiter = True
            .Alignment = SUCONTROLS.SUMaskAlignment.Right
            ' The mask allows up to thirteen integer digits and two decimals, with a comma as the
            ' decimal separator.
            .Mask = "############0,00"
        End With

        ' Limpa and the rest of the search reach the box through this registration, not through
        ' the private field.
        glfInputControl.CtlInput = glfItem

        If glfInputControl.DeAte Then

            If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
                lbl = CType(glfPesquisaFiltros.Pesquisa.FormPesquisa, VB6Form).Controls6.Add("vb.Label",
                                                                            "lbl" +
                                                                            parInputConfig.Fields("Nome").AsString +
                                                                            "_Ate",
                                                                            glfInputControl.Parent)
                With lbl
                    .Visible = lBTemFiltro
                    .Caption = "Até"

                    ' The label sits 50 to the right of the first box and 50 lower than its top.
                    .Left = glfItem.Left + glfItem.Width + 50
                    .Top = glfItem.Top + 50

                    .Height = 225
                    ' AutoSize makes the label's Width follow the caption, and the "to" box uses
                    ' that width to place itself.
                    .AutoSize = True
                End With

                glfInputControl.CtlLabelAte = lbl
            End If

            glfItemAte = CType(glfPesquisaFiltros.Pesquisa.FormPesquisa, VB6Form).Controls6.Add("suMask.ocxMask",
                                                                               If(glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada, "ps_", "") &
                                                                               parInputConfig.Fields("Nome").AsString +
                                                                               "_Ate",
                                                                               glfInputControl.Parent)

            With glfItemAte
                .Visible = lBTemFiltro
                .Text = ""

                ' Matches the first box, so both halves of the range have the same width,
                ' including the fixed 2000 of the standard layout.
                .Width = glfItem.Width

                If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
                    .Left = lbl.Left + lbl.Width + 70
                    .Top = 360
                Else
                    .Top = 480
                    .Left = glfPesquisaFiltros.CreateLabelPesquisaPadrao(.Width,
                                                                         parInputConfig,
                                                                         glfInputControl.Parent,
                                                                         lBTemFiltro,
                                                                         True)
                End If

                .Height = 285

                .ConsiderNullAsZero = False
                .Required = False
                .DataType = SUCONTROLS.SUMaskDataType.Number
                .ThousandDelimiter = True
                .Alignment = SUCONTROLS.SUMaskAlignment.Right
                .Mask = "############0,00"

            End With

            glfInputControl.CtlInputAte = glfItemAte

        End If

    End Sub

    ''' <summary>
    ''' Focus is recorded in the shared filters object. Only the advanced layout scrolls to this
    ''' filter's Order position.
    ''' </summary>
    Private Sub glfItem_Enter() Handles glfItem.Enter

        glfPesquisaFiltros.FiltroCurrentFocus = glfItem

        If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
            glfPesquisaFiltros.ScrollTo(glfInputControl.Order)
        End If

    End Sub

    Private Sub glfItemAte_Enter() Handles glfItemAte.Enter

        glfPesquisaFiltros.FiltroCurrentFocus = glfItemAte

        If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
            glfPesquisaFiltros.ScrollTo(glfInputControl.Order)
        End If

    End Sub

    ''' <summary>
    ''' Both boxes forward keys to the shared handler with Nothing as the third argument.
    ''' </summary>
    Private Sub glfItem_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles glfItem.KeyDown
        glfPesquisaFiltros.Filtros_KeyDown(KeyCode, Shift, Nothing)
    End Sub

    Private Sub glfItemAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles glfItemAte.KeyDown
        glfPesquisaFiltros.Filtros_KeyDown(KeyCode, Shift, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the condition for whichever box parItem is, or "" for an empty box or an unknown
    ''' control. The "to" value is read first because it decides the operator for the "from" box.
    ''' </summary>
    Public Function ReturnSQL(ByVal parItem As Control) As String Implements IPesquisaInput.ReturnSQL

        Dim lResultado As String

        Dim decValorInicial As Decimal

        decValorInicial = 0

        If Not glfItemAte Is Nothing Then
            If Trim(glfItemAte.Text) <> "" Then
                ' A "to" value of zero or less counts as no upper bound.
                If CDec(glfItemAte.Text) > 0 Then
                    decValorInicial = glfItemAte.Text
                End If
            End If
        End If

        lResultado = ""

        If parItem Is glfItem Then

            If Trim(glfItem.Text) <> "" Then
                ' With a positive upper bound the "from" box yields ">="; without one it yields
                ' "=". For example, from 10 and to 50 gives "field >= 10", while from 10 with "to"
                ' empty gives "field = 10". The number is converted to American format for the SQL
                ' text.
                lResultado = glfInputControl.FieldName + If(decValorInicial > 0, " >", " ") + "= " + _
                             modSUSQL.supConverteNumeroFormatoAmericano(CDec(glfItem.Text))
            End If

        ElseIf parItem Is glfItemAte Then

            If Trim(glfItemAte.Text) <> "" Then
                lResultado = glfInputControl.FieldName + " <= " + _
                             modSUSQL.supConverteNumeroFormatoAmericano(CDec(glfItemAte.Text))
            End If

        End If


        Return lResultado

    End Function

    ''' <summary>
    ''' Builds the text for display from the box's label caption and its value. The value is grouped
    ''' by thousands and shown with two decimals, for example "1.234,50" under the comma mask.
    ''' </summary>
    Public Function GetFilterText(ByVal parItem As Control) As String Implements IPesquisaInput.GetFilterText

        Dim lResultado As String

        lResultado = ""

        If parItem Is glfItem Then

            If Trim(glfItem.Text) <> "" Then
                lResultado = glfInputControl.CtlLabel.Caption + " " + _
                             Format(CDec(glfItem.Text), "####,###,###,##0.00")
            End If

        ElseIf parItem Is glfItemAte Then

            If Trim(glfItemAte.Text) <> "" Then
                ' The "to" box uses CtlLabelAte, which Inicializa assigns only in the advanced
                ' layout.
                lResultado = glfInputControl.CtlLabelAte.Caption + " " + _
                             Format(CDec(glfItemAte.Text), "####,###,###,##0.00")
            End If

        End If


        Return lResultado

    End Function

    ''' <summary>
    ''' Clears through the registered controls. The second box is cleared only when the input is a
    ''' range.
    ''' </summary>
    Public Sub Limpa() Implements IPesquisaInput.Limpa

        CType(glfInputControl.CtlInput, SUMask).Text = ""

        If glfInputControl.DeAte Then
            CType(glfInputControl.CtlInputAte, SUMask).Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Any edit in either box sets the search's ReturnSelectRegister to False.
    ''' </summary>
    Private Sub glfItem_Change() Handles glfItem.Change
        glfPesquisaFiltros.Pesquisa.ReturnSelectRegister = False
    End Sub

    Private Sub glfItemAte_Change() Handles glfItemAte.Change
        glfPesquisaFiltros.Pesquisa.ReturnSelectRegister = False
    End Sub

End Class
