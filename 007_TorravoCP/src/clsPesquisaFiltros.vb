' Builds and manages the filter inputs of a search form in two modes. The standard mode shows one
' field laid out left to right in fraPesquisa, and the advanced mode stacks one panel per field
' inside picScroll. Each field becomes a clsPesquisaInput entry in glfInputs, and an
' IPesquisaInput implementation chosen from the field config drives the actual control. Tab order,
' focus, SQL building, filter text, validation and panel order all walk glfInputs in collection
' order, filtering by mode. Pesquisa must be assigned and then read once before keys arrive,
' because that read creates the combo timer used by the key handling.
Option Explicit On
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms
Public Class clsPesquisaFiltros

    ''' <summary>
    ''' 1-based Collection holding standard and advanced entries mixed together, so every loop
    ''' filters by TipoInputPesquisa. Order matters: OrdenaFiltros rearranges it and InputControl
    ''' reads its last item.
    ''' </summary>
    Private glfInputs As New Collection
    Private glfPesquisa As clsPesquisa
    Private lbl As VBLibrary.VB6Label
    Private pn As VBLibrary.VB6SSPanel
    ''' <summary>
    ''' Running Top for the next advanced panel. It grows by 660 per panel, so panel n sits at
    ''' n*660, which ScrollTo assumes.
    ''' </summary>
    Private topPanel As Integer = 0
    ''' <summary>
    ''' Number of advanced panels created so far. It becomes each new panel's Tag and Order, and
    ''' later VScroll.Max.
    ''' </summary>
    Private glfPanelsCount As Integer = 0
    ''' <summary>
    ''' Horizontal cursor for the next standard-mode label. It starts at 120 and is reset by
    ''' subDestroiPesquisaPadrao.
    ''' </summary>
    Private glfLblPesquisaPadraoLeft As Integer = 120
    Private glfCurrentFieldNamePesquisaPadrao As String = ""
    ''' <summary>
    ''' Last combo that sent keys to Filtros_KeyDown. The timer polls this combo's dropdown state.
    ''' </summary>
    Private glfCurrentComboBox As VBLibrary.VB6ComboBox
    Private glfComboDroppedDown As Boolean
    Private WithEvents glfComboTimer As VBLibrary.VB6Timer

    Private glfPesquisaInput As clsPesquisaInput
    Private glfFiltroCurrentFocus As Object

    ''' <summary>
    ''' SendMessage with CB_GETDROPPEDSTATE returns nonzero while the combo's list is open.
    ''' </summary>
    Private Const CB_GETDROPPEDSTATE As Short = 343
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer

    Public WithEvents btnPesquisarPesquisaAvancada As VBLibrary.VB6CommandButton

    Private Sub btnPesquisarPesquisaAvancada_Click() Handles btnPesquisarPesquisaAvancada.Click
        glfPesquisa.Pesquisar(False)
    End Sub

    ''' <summary>
    ''' The getter has a side effect. Its first read creates the timer on the form's component
    ''' container (disabled, interval 1), so glfPesquisa must already be set and its FormPesquisa
    ''' must be a VB6Form.
    ''' </summary>
    Property Pesquisa() As clsPesquisa
        Get
            Pesquisa = glfPesquisa
            If glfComboTimer Is Nothing Then
                glfComboTimer = New VBLibrary.VB6Timer(CType(glfPesquisa.FormPesquisa, VBLibrary.VB6Form).ComponentsNET)
                glfComboTimer.Enabled = False
                glfComboTimer.Interval = 1
                glfComboDroppedDown = False

            End If
        End Get
        Set(value As clsPesquisa)
            glfPesquisa = value
        End Set
    End Property

    Property CurrentFieldNamePesquisaPadrao() As String
        Get
            CurrentFieldNamePesquisaPadrao = glfCurrentFieldNamePesquisaPadrao
        End Get
        Set(value As String)
            glfCurrentFieldNamePesquisaPadrao = value
        End Set
    End Property

    Property FiltroCurrentFocus() As Object
        Get
            FiltroCurrentFocus = glfFiltroCurrentFocus
        End Get
        Set(ByVal value As Object)
            glfFiltroCurrentFocus = value
        End Set
    End Property

    ReadOnly Property ComboTimer() As VBLibrary.VB6Timer
        Get
            ComboTimer = glfComboTimer
        End Get
    End Property

    Property ComboDroppedDown() As Boolean
        Get
            ComboDroppedDown = glfComboDroppedDown
        End Get
        Set(value As Boolean)
            glfComboDroppedDown = value
        End Set
    End Property

    ReadOnly Property InputControl() As clsPesquisaInput
        Get
            ' Returns the last entry, which right after AddControl is the one it just created.
            InputControl = CType(glfInputs.Item(glfInputs.Count), clsPesquisaInput)
        End Get
    End Property

    ReadOnly Property Inputs() As Collection
        Get
            Inputs = glfInputs
        End Get
    End Property


    ''' <summary>
    ''' Creates and appends the entry, records name, mode and input type, then picks its parent: a
    ''' new panel for advanced mode, fraPesquisa otherwise. parInputConfig is read at its current
    ''' row. glfPesquisaInput must be set before AddPanelPesquisaAvancada and Inicializa run,
    ''' because both write labels and buttons onto it.
    ''' </summary>
    Sub AddControl(ByVal parInputConfig As clsContainer, ByVal inPesquisaAvancada As Boolean)

        Dim objParent As Object = Nothing

        glfPesquisaInput = New clsPesquisaInput
        glfInputs.Add(Item:=glfPesquisaInput)
        glfPesquisaInput.FieldName = parInputConfig.Fields("Nome").AsString
        glfPesquisaInput.SetTipoInputPesquisa = If(inPesquisaAvancada, enumTipoInputPesquisa.tpInputAvancada, enumTipoInputPesquisa.tpInputPadrao)
        glfPesquisaInput.SetInputType = parInputConfig.Fields("InputType").AsInteger

        If inPesquisaAvancada Then
            objParent = AddPanelPesquisaAvancada(parInputConfig)
        Else
            objParent = glfPesquisa.FormPesquisa.fraPesquisa
        End If

        glfPesquisaInput.Parent = objParent

        Dim lInputCtl As IPesquisaInput

        ' A combo InputType wins regardless of Tipo. Otherwise the numeric test runs first, so
        ' Tipo 4 with a nonempty Mascara, or a numeric InputType, gives a numeric input even when
        ' Tipo is 3 or 5.
        If parInputConfig.Fields("InputType").AsInteger = enumInputType.enuCombo Then
            lInputCtl = New clsPesquisaInputCombo
        Else

            If (parInputConfig.Fields("Tipo").AsInteger = 4 And Not (parInputConfig.Fields("Mascara").AsString = "")) Or (parInputConfig.Fields("InputType").AsInteger = enumInputType.enuNumerico) Then
                lInputCtl = New clsPesquisaInputNumeric
            ElseIf parInputConfig.Fields("Tipo").AsInteger = 3 Then
                lInputCtl = New clsPesquisaInputDate
            ElseIf parInputConfig.Fields("Tipo").AsInteger = 5 Then  'TEXTO
                lInputCtl = New clsPesquisaInputText
            ElseIf parInputConfig.Fields("Tipo").AsInteger = 2 Then ' Moeda
                lInputCtl = New clsPesquisaInputCurrency
            ElseIf parInputConfig.Fields("Tipo").AsInteger = 1 Then ' Sim/Não
                lInputCtl = New clsPesquisaInputCheck
            End If

        End If

        glfPesquisaInput.CtlIPesquisaInput = lInputCtl

        lInputCtl.Inicializa(Me, parInputConfig)

    End Sub

    Private Sub btnPesquisarPesquisaAvancada_Enter() Handles btnPesquisarPesquisaAvancada.Enter

        ' The button's Tag is used as a panel index, so focusing it scrolls toward that slot.
        ScrollTo(btnPesquisarPesquisaAvancada.Tag)

    End Sub

    ''' <summary>
    ''' Compares the panel's top (index*660) with the visible range, starting at -picScroll.Top and
    ''' spanning the VScroll height minus 400. Example: height 4400, picScroll.Top -1320 gives range
    ''' 1320..5320; panel 1 at 660 is above it, so Value drops by one. It moves at most one scroll
    ''' step per call.
    ''' </summary>
    Function ScrollTo(ByVal panelIndex As Short)

        Dim rangeStart As Integer
        Dim rangeEnd As Integer
        Dim lSuVScroll As SUVScrollBar

        Dim lAreaVisivel As Integer = glfPesquisa.FormPesquisa.VScroll.Height - 400
        Dim lPicScrollTop As Integer = glfPesquisa.FormPesquisa.picScroll.Top
        Dim lPanelTop As Integer = panelIndex * 660

        rangeStart = lPicScrollTop * -1
        rangeEnd = rangeStart + lAreaVisivel

        If lPanelTop < rangeStart Then
            lSuVScroll = glfPesquisa.FormPesquisa.VScroll
            lSuVScroll.Value -= 1
            Exit Function
        End If

        If lPanelTop > rangeEnd Then
            lSuVScroll = glfPesquisa.FormPesquisa.VScroll
            lSuVScroll.Value += 1
        End If

    End Function

    ''' <summary>
    ''' Run after the panels exist: picScroll is made tall enough for all of them plus 840, and the
    ''' scroll range becomes one step per panel.
    ''' </summary>
    Sub subAddBtnPesquisaAvancada()

        glfPesquisa.FormPesquisa.picScroll.Height = topPanel + 840
        glfPesquisa.FormPesquisa.VScroll.Max = glfPanelsCount

    End Sub

    ''' <summary>
    ''' Creates a borderless, full-width panel named "panX" plus Nome at topPanel inside picScroll.
    ''' It adds a caption label and up/down buttons, and stores both on the current entry. The
    ''' entry's Order and the panel's Tag take the panel count before it is incremented, so the
    ''' first panel is 0.
    ''' </summary>
    Private Function AddPanelPesquisaAvancada(ByVal parInputConfig As clsContainer) As VBLibrary.VB6SSPanel

        Dim lInputCtl As New clsPesquisaInputBtnUpDown


        pn = CType(CType(glfPesquisa.FormPesquisa, VBLibrary.VB6Form).Controls6.Add("Threed.SSPanel", "panX" & parInputConfig.Fields("Nome").AsString, glfPesquisa.FormPesquisa.picScroll), VBLibrary.VB6SSPanel)
        pn.Visible = True
        pn.Caption = ""
        pn.Left = 0
        pn.Top = topPanel
        pn.Height = 660
        pn.Width = glfPesquisa.FormPesquisa.picScroll.Width
        pn.BevelOuter = VBLibrary.Threed.Constants_Bevel.ssNoneBevel
        pn.Tag = glfPanelsCount

        topPanel += pn.Height

        lbl = CType(CType(glfPesquisa.FormPesquisa, VBLibrary.VB6Form).Controls6.Add("VB.Label", "lblX" & parInputConfig.Fields("Nome").AsString, pn), VBLibrary.VB6Label)
        lbl.Visible = True
        lbl.Caption = parInputConfig.FieldByName("TituloInput").AsString & ":"
        lbl.Left = 120
        lbl.Top = 120
        lbl.Height = 225
        ' Leaves the same 120 margin on both sides of the label.
        lbl.Width = pn.Width - (lbl.Left * 2)
        glfPesquisaInput.CtlLabel = lbl

        lInputCtl.Inicializa(Me, parInputConfig, pn)
        glfPesquisaInput.CtlBotoesUpDown = lInputCtl

        glfPesquisaInput.Order = glfPanelsCount
        glfPanelsCount += 1

        AddPanelPesquisaAvancada = pn

    End Function


    ''' <summary>
    ''' Places an auto-sized label at the current cursor and stores it as CtlLabel, or as
    ''' CtlLabelAte when parAte is set. It returns the cursor value before advancing it by the wider
    ''' of input and label plus 100. Example: cursor 120, label 600, input 1500 returns 120 and
    ''' leaves the cursor at 1720.
    ''' </summary>
    Function CreateLabelPesquisaPadrao(ByVal parInputWidth As Integer, ByVal parInputConfig As clsContainer, ByVal parParent As Object, ByVal parVisible As Boolean, Optional ByVal parAte As Boolean = False) As Integer

        lbl = CType(CType(glfPesquisa.FormPesquisa, VBLibrary.VB6Form).Controls6.Add("vb.Label", "lblps_" & parInputConfig.Fields("Nome").AsString & If(parAte, "_Ate", ""), parParent), VBLibrary.VB6Label)
        lbl.Visible = parVisible
        lbl.Caption = If(parAte, "Até", parInputConfig.FieldByName("TituloInput").AsString) & ":"
        lbl.AutoSize = True
        lbl.Left = glfLblPesquisaPadraoLeft
        lbl.Top = 240
        If parAte Then
            glfPesquisaInput.CtlLabelAte = lbl
        Else
            glfPesquisaInput.CtlLabel = lbl
        End If

        CreateLabelPesquisaPadrao = glfLblPesquisaPadraoLeft
        glfLblPesquisaPadraoLeft += (If(parInputWidth > lbl.Width, parInputWidth, lbl.Width) + 100)

    End Function
    ''' <summary>
    ''' Returns the length of the longest Descricao among the combo items, or 0 when ComboItems is
    ''' Nothing or empty. It walks a separate container loaded from the items, and the running
    ''' maximum is kept as a string and compared through CDbl.
    ''' </summary>
    Function GetMaxSizeComboItems(ByVal parInputConfig As clsContainer) As Integer

        Dim lMaiorDescr As String = "0"
        Dim lComboItems As clsContainer

        If Not parInputConfig.Fields("ComboItems").AsObject Is Nothing Then

            lComboItems = New clsContainer
            lComboItems.LoadFromContainer(CType(parInputConfig.Fields("ComboItems").AsObject, clsContainer), "", False)
            lComboItems.MoveFirst()

            Do While Not lComboItems.EOF
                If VBLibrary.VB6Methods.Len6(lComboItems.Fields("Descricao").AsString) > CDbl(lMaiorDescr) Then
                    lMaiorDescr = VBLibrary.VB6Methods.Len6(lComboItems.Fields("Descricao").AsString)
                End If
                lComboItems.MoveNext()
            Loop

        End If

        lComboItems = Nothing
        GetMaxSizeComboItems = CInt(lMaiorDescr)

    End Function

    ''' <summary>
    ''' Replaces the standard-mode field. Old standard inputs are removed first, then Locate moves
    ''' ViewConfig.Fields to the row AddControl reads. If the name is not found, the old inputs are
    ''' gone and nothing new is added.
    ''' </summary>
    Sub SetFieldPesquisaPadrao(ByVal parFieldName As String)

        subDestroiPesquisaPadrao()

        With glfPesquisa.Config.ViewConfig.Fields

            If .Locate("Nome", parFieldName) Then
                AddControl(glfPesquisa.Config.ViewConfig.Fields, False)
                glfCurrentFieldNamePesquisaPadrao = parFieldName
                SetTabIndex()
                SetFocus()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Removes the controls and entries of standard inputs, except the cdUnidadeGestora input when
    ''' RequireUG is set (name compared case-insensitively). That kept input's right edge plus 100
    ''' becomes the new label cursor, so the next field is laid out after it.
    ''' </summary>
    Private Sub subDestroiPesquisaPadrao()

        Dim obj As Object = Nothing
        Dim lPesquisaInput As clsPesquisaInput

        glfLblPesquisaPadraoLeft = 120

        For Each lPesquisaInput In glfInputs
            If lPesquisaInput.TipoInputPesquisa = enumTipoInputPesquisa.tpInputPadrao Then

                If Not glfPesquisa.Config.RequireUG Or (glfPesquisa.Config.RequireUG And LCase(lPesquisaInput.FieldName) <> LCase("cdUnidadeGestora")) Then
                    obj = lPesquisaInput.CtlInput
                    ' The index is found by reference match on CtlInput before its controls are
                    ' removed.
                    Dim lIndice As Short = GetInputIndex(lPesquisaInput.CtlInput)

                    CType(glfPesquisa.FormPesquisa, VBLibrary.VB6Form).Controls6.Remove(lPesquisaInput.CtlInput.Name)
                    CType(glfPesquisa.FormPesquisa, VBLibrary.VB6Form).Controls6.Remove(lPesquisaInput.CtlLabel.Name)
                    If lPesquisaInput.DeAte Then
                        CType(glfPesquisa.FormPesquisa, VBLibrary.VB6Form).Controls6.Remove(lPesquisaInput.CtlInputAte.Name)
                        CType(glfPesquisa.FormPesquisa, VBLibrary.VB6Form).Controls6.Remove(lPesquisaInput.CtlLabelAte.Name)
                    End If

                    glfInputs.Remove(lIndice)

                ElseIf glfPesquisa.Config.RequireUG And LCase(lPesquisaInput.FieldName) = LCase("cdUnidadeGestora") Then
                    obj = lPesquisaInput.CtlInput
                    glfLblPesquisaPadraoLeft = obj.Left + obj.Width
                    If (obj.Left + obj.Width) > glfLblPesquisaPadraoLeft Then
                        glfLblPesquisaPadraoLeft = obj.Left + obj.Width
                    End If

                    glfLblPesquisaPadraoLeft += 100

                End If

            End If
        Next

        ' Drops the combo reference so the timer no longer polls a removed control.
        glfCurrentComboBox = Nothing

    End Sub

    ''' <summary>
    ''' Linear scan returning the 1-based position of the entry whose CtlInput or CtlInputAte is the
    ''' same object as parItem, or 0 when none matches.
    ''' </summary>
    Function GetInputIndex(ByVal parItem As Object) As Short

        Dim lContador As Integer
        Dim lObjeto As Object
        Dim lTotal As Integer = glfInputs.Count

        For lContador = 1 To lTotal
            lObjeto = glfInputs.Item(lContador)

            If (lObjeto.CtlInput Is parItem Or lObjeto.CtlInputAte Is parItem) Then
                GetInputIndex = CShort(lContador)
                Exit Function
            End If
        Next

        GetInputIndex = 0

    End Function

    ''' <summary>
    ''' Numbers the current mode's inputs from 1 in collection order, with an "Até" input right
    ''' after its pair. Example: A, B with DeAte, C gives A=1, B=2, B-Até=3, C=4.
    ''' </summary>
    Sub SetTabIndex()

        Dim lTabIndex As Integer = 1
        Dim lPesquisaInput As clsPesquisaInput
        Dim lModoAtual As enumTipoInputPesquisa = If(glfPesquisa.IsPesquisaAvancada, enumTipoInputPesquisa.tpInputAvancada, enumTipoInputPesquisa.tpInputPadrao)

        For Each lPesquisaInput In glfInputs
            If lPesquisaInput.TipoInputPesquisa = lModoAtual Then
                lPesquisaInput.CtlInput.TabIndex = lTabIndex
                lTabIndex += 1
                If lPesquisaInput.DeAte Then
                    lPesquisaInput.CtlInputAte.TabIndex = lTabIndex
                    lTabIndex += 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows or hides standard inputs and their labels, including both halves of a range pair.
    ''' </summary>
    Sub SetVisiblePesquisaPadrao(ByVal parVisible As Boolean)

        Dim lPesquisaInput As clsPesquisaInput

        For Each lPesquisaInput In glfInputs
            If lPesquisaInput.TipoInputPesquisa = enumTipoInputPesquisa.tpInputPadrao Then

                lPesquisaInput.CtlInput.Visible = parVisible
                lPesquisaInput.CtlLabel.Visible = parVisible

                If lPesquisaInput.DeAte Then
                    lPesquisaInput.CtlInputAte.Visible = parVisible
                    lPesquisaInput.CtlLabelAte.Visible = parVisible
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Only acts when the form allows focus. It focuses the first input of the current mode in
    ''' collection order; with none, Nothing is passed on.
    ''' </summary>
    Sub SetFocus()

        Dim lPesquisaInput As clsPesquisaInput
        Dim obj As Object = Nothing


        If glfPesquisa.FormPesquisa.ControlsCanfocus Then
            Dim lModoAtual As enumTipoInputPesquisa = If(glfPesquisa.IsPesquisaAvancada, enumTipoInputPesquisa.tpInputAvancada, enumTipoInputPesquisa.tpInputPadrao)

            For Each lPesquisaInput In glfInputs

                If lPesquisaInput.TipoInputPesquisa = lModoAtual Then
                    obj = lPesquisaInput.CtlInput
                    Exit For
                End If

            Next

            supVoltaCampo(obj)
        End If

    End Sub

    ''' <summary>
    ''' KeyCode is ByRef, and setting it to 0 consumes the key. Enter is checked first for any
    ''' sender, then combo dropdown tracking, then grid navigation.
    ''' </summary>
    Sub Filtros_KeyDown(ByRef KeyCode As Short, ByVal Shift As Short, Optional ByVal parSender As Object = Nothing)

        Dim lGrid As SUGrid

        ' Enter returns the selected record when ReturnSelectRegister is set, otherwise it runs a
        ' standard search.
        If KeyCode = 13 Then
            If glfPesquisa.ReturnSelectRegister Then
                glfPesquisa.ReturnResult()
            Else
                glfPesquisa.Pesquisar(False)
            End If
            KeyCode = 0
            Exit Sub
        End If


        Dim lIsCombo As Boolean = False

        If Not parSender Is Nothing Then
            lIsCombo = TypeOf parSender Is VBLibrary.VB6ComboBox

            If lIsCombo Then
                glfCurrentComboBox = CType(parSender, VBLibrary.VB6ComboBox)
            End If
        End If

        ' A non-combo sender, or no sender, stops the timer and resets the dropdown flag.
        If Not lIsCombo Then
            glfComboTimer.Enabled = False
            glfComboDroppedDown = False

        End If

        ' For a combo, F4 while closed marks it open and leaves the key alone. While open, Esc or
        ' F4 marks it closed, and every key returns early so arrows reach the list instead of the
        ' grid. A closed combo lets keys other than F4 fall through to the grid.
        If lIsCombo Then

            If Not glfComboDroppedDown Then

                If KeyCode = 115 Then
                    glfComboDroppedDown = True
                    Exit Sub
                End If

            Else

                If KeyCode = 27 Or KeyCode = 115 Then
                    glfComboDroppedDown = False
                End If

                If KeyCode = 115 Then
                    Exit Sub
                End If

                Exit Sub

            End If

        End If


        lGrid = glfPesquisa.FormPesquisa.trgPesquisa


        ' With rows present, up and down move the row within 1..Rows, and left and right shift
        ' FirstVisibleColumn within 1..Columns. The arrow is consumed even at a boundary.
        If lGrid.Rows > 0 Then

            If KeyCode = 38 Or KeyCode = 40 Or KeyCode = 37 Or KeyCode = 39 Then   'Botões setas
                If lGrid.RowIndex > 1 And KeyCode = 38 Then 'Up
                    lGrid.RowIndex -= 1
                ElseIf lGrid.RowIndex < lGrid.Rows And KeyCode = 40 Then 'Down
                    lGrid.RowIndex += 1
                ElseIf lGrid.FirstVisibleColumn > 1 And KeyCode = 37 Then 'Left
                    lGrid.FirstVisibleColumn -= 1
                ElseIf lGrid.FirstVisibleColumn < lGrid.Columns And KeyCode = 39 Then 'Right
                    lGrid.FirstVisibleColumn += 1
                End If
                KeyCode = 0

            End If

        End If

    End Sub

    ''' <summary>
    ''' Each tick refreshes glfComboDroppedDown from the combo's real window state.
    ''' </summary>
    Private Sub glfComboTimer_Timer() Handles glfComboTimer.Timer
        Dim lComboIsOpen As Object = Nothing

        If Not glfCurrentComboBox Is Nothing Then
            Dim hWCombo As Integer = glfCurrentComboBox.hWnd
            lComboIsOpen = SendMessage(hWCombo, CB_GETDROPPEDSTATE, 0, 0)
            glfComboDroppedDown = (lComboIsOpen <> 0)
        End If

    End Sub

    ''' <summary>
    ''' Joins each matching input's ReturnSQL fragment, plus the Até fragment for range pairs, into
    ''' one WHERE clause. Returns an empty string when every fragment is empty.
    ''' </summary>
    Function GetSearchSQL(ByVal parInPesquisaAvancada As Boolean) As String

        Dim lPesquisaInput As clsPesquisaInput
        Dim lItemSQL As String = ""
        Dim lFilterSQL As String = ""
        Dim lAddAND As Boolean = False

        For Each lPesquisaInput In glfInputs

            If (parInPesquisaAvancada And lPesquisaInput.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada) Or (Not parInPesquisaAvancada And lPesquisaInput.TipoInputPesquisa = enumTipoInputPesquisa.tpInputPadrao) Then

                lItemSQL = lPesquisaInput.CtlIPesquisaInput.ReturnSQL(lPesquisaInput.CtlInput)
                subGetSQL(lFilterSQL, lItemSQL, lAddAND)

                If lPesquisaInput.DeAte Then
                    lItemSQL = lPesquisaInput.CtlIPesquisaInput.ReturnSQL(lPesquisaInput.CtlInputAte)
                    subGetSQL(lFilterSQL, lItemSQL, lAddAND)
                End If

            End If

        Next

        GetSearchSQL = lFilterSQL

    End Function

    ''' <summary>
    ''' The first nonempty fragment opens with " WHERE ", and later ones get " AND ". Example:
    ''' "a=1", "", "b&gt;2" builds " WHERE a=1", skips the empty one, then " WHERE a=1 AND b&gt;2".
    ''' parAddAnd stays true once parSQL is nonempty.
    ''' </summary>
    Private Sub subGetSQL(ByRef parSQL As String, ByVal parItemSQL As String, ByRef parAddAnd As Boolean)

        If parSQL = "" And parItemSQL <> "" Then
            parSQL = " WHERE "
        ElseIf (parAddAnd And parItemSQL <> "") Then
            parSQL = parSQL & " AND "
        End If

        If parItemSQL <> "" Then
            parSQL = parSQL & parItemSQL
        End If

        If parSQL <> "" Then
            parAddAnd = True
        End If

    End Sub

    ''' <summary>
    ''' Clears inputs of both modes. Unless settings are kept, panels return to OrdemFiltro order
    ''' and the scroll to the top, then focus is reset.
    ''' </summary>
    Sub Limpa(ByVal parManterConfiguracoes As Boolean)

        Dim input As clsPesquisaInput

        For Each input In glfInputs

            input.CtlIPesquisaInput.Limpa()

        Next input

        If Not parManterConfiguracoes Then
            glfPesquisa.Config.ViewConfig.Fields.OrderBy("OrdemFiltro")
            OrdenaFiltros(glfPesquisa.Config.ViewConfig.Fields)
            glfPesquisa.FormPesquisa.VScroll.Value = 0
        End If

        SetFocus()

    End Sub

    ''' <summary>
    ''' Walks the advanced entries in order. The first gets no up button, the last no down button,
    ''' and each later entry turns on the previous entry's down button. When the first is the UG
    ''' input and RequireUG is set, it also loses its down button and the second loses its up
    ''' button. Example: UG, A, B gives UG none, A down only, B up only.
    ''' </summary>
    Sub SetButtonsVisible()
        Dim lPesquisaInput As clsPesquisaInput
        Dim lFirst As Boolean = True
        Dim lLastPanel As clsPesquisaInput
        Dim lHideUpButton As Boolean = False
        Dim lHideUGPanel As clsPesquisaInput


        For Each lPesquisaInput In glfInputs

            If lPesquisaInput.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada Then

                If lFirst Then
                    lFirst = False
                    lHideUpButton = (lPesquisaInput.InputType = enumInputType.enuUG And glfPesquisa.Config.RequireUG)
                    If lHideUpButton Then
                        lHideUGPanel = lPesquisaInput
                    End If


                    lPesquisaInput.CtlBtnUp.Visible = False

                Else

                    lPesquisaInput.CtlBtnUp.Visible = Not lHideUpButton
                    lLastPanel.CtlBtnDown.Visible = True

                    If lHideUpButton Then lHideUpButton = False


                End If

                lLastPanel = lPesquisaInput
            End If

        Next

        lLastPanel.CtlBtnDown.Visible = False
        If Not lHideUGPanel Is Nothing Then
            lHideUGPanel.CtlBtnDown.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' For each config row in order, finds the matching advanced entry: by Nome when the list is
    ''' ViewConfig.Fields, otherwise by control name against nmObjeto. It stacks that entry's panel
    ''' at lTop, gives it the next Order from 0, and reinserts it before position lOrdem+1. Rows
    ''' without a match do not advance the layout.
    ''' </summary>
    Sub OrdenaFiltros(ByVal parConfigList As clsContainer)

        Dim lPesquisaInput As clsPesquisaInput
        Dim lTop As Integer = 0
        Dim lOrdem As Integer = 1
        Dim lIndex As Integer
        Dim lOrder As Integer = 0

        With parConfigList
            .MoveFirst()

            Do While Not .EOF

                For Each lPesquisaInput In glfInputs

                    If lPesquisaInput.TipoInputPesquisa = enumTipoInputPesquisa.tpInputAvancada AndAlso ((parConfigList Is glfPesquisa.Config.ViewConfig.Fields And lPesquisaInput.FieldName = parConfigList.Fields("Nome").AsString) Or (Not parConfigList Is glfPesquisa.Config.ViewConfig.Fields And lPesquisaInput.CtlInput.Name = parConfigList.Fields("nmObjeto").AsString)) Then

                        lPesquisaInput.Parent.Top = lTop

                        lIndex = GetInputIndex(lPesquisaInput.CtlInput)
                        lPesquisaInput.Order = lOrder
                        glfInputs.Remove(lIndex)
                        glfInputs.Add(Item:=lPesquisaInput, Before:=lOrdem + 1)
                        lTop += lPesquisaInput.Parent.Height
                        lOrder += 1
                        lOrdem += 1
                        Exit For
                    End If
                Next

                .MoveNext()
            Loop

        End With

        Me.SetButtonsVisible()

    End Sub

    Function GetFiltersText() As String
        Dim lPesquisaInput As clsPesquisaInput
        Dim lFilterText As String
        Dim lDeAteFilterText As String
        Dim lTotalFilterText As String = ""
        ' Uses the mode of the last executed search rather than the current mode, so the text
        ' describes the filters actually applied.
        Dim lModoAtual As enumTipoInputPesquisa = If(glfPesquisa.LastSearchMode = enumSearchMode.smAvancada, enumTipoInputPesquisa.tpInputAvancada, enumTipoInputPesquisa.tpInputPadrao)

        For Each lPesquisaInput In glfInputs

            If lPesquisaInput.TipoInputPesquisa = lModoAtual Then

                lFilterText = lPesquisaInput.CtlIPesquisaInput.GetFilterText(lPesquisaInput.CtlInput)
                lDeAteFilterText = ""

                If lPesquisaInput.DeAte Then
                    lDeAteFilterText = lPesquisaInput.CtlIPesquisaInput.GetFilterText(lPesquisaInput.CtlInputAte)
                End If

                ' Nonempty texts are joined with " / ", and an Até text follows its pair after a
                ' space. Example: A "x" with Até "y", B "", C "z" gives "x y / z". An Até text is
                ' dropped when its main text is empty.
                If lFilterText <> "" Then

                    If Not String.IsNullOrWhiteSpace(lTotalFilterText) Then
                        lTotalFilterText &= " / "
                    End If
                    lTotalFilterText &= lFilterText & If(lDeAteFilterText <> "", " " & lDeAteFilterText, "")
                End If
            End If

        Next

        GetFiltersText = lTotalFilterText

    End Function

    ''' <summary>
    ''' With RequireUG, each blank UG input in the current mode shows a message, takes focus and
    ''' makes the result False. The loop continues after a failure.
    ''' </summary>
    Function ValidaFiltros() As Boolean

        Dim lPesquisaInput As clsPesquisaInput
        Dim lMask As SUMask
        Dim lModoAtual As enumTipoInputPesquisa = If(glfPesquisa.IsPesquisaAvancada, enumTipoInputPesquisa.tpInputAvancada, enumTipoInputPesquisa.tpInputPadrao)

        ValidaFiltros = True

        For Each lPesquisaInput In glfInputs

            If lPesquisaInput.TipoInputPesquisa = lModoAtual Then

                If lPesquisaInput.InputType = enumInputType.enuUG And glfPesquisa.Config.RequireUG Then
                    lMask = CType(lPesquisaInput.CtlInput, SUMask)
                    If Trim(lMask.Text) = "" Then

                        supSMsgBox("O filtro " & Replace(lPesquisaInput.CtlLabel.Caption, ":", "") & " é uma informação necessária.", vbInformation)
                        supVoltaCampo(lMask)
                        ValidaFiltros = False
                    End If
                End If
            End If

        Next

    End Function

    ''' <summary>
    ''' True when any input of the current mode has the UG input type.
    ''' </summary>
    Function ExistsUG() As Boolean

        Dim lPesquisaInput As clsPesquisaInput
        Dim lModoAtual As enumTipoInputPesquisa = If(glfPesquisa.IsPesquisaAvancada, enumTipoInputPesquisa.tpInputAvancada, enumTipoInputPesquisa.tpInputPadrao)

        ExistsUG = False

        For Each lPesquisaInput In glfInputs

            If lPesquisaInput.TipoInputPesquisa = lModoAtual Then
                ExistsUG = lPesquisaInput.InputType = enumInputType.enuUG
                If ExistsUG Then Exit For
            End If

        Next

    End Function


    ''' <summary>
    ''' Reads the first UG input of the current mode and returns -1 when there is none. When
    ''' RequireUG is set and the input is blank, it also returns -1 after a message and refocus.
    ''' Otherwise it returns the input's text converted by CInt.
    ''' </summary>
    Function GetUG() As Integer

        Dim lPesquisaInput As clsPesquisaInput
        Dim lModoAtual As enumTipoInputPesquisa = If(glfPesquisa.IsPesquisaAvancada, enumTipoInputPesquisa.tpInputAvancada, enumTipoInputPesquisa.tpInputPadrao)

        GetUG = -1

        For Each lPesquisaInput In glfInputs

            If lPesquisaInput.TipoInputPesquisa = lModoAtual Then

                If lPesquisaInput.InputType = enumInputType.enuUG Then
                    Dim lMask As SUMask = CType(lPesquisaInput.CtlInput, SUMask)
                    If glfPesquisa.Config.RequireUG And Trim(lMask.Text) = "" Then
                        supSMsgBox("O filtro " & Replace(lPesquisaInput.CtlLabel.Caption, ":", "") & " é uma informação necessária.", vbInformation)
                        supVoltaCampo(lMask)
                        GetUG = -1
                        Exit Function
                    End If
                    GetUG = CInt(lMask.Text)
                    Exit Function
                End If
            End If
        Next

    End Function

End Class
