' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>Conversions between VB6's and .NET's notions of dates, colours and units.</summary>
Public NotInheritable Class VB6Support
    Private Sub New()
    End Sub

    Private Shared _dpiX As Single = 0
    Private Shared _dpiY As Single = 0

    Private Shared Sub LeDpi()
        If _dpiX = 0 Then
            Try
                Using g = Graphics.FromHwnd(IntPtr.Zero)
                    _dpiX = g.DpiX : _dpiY = g.DpiY
                End Using
            Catch
                _dpiX = 96 : _dpiY = 96
            End Try
            If _dpiX <= 0 Then _dpiX = 96
            If _dpiY <= 0 Then _dpiY = 96
        End If
    End Sub

    Public Shared ReadOnly Property TwipsPerPixelX As Single
        Get
            LeDpi()
            Return 1440.0F / _dpiX
        End Get
    End Property

    Public Shared ReadOnly Property TwipsPerPixelY As Single
        Get
            LeDpi()
            Return 1440.0F / _dpiY
        End Get
    End Property

    Private Shared ReadOnly Cursores As New Dictionary(Of Integer, Cursor) From {
        {0, Cursors.Default}, {1, Cursors.Arrow}, {2, Cursors.Cross}, {3, Cursors.IBeam}, {5, Cursors.SizeAll},
        {6, Cursors.SizeNESW}, {7, Cursors.SizeNS}, {8, Cursors.SizeNWSE}, {9, Cursors.SizeWE}, {10, Cursors.UpArrow},
        {11, Cursors.WaitCursor}, {12, Cursors.No}, {13, Cursors.AppStarting}, {14, Cursors.Help}, {15, Cursors.SizeAll}}

    ''' <summary>The cursor of a VB6 MousePointer (vbHourglass the wait cursor, ...); Nothing for
    ''' vbCustom (99): the control keeps its own.</summary>
    Public Shared Function Cursor6(ByVal MousePointer As Integer) As Cursor
        Dim c As Cursor = Nothing
        If Cursores.TryGetValue(MousePointer, c) Then Return c
        Return If(MousePointer = VBRUN.MousePointerConstants.vbCustom, Nothing, Cursors.Default)
    End Function

    ''' <summary>The VB6 MousePointer of a cursor (vbDefault for one it has no number for).</summary>
    Public Shared Function MousePointer6(ByVal cursor As Cursor) As Integer
        For Each par In Cursores
            If par.Value Is cursor Then Return par.Key
        Next
        Return VBRUN.MousePointerConstants.vbDefault
    End Function

    Public Shared Function PixelsToTwipsX(ByVal pixels As Double) As Single
        Return CSng(pixels * TwipsPerPixelX)
    End Function

    Public Shared Function PixelsToTwipsY(ByVal pixels As Double) As Single
        Return CSng(pixels * TwipsPerPixelY)
    End Function

    Public Shared Function TwipsToPixelsX(ByVal twips As Double) As Integer
        Return CInt(Math.Round(twips / TwipsPerPixelX))
    End Function

    Public Shared Function TwipsToPixelsY(ByVal twips As Double) As Integer
        Return CInt(Math.Round(twips / TwipsPerPixelY))
    End Function

    ''' <summary>VB6 dates are days since 30/12/1899 (OLE automation dates).</summary>
    Public Shared Function DateToDouble6(ByVal value As Date) As Double
        Return value.ToOADate()
    End Function

    Public Shared Function DoubleToDate6(ByVal value As Double) As Date
        Return Date.FromOADate(value)
    End Function

    Public Shared Function Weekday6(ByVal value As Date, Optional ByVal FirstDayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday) As Integer
        Return Microsoft.VisualBasic.DateAndTime.Weekday(value, FirstDayOfWeek)
    End Function

    ''' <summary>OLE colours are &amp;HBBGGRR; system colours have the top bit set.</summary>
    Public Shared Function FromOleColor6(ByVal oleColor As Integer) As Color
        Return ColorTranslator.FromOle(oleColor)
    End Function

    Public Shared Function ToOleColor6(ByVal value As Color) As Integer
        Return ColorTranslator.ToOle(value)
    End Function

    Public Shared Function CloneArray6(Of T)(ByVal source As T(), Optional ByVal deep As Boolean = False) As T()
        If source Is Nothing Then Return Nothing
        Return CType(source.Clone(), T())
    End Function

    ''' <summary>A copy of a two-dimensional array, of the same bounds.</summary>
    Public Shared Function CloneArray6(Of T)(ByVal source As T(,), Optional ByVal deep As Boolean = False) As T(,)
        If source Is Nothing Then Return Nothing
        Return CType(source.Clone(), T(,))
    End Function

    ''' <summary>A byte array (a recordset's Bookmark) kept in a String, one character per byte;
    ''' StringToByteArray6 gives the same bytes back.</summary>
    Public Shared Function ByteArrayToString6(ByVal bytes As Byte()) As String
        If bytes Is Nothing Then Return ""
        Return New String(bytes.Select(Function(b) ChrW(b)).ToArray())
    End Function

    Public Shared Function StringToByteArray6(ByVal text As String) As Byte()
        Return If(text, "").Select(Function(c) CByte(AscW(c) And &HFF)).ToArray()
    End Function

    ''' <summary>VB6's Font.Bold = value: the font in bold or not (a new Font, given back in place).</summary>
    Public Shared Sub FontChangeBold6(ByRef font As Font, ByVal bold As Boolean)
        font = New Font(font, If(bold, font.Style Or FontStyle.Bold, font.Style And Not FontStyle.Bold))
    End Sub

    ''' <summary>The parts joined as text (Nothing and Null as "").</summary>
    Public Shared Function Concat6(ByVal ParamArray parts As Object()) As String
        Return String.Concat(parts.Select(Function(p) If(p Is Nothing OrElse TypeOf p Is DBNull, "", CStr(p))))
    End Function

    ''' <summary>VB6 Drag: vbBeginDrag (1) drags the control (the drop reads it as the data of
    ''' format Control) until it is dropped or let go; vbCancel (0) and vbEndDrag (2) have nothing
    ''' left to end, as the drag is over when Drag 1 returns.</summary>
    Public Shared Sub Drag6(ByVal Control As System.Windows.Forms.Control, Optional ByVal Action As Integer = VBRUN.DragConstants.vbBeginDrag)
        If Action <> VBRUN.DragConstants.vbBeginDrag OrElse Control Is Nothing Then Exit Sub
        Dim dados As New System.Windows.Forms.DataObject()
        dados.SetData(GetType(System.Windows.Forms.Control), Control)
        Control.DoDragDrop(dados, System.Windows.Forms.DragDropEffects.Move Or System.Windows.Forms.DragDropEffects.Copy)
    End Sub
End Class

''' <summary>VB6Support's date, colour and array functions under their bare names, for the projects
''' that do not import VB6Support (where it is imported, its own are taken first).</summary>
Public Module VB6SupportMethods
    Public Function CloneArray6(Of T)(ByVal source As T(), Optional ByVal deep As Boolean = False) As T()
        Return VB6Support.CloneArray6(source, deep)
    End Function

    Public Function CloneArray6(Of T)(ByVal source As T(,), Optional ByVal deep As Boolean = False) As T(,)
        Return VB6Support.CloneArray6(source, deep)
    End Function

    Public Function Weekday6(ByVal value As Date, Optional ByVal FirstDayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday) As Integer
        Return VB6Support.Weekday6(value, FirstDayOfWeek)
    End Function

    Public Function FromOleColor6(ByVal oleColor As Integer) As Color
        Return VB6Support.FromOleColor6(oleColor)
    End Function

    Public Function ToOleColor6(ByVal value As Color) As Integer
        Return VB6Support.ToOleColor6(value)
    End Function
End Module
