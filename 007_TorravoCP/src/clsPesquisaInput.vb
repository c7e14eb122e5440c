' Builds and runs the filter inputs of a search form. clsPesquisaInput holds one input's state:
' its parent container, its kind, its controls, its screen order and the SQL field name. The check
' and combo classes create their control on the form and hand it back to that holder. They read
' the holder from clsPesquisaFiltros.InputControl, so that property must point at the input being
' built before their Inicializa runs. clsPesquisaInputBtnUpDown adds arrow buttons that swap an
' input with its neighbour in the shared 1-based Inputs collection. Together, ReturnSQL and
' GetFilterText turn each control's current value into a WHERE fragment and a readable caption.
Imports VBLibrary

''' <summary>
''' Plain state holder with no logic of its own; the input classes and Reorder read and write these
''' members.
''' </summary>
Public Class clsPesquisaInput

    ''' <summary>
    ''' Late-bound container of the input's controls; its Width sizes the controls, and Reorder
    ''' swaps its Top between two inputs.
    ''' </summary>
    Private glfParent As Object
    Private glfTipoInputPesquisa As enumTipoInputPesquisa
    Private glfDeAte As Boolean
    Private glfCtlInput As Object
    Private glfCtlLabel As VB6Label
    Private glfCtlInputAte As Object
    Private glfCtlLabelAte As VB6Label
    Private glfCtlBtnUp As VBLibrary.VB6SSCommand
    Private glfCtlBtnDown As VBLibrary.VB6SSCommand
    ''' <summary>
    ''' Screen position among inputs; Reorder swaps it with the neighbour, and the Enter handlers
    ''' pass it to ScrollTo.
    ''' </summary>
    Private glfOrder As Integer
    Private glfIPesquisaInput As IPesquisaInput
    ''' <summary>
    ''' Column name placed at the start of each SQL fragment built by ReturnSQL.
    ''' </summary>
    Private glfFieldName As String = ""
    Private glfBotoesUpDown As clsPesquisaInputBtnUpDown
    Private glfInputType As enumInputType

    Public Property Parent As Object
        Get
            Return glfParent
        End Get
        Set(value As Object)
            glfParent = value
        End Set
    End Property

    Public ReadOnly Property TipoInputPesquisa() As enumTipoInputPesquisa
        Get
            TipoInputPesquisa = glfTipoInputPesquisa
        End Get
    End Property

    ''' <summary>
    ''' Writing goes through this separate write-only property, while reads use TipoInputPesquisa.
    ''' </summary>
    Public WriteOnly Property SetTipoInputPesquisa() As enumTipoInputPesquisa
        Set(value As enumTipoInputPesquisa)
            glfTipoInputPesquisa = value
        End Set
    End Property

    Public Property DeAte As Boolean
        Get
            Return glfDeAte
        End Get
        Set(ByVal value As Boolean)
            glfDeAte = value
        End Set
    End Property

    Public Property CtlInput As Object
        Get
            Return glfCtlInput
        End Get
        Set(ByVal value As Object)
            glfCtlInput = value
        End Set
    End Property

    Public Property CtlLabel As VB6Label
        Get
            CtlLabel = glfCtlLabel
        End Get
        Set(ByVal value As VB6Label)
            glfCtlLabel = value
        End Set
    End Property

    Public Property CtlInputAte As Object
        Get
            Return glfCtlInputAte
        End Get
        Set(ByVal value As Object)
            glfCtlInputAte = value
        End Set
    End Property

    Public Property CtlLabelAte As VB6Label
        Get
            CtlLabelAte = glfCtlLabelAte
        End Get
        Set(ByVal value As VB6Label)
            glfCtlLabelAte = value
        End Set
    End Property

    Public Property CtlBtnUp As VBLibrary.VB6SSCommand
        Get
            Return glfCtlBtnUp
        End Get
        Set(ByVal value As VBLibrary.VB6SSCommand)
            glfCtlBtnUp = value
        End Set
    End Property

    Public Property CtlBtnDown As VBLibrary.VB6SSCommand
        Get
            Return glfCtlBtnDown
        End Get
        Set(ByVal value As VBLibrary.VB6SSCommand)
            glfCtlBtnDown = value
        End Set
    End Property

    Public Property Order As Integer
        Get
            Return glfOrder
        End Get
        Set(ByVal value As Integer)
            glfOrder = value
        End Set
    End Property

    Public Property CtlIPesquisaInput As IPesquisaInput
        Get
            Return glfIPesquisaInput
        End Get
        Set(ByVal value As IPesquisaInput)
            glfIPesquisaInput = value
        End Set
    End Property

    Public Property FieldName As String
        Get
            Return glfFieldName
        End Get
        Set(ByVal value As String)
            glfFieldName = value
        End Set
    End Property

    ''' <summary>
    ''' Only stored here; nothing in these classes reads it back.
    ''' </summary>
    Public WriteOnly Property CtlBotoesUpDown As clsPesquisaInputBtnUpDown
        Set(value As clsPesquisaInputBtnUpDown)
            glfBotoesUpDown = value
        End Set
    End Property

    Public ReadOnly Property InputType() As enumInputType
        Get
            InputType = glfInputType
        End Get
    End Property

    ''' <summary>
    ''' Same read/write split as TipoInputPesquisa: callers set SetInputType and read InputType.
    ''' </summary>
    Public WriteOnly Property SetInputType() As enumInputType
        Set(value As enumInputType)
            glfInputType = value
        End Set
    End Property

End Class

''' <summary>
''' Creates an input's up/down arrow buttons and, when one is clicked, moves the input one step
''' among the advanced inputs.
''' </summary>
Public Class clsPesquisaInputBtnUpDown

    Private WithEvents glfBtnUp As VBLibrary.VB6SSCommand
    Private WithEvents glfBtnDown As VBLibrary.VB6SSCommand
    Private glfPesquisaFiltros As clsPesquisaFiltros
    Private glfInputControl As clsPesquisaInput

    ''' <summary>
    ''' Expects parPesquisaFiltros.InputControl to already be the input these buttons belong to.
    ''' </summary>
    Public Sub Inicializa(ByVal parPesquisaFiltros As clsPesquisaFiltros, ByVal parInputConfig As SULibrary.clsContainer, ByVal parParent As Object)

        Dim vlExcecao As Boolean

        ' Both buttons are hidden only when InputType is 5 and the search config has RequireUG
        ' set.
        vlExcecao = (parInputConfig.Fields("InputType").AsInteger = 5) And parPesquisaFiltros.Pesquisa.Config.RequireUG

        glfPesquisaFiltros = parPesquisaFiltros
        glfInputControl = glfPesquisaFiltros.InputControl

        ''Botao Up
        glfBtnUp = parPesquisaFiltros.Pesquisa.FormPesquisa.Controls6().Add("Threed.SSCommand", _
                   "btnUp_" & parInputConfig.Fields("Nome").AsString, _
                   parParent)

        ' Up sits 740 from the parent's right edge and Down sits 25 to its right. With a parent
        ' Width of 5000, Up's Left is 4260 and Down's Left is 4585, so Down ends at 4885.
        With glfBtnUp
            .Visible = Not vlExcecao
            .Caption = ""
            .Left = parParent.Width - 740
            .Top = 120
            .Width = 300
            .Height = 200
            .TabStop = False
        End With
        ' ListImages is 1-based here: image 1 is the up arrow and image 2 the down arrow.
        glfBtnUp.Picture = glfPesquisaFiltros.Pesquisa.FormPesquisa.ImageList.ListImages(1).Picture
        glfInputControl.CtlBtnUp = glfBtnUp

        ''Botao Down
        glfBtnDown = parPesquisaFiltros.Pesquisa.FormPesquisa.Controls6().Add("Threed.SSCommand", _
           "btnDown_" & parInputConfig.Fields("Nome").AsString, _
           parParent)

        With glfBtnDown
            .Visible = Not vlExcecao
            .Caption = ""
            .Left = glfBtnUp.Left + glfBtnUp.Width + 25
            .Top = 120
            .Width = 300
            .Height = 200
            .TabStop = False
        End With
        glfBtnDown.Picture = glfPesquisaFiltros.Pesquisa.FormPesquisa.ImageList.ListImages(2).Picture
        glfInputControl.CtlBtnDown = glfBtnDown

    End Sub

    Private Sub glfBtnDown_Click() Handles glfBtnDown.Click

        Reorder(False)

    End Sub

    Private Sub glfBtnUp_Click() Handles glfBtnUp.Click

        Reorder(True)

    End Sub

    ''' <summary>
    ''' Swaps Order and Parent.Top with the neighbouring input, then swaps the two entries in
    ''' Inputs. It relies on a neighbour existing in the requested direction.
    ''' </summary>
    Private Sub Reorder(ByVal parUp As Boolean)

        Dim vlOldOrder As Short
        Dim vlOldTop As Integer
        Dim vlInputAux As clsPesquisaInput
        Dim vlIndex1 As Integer
        Dim vlIndex2 As Integer
        Dim vlInputUltimo1 As Boolean
        Dim vlInputUltimo2 As Boolean

        vlOldOrder = glfInputControl.Order
        vlOldTop = glfInputControl.Parent.Top
        vlInputAux = funGetOtherInput(parUp)
        vlIndex1 = funGetInputIndex(glfInputControl)
        vlIndex2 = funGetInputIndex(vlInputAux)
        ' Each flag records whether its index is the last one. A Before index equal to the old
        ' Count would be out of range after a Remove, so those cases append instead.
        vlInputUltimo1 = vlIndex1 = glfPesquisaFiltros.Inputs.Count
        vlInputUltimo2 = vlIndex2 = glfPesquisaFiltros.Inputs.Count
        glfInputControl.Order = vlInputAux.Order
        vlInputAux.Order = vlOldOrder
        glfInputControl.Parent.Top = vlInputAux.Parent.Top
        vlInputAux.Parent.Top = vlOldTop
        ' Index2 is removed and reinserted before index1 is touched, so Count is back to normal
        ' and vlIndex1 still points at the right slot. For example, with [A,B,C] and B moving up:
        ' Remove(1) gives [B,C], inserting B before 1 gives [B,B,C], Remove(2) gives [B,C], and
        ' inserting A before 2 gives [B,A,C].
        glfPesquisaFiltros.Inputs.Remove(vlIndex2)
        If vlInputUltimo2 Then
            glfPesquisaFiltros.Inputs.Add(glfInputControl)
        Else
            glfPesquisaFiltros.Inputs.Add(glfInputControl, , vlIndex2)
        End If
        glfPesquisaFiltros.Inputs.Remove(vlIndex1)
        If vlInputUltimo1 Then
            glfPesquisaFiltros.Inputs.Add(vlInputAux)
        Else
            glfPesquisaFiltros.Inputs.Add(vlInputAux, , vlIndex1)
        End If
        ' Positions changed, so button visibility and tab order are recomputed.
        glfPesquisaFiltros.SetButtonsVisible()
        glfPesquisaFiltros.SetTabIndex()

    End Sub

    ''' <summary>
    ''' Finds this input's index, then scans up or down for the nearest tpInputAvancada input. If
    ''' none lies that way, vlInput keeps the last item scanned. It is Nothing when the input is
    ''' already at that end.
    ''' </summary>
    Private Function funGetOtherInput(ByVal parUp As Boolean) As clsPesquisaInput

        Dim vlInput As clsPesquisaInput
        Dim i As Integer
        Dim j As Integer

        vlInput = Nothing
        For i = 1 To glfPesquisaFiltros.Inputs.Count
            If CType(glfPesquisaFiltros.Inputs.Item(i), clsPesquisaInput) Is glfInputControl Then
                If parUp Then
                    For j = i - 1 To 1 Step -1
                        vlInput = glfPesquisaFiltros.Inputs.Item(j)
                        If vlInput.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
                            Exit For
                        End If
                    Next
                Else
                    For j = i + 1 To glfPesquisaFiltros.Inputs.Count
                        vlInput = glfPesquisaFiltros.Inputs.Item(j)
                        If vlInput.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
                            Exit For
                        End If
                    Next
                End If
            End If
        Next

        Return vlInput

    End Function

    ''' <summary>
    ''' Returns the 1-based position matched by reference identity, or -1 when the input is not in
    ''' Inputs.
    ''' </summary>
    Private Function funGetInputIndex(ByVal parInput As clsPesquisaInput) As Integer

        Dim i As Short

        funGetInputIndex = -1
        For i = 1 To glfPesquisaFiltros.Inputs.Count
            If glfPesquisaFiltros.Inputs.Item(i) Is parInput Then
                Return i
            End If
        Next

    End Function

End Class

''' <summary>
''' Check-box filter: a checked box matches TrueValue and an unchecked one excludes it.
''' </summary>
Friend Class clsPesquisaInputCheck
    Implements IPesquisaInput

    Private WithEvents glfItem As VB6CheckBox
    Private glfPesquisaFiltros As clsPesquisaFiltros
    Private glfTrueValue As String = ""
    Private glfInputControl As clsPesquisaInput

    Public Sub Inicializa(ByVal parPesquisaFiltros As clsPesquisaFiltros, ByVal parInputConfig As SULibrary.clsContainer) Implements IPesquisaInput.Inicializa

        Dim vlVisible As Boolean

        glfPesquisaFiltros = parPesquisaFiltros
        glfInputControl = glfPesquisaFiltros.InputControl
        glfTrueValue = parInputConfig.Fields("TrueValue").AsString
        ' Visible for advanced inputs, or for standard inputs while the search is not in advanced
        ' mode. Check and combo share this rule.
        vlVisible = (glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada) Or _
                    (Not glfPesquisaFiltros.Pesquisa.IsPesquisaAvancada And _
                    glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputPadrao)
        ' Non-advanced controls get the "ps_" prefix, so the same Nome can exist once as standard
        ' and once as advanced.
        glfItem = parPesquisaFiltros.Pesquisa.FormPesquisa.Controls6.Add("VB.CheckBox", _
                  If(glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada, "ps_", "") & parInputConfig.Fields("Nome").AsString, _
                  glfInputControl.Parent)

        With glfItem

            .Visible = vlVisible
            .Caption = parInputConfig.FieldByName("CheckText").AsString

            If (glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada) Then

                ' The advanced layout keeps equal margins: Left 120 and Width equal to the parent
                ' width minus 240.
                .Left = 120
                .Top = 300
                .Width = glfInputControl.Parent.Width - (glfItem.Left * 2)

            Else

                .Height = 285
                .Top = 480
                ' About 105 per caption character plus 255; a 5-character caption gives 780.
                .Width = VB6Methods.Len6(parInputConfig.FieldByName("CheckText").AsString) * 105 + 255
                ' The Left position comes back from CreateLabelPesquisaPadrao, which is given the
                ' control's width.
                .Left = parPesquisaFiltros.CreateLabelPesquisaPadrao(CInt(.Width), parInputConfig, glfInputControl.Parent, vlVisible, False)

            End If

        End With
        glfInputControl.CtlInput = glfItem

    End Sub

    Private Sub glfItem_Enter() Handles glfItem.Enter

        ' Records the focused filter control; only advanced inputs scroll the panel to their
        ' Order.
        glfPesquisaFiltros.FiltroCurrentFocus = glfItem
        If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
            glfPesquisaFiltros.ScrollTo(glfInputControl.Order)
        End If

    End Sub

    Private Sub glfItem_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles glfItem.KeyDown

        ' Unlike the combo, no control is passed to Filtros_KeyDown.
        glfPesquisaFiltros.Filtros_KeyDown(KeyCode, Shift, Nothing)

    End Sub

    Public Function ReturnSQL(parItem As Control) As String Implements IPesquisaInput.ReturnSQL

        ' Always returns a clause. With FieldName "Ativo" and TrueValue "S", checked gives "Ativo
        ' = 'S'" and unchecked gives "Ativo <> 'S'".
        ReturnSQL = glfInputControl.FieldName & If(glfItem.Value = VBRUN.CheckBoxConstants.vbChecked, " = '", " <> '") & glfTrueValue & "'"

    End Function

    Public Function GetFilterText(parItem As Control) As String Implements IPesquisaInput.GetFilterText

        ' Caption text appears only when checked, even though ReturnSQL also filters the unchecked
        ' state.
        GetFilterText = ""
        If glfItem.Value = VBRUN.CheckBoxConstants.vbChecked Then
            GetFilterText = CType(glfInputControl.CtlLabel, VB6Label).Caption & " " & glfItem.Caption
        End If

    End Function

    Public Sub Limpa() Implements IPesquisaInput.Limpa

        ' CtlInput is the check box created in Inicializa; Value 0 is unchecked.
        CType(glfInputControl.CtlInput, VB6CheckBox).Value = 0

    End Sub

    Private Sub glfItem_Click() Handles glfItem.Click

        ' Any click on the box resets ReturnSelectRegister.
        glfPesquisaFiltros.Pesquisa.ReturnSelectRegister = False

    End Sub

End Class

''' <summary>
''' Combo filter fed from the ComboItems container: it shows Descricao, compares Valor in SQL,
''' autocompletes typing and rejects text not in the list on leave.
''' </summary>
Friend Class clsPesquisaInputCombo
    Implements IPesquisaInput

    ''' <summary>
    ''' Win32 combo message that returns the index of the first item starting with the given text,
    ''' or -1. A wParam of -1 searches from the top.
    ''' </summary>
    Const CB_FINDSTRING As Integer = &H14C
    Private WithEvents glfItem As VB6ComboBox
    Private glfPesquisaFiltros As clsPesquisaFiltros
    Private glfComboItems As New SULibrary.clsContainer
    Private glfInputControl As clsPesquisaInput

    ''' <summary>
    ''' The ANSI entry point with a String lParam, so the search prefix is passed as ANSI text.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer

    Private Sub glfItem_Scroll() Handles glfItem.Scroll

        ' Mirrors the combo's text into the form caption while scrolling.
        glfPesquisaFiltros.Pesquisa.FormPesquisa.Caption = glfItem.Text

    End Sub

    Public Sub Inicializa(ByVal parPesquisaFiltros As clsPesquisaFiltros, ByVal parInputConfig As SULibrary.clsContainer) Implements IPesquisaInput.Inicializa

        Dim vlVisible As Boolean

        glfPesquisaFiltros = parPesquisaFiltros
        glfInputControl = glfPesquisaFiltros.InputControl
        vlVisible = (glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada) Or _
                    (Not glfPesquisaFiltros.Pesquisa.IsPesquisaAvancada And _
                    glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputPadrao)
        glfItem = parPesquisaFiltros.Pesquisa.FormPesquisa.Controls6.Add("VB.ComboBox", _
                  If(glfInputControl.TipoInputPesquisa <> enumTipoInputPesquisa.tpInputAvancada, "ps_", "") & parInputConfig.Fields("Nome").AsString, _
                  glfInputControl.Parent)

        With glfItem

            .Visible = vlVisible
            .Text = ""

            If (glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada) Then

                .Left = 120
                .Top = 350
                .Width = glfInputControl.Parent.Width - (glfItem.Left * 2)

            Else

                ' About 105 per character of the longest item; 20 characters give 2100.
                .Width = parPesquisaFiltros.GetMaxSizeComboItems(parInputConfig) * 105
                .Left = parPesquisaFiltros.CreateLabelPesquisaPadrao(CInt(.Width), parInputConfig, glfInputControl.Parent, vlVisible, False)
                .Top = 480

            End If

        End With
        glfInputControl.CtlInput = glfItem

        ' Items are inserted at Index - 1, mapping the container's 1-based rows to 0-based list
        ' positions in the same order. glfComboItems is kept for the lookup in ReturnSQL.
        If parInputConfig.Fields("ComboItems").AsObject IsNot Nothing Then
            glfComboItems.LoadFromContainer(parInputConfig.Fields("ComboItems").AsObject, "", False)
            glfComboItems.MoveFirst()
            Do While Not glfComboItems.EOF
                glfItem.AddItem(glfComboItems.Fields("Descricao").AsString, glfComboItems.Index - 1)
                glfComboItems.MoveNext()
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Puts the typed character in place of the selection, searches for an item starting with the
    ''' text up to the caret, then selects from the caret to the end. The next keystroke then
    ''' overwrites the suggested tail. For example, typing "Pa" with "Paulista" listed shows
    ''' "Paulista" with "ulista" selected.
    ''' </summary>
    Public Sub ComboAutoComplete(ByVal SourceCtl As VB6ComboBox, ByRef KeyAscii As Short, ByRef LeftOffPos As Integer)

        Dim intSelEndPos As Integer
        Dim strLeftText As String

        strLeftText = ""
        With SourceCtl
            ' Backspace is left to the control's default handling.
            If VB6VariantMethods.Chr6(KeyAscii) <> ControlChars.Back Then

                'find out what the left hand part (0 to sellength) of text looks like
                .SelText = CStr(VB6VariantMethods.Chr6(KeyAscii))
                intSelEndPos = .SelStart
                If LeftOffPos <> 0 Then
                    .SelStart = LeftOffPos
                    intSelEndPos = LeftOffPos
                End If

                strLeftText = Left(.Text, intSelEndPos)

                .ListIndex = SendMessage(.hWnd, CB_FINDSTRING, -1, Left(.Text, intSelEndPos))
                If .ListIndex = -1 Then
                    LeftOffPos = VB6Methods.Len6(strLeftText)
                End If

                .SelStart = intSelEndPos
                .SelLength = VB6Methods.Len6(.Text)

                LeftOffPos = 0
                ' The character was already inserted through SelText, so the keystroke is
                ' cancelled.
                KeyAscii = 0

            End If
        End With
    End Sub

    Private Sub glfItem_KeyPress(ByRef KeyAscii As Short) Handles glfItem.KeyPress

        ' Static keeps the value between key presses of this combo.
        Static LastLeft As Integer
        ComboAutoComplete(glfItem, KeyAscii, LastLeft)

    End Sub

    ''' <summary>
    ''' True only when the text exactly equals one of the list entries.
    ''' </summary>
    Private Function funValidaCombo() As Boolean

        Dim i As Integer

        funValidaCombo = False

        For i = 0 To glfItem.ListCount
            If glfItem.Text = glfItem.List(i) Then
                Return True
            End If
        Next

    End Function

    Private Sub subMsgInvalido()

        SULibrary.modSULIB.supSMsgBox(funGetLabel() & " inválido.", MsgBoxStyle.Information)

    End Sub

    ''' <summary>
    ''' Finds the label named "lbl" plus the combo's name and drops its colons. A caption of
    ''' "Cidade:" gives the message "Cidade inválido.".
    ''' </summary>
    Private Function funGetLabel() As String

        Dim vlControl As Object

        For Each vlControl In glfPesquisaFiltros.Pesquisa.FormPesquisa.Controls6
            If vlControl.Name = "lbl" & glfItem.Name Then
                Return Replace(CType(vlControl, VB6Label).Caption, ":", "")
            End If
        Next

    End Function

    Private Sub glfItem_Enter() Handles glfItem.Enter

        glfPesquisaFiltros.FiltroCurrentFocus = glfItem
        ' Selecting all text on entry lets typing replace the current value.
        glfItem.SelStart = 0
        glfItem.SelLength = VB6Methods.Len6(glfItem.Text)
        If glfInputControl.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then
            glfPesquisaFiltros.ScrollTo(glfInputControl.Order)
        End If
        glfPesquisaFiltros.ComboTimer.Enabled = True

    End Sub

    Private Sub glfItem_Leave() Handles glfItem.Leave

        ' Text not in the list shows a message and passes the combo to supVoltaCampo. The timer
        ' and dropped-down flag are reset in every case.
        If Not funValidaCombo() Then
            subMsgInvalido()
            SULibrary.modSULIB.supVoltaCampo(glfItem)
        End If
        glfPesquisaFiltros.ComboTimer.Enabled = False
        glfPesquisaFiltros.ComboDroppedDown = False

    End Sub

    Private Sub glfItem_DropDown() Handles glfItem.DropDown

        glfPesquisaFiltros.ComboTimer.Enabled = True
        ' The flag lets Click tell a pick from the open list apart from other clicks.
        glfPesquisaFiltros.ComboDroppedDown = True

    End Sub

    Private Sub glfItem_Click() Handles glfItem.Click

        If glfPesquisaFiltros.ComboDroppedDown Then
            glfPesquisaFiltros.Pesquisa.ReturnSelectRegister = False
        End If

    End Sub

    Private Sub glfItem_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles glfItem.KeyDown

        glfPesquisaFiltros.Filtros_KeyDown(KeyCode, Shift, glfItem)

    End Sub

    Public Function ReturnSQL(parItem As Control) As String Implements IPesquisaInput.ReturnSQL

        ReturnSQL = ""
        ' Blank text gives no clause. Otherwise the Descricao is mapped to its Valor: "Ativo" with
        ' Valor "A" on FieldName "Status" gives "Status = 'A'". Text with no match also gives "".
        If Not Trim(glfItem.Text) = "" Then
            If glfComboItems.Locate("Descricao", glfItem.Text) Then
                ReturnSQL = glfInputControl.FieldName & " = '" & glfComboItems.Fields("Valor").AsString & "'"
            End If
        End If

    End Function

    Public Function GetFilterText(parItem As Control) As String Implements IPesquisaInput.GetFilterText

        GetFilterText = ""
        ' Unlike ReturnSQL, the text is not trimmed, so whitespace-only text yields caption text
        ' but no SQL.
        If Not glfItem.Text = "" Then
            GetFilterText = CType(glfInputControl.CtlLabel, VB6Label).Caption & " " & glfItem.Text
        End If

    End Function

    Public Sub Limpa() Implements IPesquisaInput.Limpa

        CType(glfInputControl.CtlInput, VB6ComboBox).Text = ""

    End Sub

    Private Sub glfItem_Change() Handles glfItem.Change

        ' Every text edit resets ReturnSelectRegister, as Click does while the list is open.
        glfPesquisaFiltros.Pesquisa.ReturnSelectRegister = False

    End Sub

End Class
