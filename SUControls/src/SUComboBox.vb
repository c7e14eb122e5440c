' Wraps VB6ComboBox for the framework's forms. Locked6 stops the user from changing the choice by
' closing the drop-down again and swallowing keys and the wheel, while code can still set the
' selection. A designer string refills the whole list with text and ItemData pairs. The
' ISUComboBox view forwards every property and event to the inherited members, so a handler hooked
' through the interface is the very delegate the base event raises, and removing it through either
' path drops it.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' Typed with VB6ComboBox's own delegate types so the custom events below can hand each handler
''' straight to the inherited event.
''' </summary>
Public Interface ISUComboBox
    Property ListIndex As Integer
    ReadOnly Property ListCount As Integer
    Event Change As VB6ComboBox.ChangeEventHandler
    Event Scroll As VB6ComboBox.ScrollEventHandler
    Event KeyDown As VB6ComboBox.KeyDownEventHandler
    Event KeyUp As VB6ComboBox.KeyUpEventHandler
    Event KeyPress As VB6ComboBox.KeyPressEventHandler
End Interface

''' <summary>The framework's combo box: a VB6 ComboBox (AddItem with ItemData, ListIndex -1 for
''' none, NewIndex, Click on every change of the selection).</summary>
Public Class SUComboBox
    Inherits VB6ComboBox
    Implements ISUComboBox

    ''' <summary>
    ''' Never Nothing: the setter turns Nothing into an empty string.
    ''' </summary>
    Private _itemDataValues As String = ""

    ''' <summary>VB6 Locked: the user can't change the choice (the list doesn't open, keys and
    ''' wheel do nothing); code still can.</summary>
    Public Property Locked6 As Boolean

    Protected Overrides Sub OnDropDown(e As EventArgs)
        MyBase.OnDropDown(e)
        ' The close is posted so it runs after the opening has finished; the base handling still
        ' runs first.
        If Locked6 Then BeginInvoke(New MethodInvoker(Sub() DroppedDown = False))
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' Tab and Escape pass so the user can still leave the box; any other key is marked handled
        ' and its KeyPress suppressed before the base handling runs.
        If Locked6 AndAlso e.KeyCode <> Keys.Tab AndAlso e.KeyCode <> Keys.Escape Then e.Handled = True : e.SuppressKeyPress = True
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        ' Also drops the characters of Tab and Escape, which OnKeyDown lets through.
        If Locked6 Then e.Handled = True
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        If Locked6 Then
            ' Only HandledMouseEventArgs carries Handled; setting it stops the default wheel
            ' change of the selection, and leaving before the base call keeps wheel handlers from
            ' being raised.
            Dim h = TryCast(e, HandledMouseEventArgs)
            If h IsNot Nothing Then h.Handled = True
            Exit Sub
        End If
        MyBase.OnMouseWheel(e)
    End Sub

    ''' <summary>The entries the designer gives: text and ItemData in turn (see SUListas.LeItemDataValues).</summary>
    Public Property ItemDataValues As String
        Get
            Return _itemDataValues
        End Get
        Set(value As String)
            ' Setting the string replaces every entry, including ones added by code; each parsed
            ' pair adds its Key as the text and stores its Value as ItemData at NewIndex, the
            ' index just added.
            _itemDataValues = If(value, "")
            Clear()
            For Each e In SUListas.LeItemDataValues(_itemDataValues)
                AddItem(e.Key)
                ItemData(NewIndex) = e.Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Forwards both ways, so setting it through the interface behaves exactly as setting the
    ''' control's own ListIndex.
    ''' </summary>
    Private Property ISU_ListIndex As Integer Implements ISUComboBox.ListIndex
        Get
            Return ListIndex
        End Get
        Set(value As Integer)
            ListIndex = value
        End Set
    End Property

    Private ReadOnly Property ISU_ListCount As Integer Implements ISUComboBox.ListCount
        Get
            Return ListCount
        End Get
    End Property

    ' The combo's VB6 events (VB6ComboBox's own) as the controllers' view names them.
    Private Custom Event ISU_Change As VB6ComboBox.ChangeEventHandler Implements ISUComboBox.Change
        AddHandler(value As VB6ComboBox.ChangeEventHandler)
            ' The RaiseEvent blocks stay empty because only the inherited events fire; these
            ' blocks just attach and detach handlers on them, and KeyDown, KeyUp and KeyPress
            ' below do the same.
            AddHandler Change, value
        End AddHandler
        RemoveHandler(value As VB6ComboBox.ChangeEventHandler)
            RemoveHandler Change, value
        End RemoveHandler
        RaiseEvent()
        End RaiseEvent
    End Event

    Private Custom Event ISU_Scroll As VB6ComboBox.ScrollEventHandler Implements ISUComboBox.Scroll
        AddHandler(value As VB6ComboBox.ScrollEventHandler)
            AddHandler Scroll, value
        End AddHandler
        RemoveHandler(value As VB6ComboBox.ScrollEventHandler)
            RemoveHandler Scroll, value
        End RemoveHandler
        RaiseEvent()
        End RaiseEvent
    End Event

    Private Custom Event ISU_KeyDown As VB6ComboBox.KeyDownEventHandler Implements ISUComboBox.KeyDown
        AddHandler(value As VB6ComboBox.KeyDownEventHandler)
            AddHandler KeyDown, value
        End AddHandler
        RemoveHandler(value As VB6ComboBox.KeyDownEventHandler)
            RemoveHandler KeyDown, value
        End RemoveHandler
        RaiseEvent(ByRef KeyCode As Short, ByRef Shift As Short)
        End RaiseEvent
    End Event

    Private Custom Event ISU_KeyUp As VB6ComboBox.KeyUpEventHandler Implements ISUComboBox.KeyUp
        AddHandler(value As VB6ComboBox.KeyUpEventHandler)
            AddHandler KeyUp, value
        End AddHandler
        RemoveHandler(value As VB6ComboBox.KeyUpEventHandler)
            RemoveHandler KeyUp, value
        End RemoveHandler
        RaiseEvent(ByRef KeyCode As Short, ByRef Shift As Short)
        End RaiseEvent
    End Event

    Private Custom Event ISU_KeyPress As VB6ComboBox.KeyPressEventHandler Implements ISUComboBox.KeyPress
        AddHandler(value As VB6ComboBox.KeyPressEventHandler)
            AddHandler KeyPress, value
        End AddHandler
        RemoveHandler(value As VB6ComboBox.KeyPressEventHandler)
            RemoveHandler KeyPress, value
        End RemoveHandler
        RaiseEvent(ByRef KeyAscii As Short)
        End RaiseEvent
    End Event
End Class
