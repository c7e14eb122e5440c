' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>The VB6 MonthView over the Windows Forms month calendar: Value is the chosen date,
''' Month and Year show another month, StartOfWeek is VB6's day number; DateDblClick hands over
''' the date double-clicked, KeyDown VB6's key code and shift; positions in twips.</summary>
Public Class VB6MonthView
    Inherits MonthCalendar
    Implements ISupportInitialize

    Public Event DateDblClick(ByVal DateDblClicked As Date)
    ''' <summary>VB6 KeyDown: Shift is 1 Shift, 2 Ctrl, 4 Alt; KeyCode set to 0 swallows the key.</summary>
    Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Value As Date
        Get
            Return SelectionStart
        End Get
        Set(value As Date)
            SetDate(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Month As MSComCtl2.MonthConstants
        Get
            Return CType(SelectionStart.Month, MSComCtl2.MonthConstants)
        End Get
        Set(value As MSComCtl2.MonthConstants)
            Dim d = SelectionStart
            SetDate(New Date(d.Year, CInt(value), Math.Min(d.Day, Date.DaysInMonth(d.Year, CInt(value)))))
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Year As Short
        Get
            Return CShort(SelectionStart.Year)
        End Get
        Set(value As Short)
            Dim d = SelectionStart
            SetDate(New Date(value, d.Month, Math.Min(d.Day, Date.DaysInMonth(value, d.Month))))
        End Set
    End Property

    ''' <summary>The first day of the week shown, as VB6 numbers the days (1 Sunday to 7 Saturday).</summary>
    Public Property StartOfWeek As MSComCtl2.DayConstants
        Get
            Return CType(If(FirstDayOfWeek = Day.Default, 1, (CInt(FirstDayOfWeek) + 1) Mod 7 + 1), MSComCtl2.DayConstants)
        End Get
        Set(value As MSComCtl2.DayConstants)
            FirstDayOfWeek = CType((CInt(value) + 5) Mod 7, Day)
        End Set
    End Property

    Public Property MonthBackColor As Color
        Get
            Return BackColor
        End Get
        Set(value As Color)
            BackColor = value
        End Set
    End Property

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        Dim ponto = PointToClient(MousePosition)
        Dim acerto = HitTest(ponto)
        If acerto.HitArea = HitArea.Date Then RaiseEvent DateDblClick(acerto.Time.Date)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Dim codigo = CShort(e.KeyCode), shift = CShort(If(e.Shift, 1, 0) + If(e.Control, 2, 0) + If(e.Alt, 4, 0))
        RaiseEvent KeyDown(codigo, shift)
        If codigo = 0 Then e.Handled = True : e.SuppressKeyPress = True
        MyBase.OnKeyDown(e)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single
        Get
            Return LeftTw(Me)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single
        Get
            Return TopTw(Me)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single
        Get
            Return WidthTw(Me)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single
        Get
            Return HeightTw(Me)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property
End Class
