' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

''' <summary>VB6's run-time functions with VB6's semantics.</summary>
Partial Public NotInheritable Class VB6Methods

    Private Sub New()
    End Sub

    ''' <summary>VB6 Format: "dd/mm/yyyy"-style date masks (m is month outside a time, minute
    ''' after h), "YYYY"/"DD" in any case, numeric masks as in .NET.</summary>
    Public Shared Function Format6(ByVal Expression As Object, Optional ByVal Style As String = "", Optional ByVal FirstDayOfWeek As Integer = 0, Optional ByVal FirstWeekOfYear As Integer = 0) As String
        If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return ""
        If String.IsNullOrEmpty(Style) Then Return VB.Strings.Format(Expression, Style)
        If TypeOf Expression Is Date OrElse (TypeOf Expression Is String AndAlso LooksLikeDateMask(Style) AndAlso IsDate6(Expression)) Then
            Return VB.Strings.Format(CDate(Expression), ToNetDateMask(Style))
        End If
        If TypeOf Expression Is String AndAlso IsNumeric(Expression) Then
            Return VB.Strings.Format(CDec(Expression), Style)
        End If
        Return VB.Strings.Format(Expression, Style)
    End Function

    Private Shared Function LooksLikeDateMask(ByVal mask As String) As Boolean
        Dim m = mask.ToLowerInvariant()
        Return m.Contains("d") OrElse m.Contains("y") OrElse m.Contains("h") OrElse (m.Contains("m") AndAlso Not m.Contains("#") AndAlso Not m.Contains("0"))
    End Function

    ''' <summary>Turns a VB6 date mask into a .NET one: d/y in any case, m as month unless it
    ''' follows an h (then minutes), h as 24-hour hours, n as minutes.</summary>
    Friend Shared Function ToNetDateMask(ByVal mask As String) As String
        Dim sb As New System.Text.StringBuilder
        Dim afterHour As Boolean = False
        Dim i As Integer = 0
        While i < mask.Length
            Dim c As Char = mask(i)
            Dim lc As Char = Char.ToLowerInvariant(c)
            Dim j As Integer = i
            While j < mask.Length AndAlso Char.ToLowerInvariant(mask(j)) = lc
                j += 1
            End While
            Dim run As Integer = j - i
            Select Case lc
                Case "d"c : sb.Append(New String("d"c, run))
                Case "y"c : sb.Append(New String("y"c, run))
                Case "h"c : sb.Append(New String("H"c, run)) : afterHour = True
                Case "n"c : sb.Append(New String("m"c, run))
                Case "s"c : sb.Append(New String("s"c, run))
                Case "m"c
                    If afterHour Then
                        sb.Append(New String("m"c, run)) : afterHour = False
                    Else
                        sb.Append(New String("M"c, run))
                    End If
                Case Else
                    sb.Append(mask, i, run)
            End Select
            i = j
        End While
        Return sb.ToString()
    End Function

    Private Shared _app As VB6App

    ''' <summary>VB6's App object of the program.</summary>
    Public Shared ReadOnly Property App6 As VB6App
        Get
            If _app Is Nothing Then _app = New VB6App()
            Return _app
        End Get
    End Property

    ''' <summary>VB6 CreateObject: an object of the class that carries the ProgID (VB6Object
    ''' attribute) among the loaded assemblies; else COM's CreateObject (an error where there is no COM).</summary>
    Public Shared Function CreateObject6(ByVal [Class] As String, Optional ByVal ServerName As String = "") As Object
        Dim tipo = VB6ObjectAttribute.FindType([Class])
        If tipo IsNot Nothing Then Return Activator.CreateInstance(tipo)
        Return VB.Interaction.CreateObject([Class], ServerName)
    End Function

    Public Shared Function TypeName6(ByVal VarName As Object) As String
        Return VB.Information.TypeName(VarName)
    End Function

    ''' <summary>VB6 Timer: the seconds since midnight, with their fraction.</summary>
    Public Shared Function Timer6() As Single
        Return CSng(VB.DateAndTime.Timer)
    End Function

    Public Shared Function Len6(ByVal Expression As Object) As Integer
        If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return 0
        Return CStr(Expression).Length
    End Function

    ''' <summary>VB6 Left$: the first Length characters ("" for Nothing).</summary>
    Public Shared Function Left6(ByVal Str As String, ByVal Length As Integer) As String
        Return VB.Strings.Left(Str, Length)
    End Function

    ''' <summary>VB6 Right$: the last Length characters ("" for Nothing).</summary>
    Public Shared Function Right6(ByVal Str As String, ByVal Length As Integer) As String
        Return VB.Strings.Right(Str, Length)
    End Function

    Public Shared Function Split6(ByVal Expression As String, Optional ByVal Delimiter As String = " ", Optional ByVal Limit As Integer = -1, Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As String()
        Return VB.Strings.Split(Expression, Delimiter, Limit, Compare)
    End Function

    ''' <summary>VB6 String: the first character of Character repeated Number times.</summary>
    Public Shared Function String6(ByVal Number As Integer, ByVal Character As Object) As String
        Dim c As Char = If(TypeOf Character Is String, CStr(Character)(0), ChrW(CInt(Character)))
        Return New String(c, Number)
    End Function

    Public Shared Function Str6(ByVal Number As Object) As String
        Return VB.Conversion.Str(Number)
    End Function

    ''' <summary>VB6 Array: a new Object array of the values, from index 0.</summary>
    Public Shared Function Array6(ParamArray valores() As Object) As Object()
        Return CType(valores.Clone(), Object())
    End Function

    Public Shared Function IsDate6(ByVal Expression As Object) As Boolean
        Return VB.Information.IsDate(Expression)
    End Function

    Public Shared Function DoEvents6() As Integer
        Application.DoEvents()
        Return Application.OpenForms.Count
    End Function

    ''' <summary>VB6 Unload: closes (UnloadMode vbFormCode) and disposes the form.</summary>
    Public Shared Sub Unload6(ByVal Obj As Object)
        Dim frm = TryCast(Obj, Form)
        If frm IsNot Nothing Then
            Dim frm6 = TryCast(frm, VB6Form)
            If frm6 IsNot Nothing Then frm6.DescarregaPorCodigo = True
            Try
                frm.Close()
            Finally
                If frm6 IsNot Nothing Then frm6.DescarregaPorCodigo = False
            End Try
            If Not frm.Modal AndAlso Not frm.IsDisposed Then frm.Dispose()
        End If
    End Sub

    ''' <summary>VB6 End: closes the open forms and ends the program there (the open files are
    ''' closed); nothing after the call runs.</summary>
    Public Shared Sub ApplicationExit6()
        Application.Exit()
        VB.FileSystem.FileClose()
        Environment.Exit(0)
    End Sub

    Public Shared ReadOnly Property Screen6 As VB6Screen
        Get
            Return VB6Screen.Instance
        End Get
    End Property

    Public Shared ReadOnly Property Clipboard6 As VB6Clipboard
        Get
            Return VB6Clipboard.Instance
        End Get
    End Property

End Class

''' <summary>VB6's Screen object: sizes in twips.</summary>
Public Class VB6Screen
    Friend Shared ReadOnly Instance As New VB6Screen

    Public ReadOnly Property TwipsPerPixelX As Single
        Get
            Return VB6Support.TwipsPerPixelX
        End Get
    End Property

    Public ReadOnly Property TwipsPerPixelY As Single
        Get
            Return VB6Support.TwipsPerPixelY
        End Get
    End Property

    Public ReadOnly Property Width As Single
        Get
            Return Screen.PrimaryScreen.Bounds.Width * TwipsPerPixelX
        End Get
    End Property

    Public ReadOnly Property Height As Single
        Get
            Return Screen.PrimaryScreen.Bounds.Height * TwipsPerPixelY
        End Get
    End Property

    Private _mousePointer As Integer

    ''' <summary>VB6 Screen.MousePointer: the program's pointer until set back (the hourglass on
    ''' every form while it is vbHourglass).</summary>
    Public Property MousePointer As Integer
        Get
            Return _mousePointer
        End Get
        Set(value As Integer)
            _mousePointer = value
            Application.UseWaitCursor = (value = VBRUN.MousePointerConstants.vbHourglass OrElse value = VBRUN.MousePointerConstants.vbArrowHourglass)
            Cursor.Current = If(VB6Support.Cursor6(value), Cursors.Default)
        End Set
    End Property

    Public ReadOnly Property ActiveForm As Form
        Get
            Return Form.ActiveForm
        End Get
    End Property
End Class

''' <summary>VB6's Clipboard object over the Windows Forms clipboard.</summary>
Public Class VB6Clipboard
    Friend Shared ReadOnly Instance As New VB6Clipboard

    Public Sub Clear()
        Clipboard.Clear()
    End Sub

    Public Sub SetText(ByVal Str As String, Optional ByVal Format As Integer = 0)
        If String.IsNullOrEmpty(Str) Then
            Clipboard.Clear()
        Else
            Clipboard.SetText(Str)
        End If
    End Sub

    Public Function GetText(Optional ByVal Format As Integer = 0) As String
        Return Clipboard.GetText()
    End Function
End Class

Public NotInheritable Class VB6ArrayMethods
    Private Sub New()
    End Sub

    Public Shared Function UBound6(ByVal Arr As Array, Optional ByVal Dimension As Integer = 1) As Integer
        Return Arr.GetUpperBound(Dimension - 1)
    End Function

    Public Shared Function LBound6(ByVal Arr As Array, Optional ByVal Dimension As Integer = 1) As Integer
        Return Arr.GetLowerBound(Dimension - 1)
    End Function

    ''' <summary>VB6 Erase: a dynamic array is released (Nothing); the other arrays that the
    ''' statement named come after it (passed by value, they are left to the caller).</summary>
    Public Shared Sub Erase6(Of T)(ByRef Arr As T(), ParamArray Outros As Object())
        Arr = Nothing
    End Sub
End Class

Public NotInheritable Class VB6SpecialMethods
    Private Sub New()
    End Sub

    ''' <summary>Passes a copy, so a ByRef parameter cannot write back to the caller's value.</summary>
    Public Shared Function ByVal6(Of T)(ByVal Value As T) As T
        Return Value
    End Function
End Class
