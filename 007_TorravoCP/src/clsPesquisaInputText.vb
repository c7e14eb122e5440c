' Builds a text box filter for the search screen and turns what the user types into a WHERE clause
' fragment. Inicializa must run first: it creates and positions the control on the search form,
' then registers it as the input's CtlInput. The event handlers then report focus, keys and edits
' back to the shared clsPesquisaFiltros. ReturnSQL, GetFilterText and Limpa read the same control
' later to build the filter, describe it or clear it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Friend Class clsPesquisaInputText
    Implements IPesquisaInput

    Private WithEvents glfItem As VB6TextBox
    Private glfPesquisaFiltros As clsPesquisaFiltros
    Private glfInputControl As clsPesquisaInput
    Private glfSearchWithLike As Boolean

    Public Sub Inicializa(ByVal parPesquisaFiltros As clsPesquisaFiltros, ByVal parInputConfig As SULibrary.clsContainer) Implements IPesquisaInput.Inicializa
        Dim parMostrar As Boolean

        glfPesquisaFiltros = parPesquisaFiltros
        glfInputControl = glfPesquisaFiltros.InputControl

        ' The box is shown for advanced inputs, or for standard inputs while the search itself is
        ' not in advanced mode.
        parMostrar = glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Or ((Not glfPesquisaFiltros.Pesquisa.IsPesquisaAvancada) And glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputPadrao)
        ' Standard inputs get the prefix "ps_" on the control name taken from the config's Nome
        ' field; advanced inputs use the bare name.
        glfItem = ctype(CType(glfPesquisaFiltros.Pesquisa.FormPesquisa, VB6Form).Controls6.Add("VB.TextBox", (IIf(glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada, "ps_", "")) & parInputConfig.Fields("Nome").AsString, glfInputControl.Parent), VB6TextBox)
        glfSearchWithLike = parInputConfig.FieldByName("SearchWithLike").AsBoolean
        With glfItem
            .Visible = parMostrar
            .Text = ""

            If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
                .Left = 120
                .Top = 360
                ' The box fills the parent and leaves the same margin on each side, e.g. a parent
                ' 3000 wide gives 3000 - 2*120 = 2760.
                .Width = glfInputControl.Parent.Width - (glfItem.Left * 2)
            Else
                Const JM_DEFAULT_FONT_WIDTH_SIZE = 115
                Dim parTamanho As Integer

                ' The width scales with the configured character count, e.g. Tamanho 10 gives 10 *
                ' 115 = 1150.
                parTamanho = parInputConfig.Fields("Tamanho").AsInteger * JM_DEFAULT_FONT_WIDTH_SIZE
                .Top = 480
                .Width = parTamanho

                ' Left is whatever CreateLabelPesquisaPadrao returns after it places the label for
                ' this input.
                .Left = parPesquisaFiltros.CreateLabelPesquisaPadrao(CInt(.Width), parInputConfig, glfInputControl.Parent, parMostrar, False)
            End If

            .Height = 285
        End With

        ' Limpa and other callers reach this text box through CtlInput.
        glfInputControl.CtlInput = glfItem
    End Sub

    Private Sub glfItem_Enter() Handles glfItem.Enter
        glfPesquisaFiltros.FiltroCurrentFocus = glfItem

        With glfItem
            ' Selecting all the text on entry means the user's first keystroke replaces the old
            ' value.
            .SelStart = 0
            .SelLength = VB6Methods.Len6(.Text)
        End With

        If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
            Call glfPesquisaFiltros.ScrollTo(CShort(glfInputControl.Order))
        End If
    End Sub

    Private Sub glfItem_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles glfItem.KeyDown
        ' Key handling is shared by all filter inputs, so this passes the key to the filters
        ' object.
        glfPesquisaFiltros.Filtros_KeyDown(KeyCode, Shift, Nothing)
    End Sub

    Public Function ReturnSQL(ByVal parItem As System.Windows.Forms.Control) As String Implements IPesquisaInput.ReturnSQL

        'Função que retorna o cláusula do Where válido para filtragem.

        Dim varConteudo As String
        Dim varToken As String
        ReturnSQL = ""

        ' Semicolons separate alternative values, e.g. "a; b" with SearchWithLike gives "(F LIKE
        ' '%a%' OR F LIKE '%b%')". A single "a" gives no parentheses.
        If Trim(parItem.Text) <> "" Then
            varToken = ";"
            varConteudo = glfItem.Text

            Dim values() As String = VB6Methods.Split6(varConteudo, varToken, -1, CompareMethod.Binary)

            If VB6ArrayMethods.UBound6(values, 1) > 0 Then
                ReturnSQL = "("
            End If

            For i As Short = VB6ArrayMethods.LBound6(values, 1) To VB6ArrayMethods.UBound6(values, 1)
                varConteudo = Trim(values(i))

                If Trim(varConteudo) <> "" Then
                    ' OR is only added once a term has been written, so in ";abc" the empty first
                    ' piece is skipped and no leading OR appears.
                    If i > VB6ArrayMethods.LBound6(values, 1) AndAlso (VB6ArrayMethods.UBound6(values, 1) >= 0 And i <= VB6ArrayMethods.UBound6(values, 1)) AndAlso ReturnSQL <> "(" Then
                        ReturnSQL = ReturnSQL & " OR "
                    End If

                    If glfSearchWithLike Then
                        ReturnSQL = ReturnSQL & glfInputControl.FieldName & " LIKE '%" & supDuplicaAspas(varConteudo) & "%'"
                    Else
                        ReturnSQL = ReturnSQL & glfInputControl.FieldName & " = '" & supDuplicaAspas(varConteudo) & "'"
                    End If
                End If
            Next i
        End If

        ' Text made only of separators, such as ";;", leaves just "(", so the result is cleared to
        ' empty.
        If ReturnSQL = "(" Then ReturnSQL = ""
        If Mid(ReturnSQL, 1, 1) = "(" Then ReturnSQL = ReturnSQL & ")"
    End Function

    Public Function GetFilterText(parItem As Control) As String Implements IPesquisaInput.GetFilterText
        GetFilterText = ""
        If Trim(parItem.Text) <> "" Then
            ' The filter is described as the label caption followed by the raw typed text. Blank
            ' input gives an empty string.
            GetFilterText = glfInputControl.CtlLabel.Caption & " " & parItem.Text
        End If
    End Function

    Public Sub Limpa() Implements IPesquisaInput.Limpa
        CType(glfInputControl.CtlInput, VB6TextBox).Text = ""
        If glfInputControl.DeAte Then
            ' The second "Ate" box exists only for range inputs, so it is cleared only when DeAte
            ' is set.
            CType(glfInputControl.CtlInputAte, VB6TextBox).Text = ""
        End If
    End Sub

    Private Sub glfItem_Change() Handles glfItem.Change
        ' Any edit drops the ReturnSelectRegister flag on the search.
        glfPesquisaFiltros.Pesquisa.ReturnSelectRegister = False
    End Sub
End Class
