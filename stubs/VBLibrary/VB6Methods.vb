' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

''' <summary>VB6's run-time functions with VB6's semantics.</summary>
Partial Public Module VB6Methods

    ''' <summary>VB6 Format: "dd/mm/yyyy"-style date masks (m is month outside a time, minute
    ''' after h), "YYYY"/"DD" in any case, numeric masks as in .NET.</summary>
    Public Function Format6(ByVal Expression As Object, Optional ByVal Style As String = "", Optional ByVal FirstDayOfWeek As Integer = 0, Optional ByVal FirstWeekOfYear As Integer = 0) As String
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

    Private Function LooksLikeDateMask(ByVal mask As String) As Boolean
        Dim m = mask.ToLowerInvariant()
        Return m.Contains("d") OrElse m.Contains("y") OrElse m.Contains("h") OrElse (m.Contains("m") AndAlso Not m.Contains("#") AndAlso Not m.Contains("0"))
    End Function

    ''' <summary>Turns a VB6 date mask into a .NET one: d/y in any case, m as month unless it
    ''' follows an h (then minutes), h as 24-hour hours, n as minutes.</summary>
    Friend Function ToNetDateMask(ByVal mask As String) As String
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

    Private _app As VB6App

    ''' <summary>VB6's App object of the program.</summary>
    Public ReadOnly Property App6 As VB6App
        Get
            If _app Is Nothing Then _app = New VB6App()
            Return _app
        End Get
    End Property

    ''' <summary>VB6's App under its own name: the same object as App6.</summary>
    Public ReadOnly Property App As VB6App
        Get
            Return App6
        End Get
    End Property

    ''' <summary>VB6 SavePicture: the picture written to the file as a bitmap (as VB6 saves one).</summary>
    Public Sub SavePicture6(ByVal Picture As Drawing.Image, ByVal FileName As String)
        Picture.Save(FileName.Replace("\"c, IO.Path.DirectorySeparatorChar), Drawing.Imaging.ImageFormat.Bmp)
    End Sub

    ''' <summary>VB6 CreateObject: an object of the class that carries the ProgID (VB6Object
    ''' attribute) among the loaded assemblies; else COM's CreateObject (an error where there is no COM).</summary>
    Public Function CreateObject6(ByVal [Class] As String, Optional ByVal ServerName As String = "") As Object
        Dim tipo = VB6ObjectAttribute.FindType([Class])
        If tipo IsNot Nothing Then Return Activator.CreateInstance(tipo)
        Return VB.Interaction.CreateObject([Class], ServerName)
    End Function

    Public Function TypeName6(ByVal VarName As Object) As String
        Return VB.Information.TypeName(VarName)
    End Function

    ''' <summary>VB6 Timer: the seconds since midnight, with their fraction.</summary>
    Public Function Timer6() As Single
        Return CSng(VB.DateAndTime.Timer)
    End Function

    Public Function Len6(ByVal Expression As Object) As Integer
        If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return 0
        Return CStr(Expression).Length
    End Function

    ''' <summary>VB6 Left$: the first Length characters ("" for Nothing).</summary>
    Public Function Left6(ByVal Str As String, ByVal Length As Integer) As String
        Return VB.Strings.Left(Str, Length)
    End Function

    ''' <summary>VB6 Right$: the last Length characters ("" for Nothing).</summary>
    Public Function Right6(ByVal Str As String, ByVal Length As Integer) As String
        Return VB.Strings.Right(Str, Length)
    End Function

    Public Function Split6(ByVal Expression As String, Optional ByVal Delimiter As String = " ", Optional ByVal Limit As Integer = -1, Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As String()
        Return VB.Strings.Split(Expression, Delimiter, Limit, Compare)
    End Function

    ''' <summary>VB6 String: the first character of Character repeated Number times.</summary>
    Public Function String6(ByVal Number As Integer, ByVal Character As Object) As String
        Dim c As Char = If(TypeOf Character Is String, CStr(Character)(0), ChrW(CInt(Character)))
        Return New String(c, Number)
    End Function

    Public Function Str6(ByVal Number As Object) As String
        Return VB.Conversion.Str(Number)
    End Function

    ''' <summary>VB6 Environ: the value of the environment variable ("" when it is not set).</summary>
    Public Function VB6Environ(ByVal Expression As String) As String
        Return If(Environment.GetEnvironmentVariable(Expression), "")
    End Function

    ''' <summary>VB6 CInt: the value as an Integer, a half rounded to the even number ("" an error,
    ''' Nothing 0, as CInt's).</summary>
    Public Function CInt6(ByVal Expression As Object) As Integer
        Return CInt(Expression)
    End Function

    ''' <summary>VB6 CStr ("" for Null or nothing).</summary>
    Public Function CStr6(ByVal Expression As Object) As String
        If Expression Is Nothing OrElse IsDBNull(Expression) OrElse TypeOf Expression Is DAONull Then Return ""
        Return CStr(Expression)
    End Function

    ''' <summary>VB6 CCur: a number (or a text read as one, in the current culture) as Currency, 4 decimals.</summary>
    Public Function CCur(ByVal Expression As Object) As Decimal
        Return Math.Round(CDec(Expression), 4, MidpointRounding.ToEven)
    End Function

    Public Function CDec6(ByVal Expression As Object) As Decimal
        Return CDec(Expression)
    End Function

    ''' <summary>VB6 CBool of a field's value: False for Null, nothing or empty text.</summary>
    Public Function CBool6(ByVal Expression As Object) As Boolean
        If Expression Is Nothing OrElse IsDBNull(Expression) OrElse TypeOf Expression Is DAONull OrElse (TypeOf Expression Is String AndAlso CStr(Expression) = "") Then Return False
        Return CBool(Expression)
    End Function

    ''' <summary>VB6 Abs: the absolute value, of the value's own type (Null stays Null, Empty is 0).</summary>
    Public Function Abs6(ByVal Number As Object) As Object
        If Number Is Nothing Then Return 0
        If IsDBNull(Number) OrElse TypeOf Number Is DAONull Then Return Number
        Select Case Type.GetTypeCode(Number.GetType())
            Case TypeCode.Decimal : Return Math.Abs(CDec(Number))
            Case TypeCode.Double : Return Math.Abs(CDbl(Number))
            Case TypeCode.Single : Return Math.Abs(CSng(Number))
            Case TypeCode.Int64 : Return Math.Abs(CLng(Number))
            Case TypeCode.Int32 : Return Math.Abs(CInt(Number))
            Case TypeCode.Int16 : Return Math.Abs(CShort(Number))
            Case TypeCode.Byte, TypeCode.UInt16, TypeCode.UInt32, TypeCode.UInt64 : Return Number
            Case Else : Return Math.Abs(CDbl(Number))
        End Select
    End Function

    ''' <summary>VB6 MsgBox: shows the message (the program's title when none is given); the button chosen.</summary>
    Public Function MsgBox6(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        Return VB.Interaction.MsgBox(Prompt, Buttons, Title)
    End Function

    ''' <summary>VB6 InputBox: what the user typed ("" when cancelled).</summary>
    Public Function InputBox6(ByVal Prompt As String, Optional ByVal Title As String = "", Optional ByVal DefaultResponse As String = "", Optional ByVal XPos As Integer = -1, Optional ByVal YPos As Integer = -1) As String
        Return VB.Interaction.InputBox(Prompt, Title, DefaultResponse, XPos, YPos)
    End Function

    ''' <summary>VB6 AppActivate: brings the program whose window has that title to the front.</summary>
    Public Sub AppActivate6(ByVal Title As String, Optional ByVal Wait As Object = Nothing)
        VB.Interaction.AppActivate(Title)
    End Sub

    ''' <summary>VB6 LoadPicture: the picture of the file (a blank one when it is not there, as the
    ''' programs' own pictures are not shipped); no file name gives no picture.</summary>
    Public Function LoadPicture6(Optional ByVal FileName As Object = Nothing, Optional ByVal Size As Object = Nothing, Optional ByVal ColorDepth As Object = Nothing, Optional ByVal X As Object = Nothing, Optional ByVal Y As Object = Nothing) As Drawing.Image
        Dim arquivo = If(FileName Is Nothing, "", CStr(FileName))
        If arquivo = "" Then Return Nothing
        Dim caminho = arquivo.Replace("\"c, IO.Path.DirectorySeparatorChar)
        If IO.File.Exists(caminho) Then Return Drawing.Image.FromFile(caminho)
        Return New Drawing.Bitmap(16, 16)
    End Function

    Public Function CDbl6(ByVal Expression As Object) As Double
        Return CDbl(Expression)
    End Function

    Public Function IsNothing6(ByVal Expression As Object) As Boolean
        Return Expression Is Nothing
    End Function

    ''' <summary>VB6's Forms: the open forms.</summary>
    Public ReadOnly Property Forms6 As VB6Forms
        Get
            Return VB6Forms.Abertos
        End Get
    End Property

    ''' <summary>VB6's DAO DBEngine: opens databases and workspaces.</summary>
    Public ReadOnly Property DBEngine6 As DAODBEngine
        Get
            Return DAODBEngine.Instancia
        End Get
    End Property

    ''' <summary>VB6's DBEngine under its own name: the same object as DBEngine6.</summary>
    Public ReadOnly Property DBEngine As DAODBEngine
        Get
            Return DAODBEngine.Instancia
        End Get
    End Property

    ''' <summary>VB6 Array: a new Object array of the values, from index 0.</summary>
    Public Function Array6(ParamArray valores() As Object) As Object()
        Return CType(valores.Clone(), Object())
    End Function

    Public Function IsDate6(ByVal Expression As Object) As Boolean
        Return VB.Information.IsDate(Expression)
    End Function

    Public Function DoEvents6() As Integer
        Application.DoEvents()
        Return Application.OpenForms.Count
    End Function

    ''' <summary>VB6's DoEvents under its own name: the waiting window messages are handled.</summary>
    Public Function DoEvents() As Integer
        Return DoEvents6()
    End Function

    ''' <summary>VB6 Unload: closes (UnloadMode vbFormCode) and disposes the form.</summary>
    Public Sub Unload6(ByVal Obj As Object)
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
    Public Sub ApplicationExit6()
        Application.Exit()
        VB.FileSystem.FileClose()
        Environment.Exit(0)
    End Sub

    Public ReadOnly Property Screen6 As VB6Screen
        Get
            Return VB6Screen.Instance
        End Get
    End Property

    Public ReadOnly Property Clipboard6 As VB6Clipboard
        Get
            Return VB6Clipboard.Instance
        End Get
    End Property

End Module

''' <summary>VB6's Screen object: sizes in twips.</summary>
Public Class VB6Screen
    Friend Shared ReadOnly Instance As New VB6Screen

    ''' <summary>The screen as a program builds it (as VB6Forms, for its program): the machine's screen
    ''' whatever the program.</summary>
    Public Sub New(Optional ByVal programa As System.Reflection.Assembly = Nothing)
    End Sub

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

    ''' <summary>VB6 Screen.ActiveControl: the control with the focus on the active form (on the
    ''' active MDI child when the MDI window is active), late-bound as VB6's; Nothing when none.</summary>
    Public ReadOnly Property ActiveControl As Object
        Get
            Dim f = Form.ActiveForm
            If f IsNot Nothing AndAlso f.IsMdiContainer AndAlso f.ActiveMdiChild IsNot Nothing Then f = f.ActiveMdiChild
            Return If(f Is Nothing, Nothing, f.ActiveControl)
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
    ''' <summary>VB6 ReDim a(l To u [, l2 To u2 ...]): a new array whose last index in each dimension
    ''' is u (a .NET array starts at 0); the elements of a class that stood for a VB6 user type are
    ''' new instances, as VB6's were values. RedimPreserve6 keeps what fits of the old contents.</summary>
    Public Shared Sub Redim6(Of T)(ByRef Arr As T(), ByVal Lower As Integer, ByVal Upper As Integer)
        Arr = CType(NovoArray(GetType(T), Nothing, Upper), T())
    End Sub

    Public Shared Sub Redim6(Of T)(ByRef Arr As T(,), ByVal Lower1 As Integer, ByVal Upper1 As Integer, ByVal Lower2 As Integer, ByVal Upper2 As Integer)
        Arr = CType(NovoArray(GetType(T), Nothing, Upper1, Upper2), T(,))
    End Sub

    Public Shared Sub Redim6(Of T)(ByRef Arr As T(,,), ByVal Lower1 As Integer, ByVal Upper1 As Integer, ByVal Lower2 As Integer, ByVal Upper2 As Integer, ByVal Lower3 As Integer, ByVal Upper3 As Integer)
        Arr = CType(NovoArray(GetType(T), Nothing, Upper1, Upper2, Upper3), T(,,))
    End Sub

    Public Shared Sub Redim6(Of T)(ByRef Arr As T(,,,), ByVal Lower1 As Integer, ByVal Upper1 As Integer, ByVal Lower2 As Integer, ByVal Upper2 As Integer, ByVal Lower3 As Integer, ByVal Upper3 As Integer, ByVal Lower4 As Integer, ByVal Upper4 As Integer)
        Arr = CType(NovoArray(GetType(T), Nothing, Upper1, Upper2, Upper3, Upper4), T(,,,))
    End Sub

    ''' <summary>ReDim of a Variant: the bounds as pairs (lower, upper) of each dimension.</summary>
    Public Shared Sub Redim6(ByRef Arr As Object, ParamArray Bounds As Integer())
        Arr = NovoArray(TipoDosElementos(Arr), Nothing, SoSuperiores(Bounds))
    End Sub

    Public Shared Sub RedimPreserve6(Of T)(ByRef Arr As T(), ByVal Lower As Integer, ByVal Upper As Integer)
        Arr = CType(NovoArray(GetType(T), Arr, Upper), T())
    End Sub

    Public Shared Sub RedimPreserve6(Of T)(ByRef Arr As T(,), ByVal Lower1 As Integer, ByVal Upper1 As Integer, ByVal Lower2 As Integer, ByVal Upper2 As Integer)
        Arr = CType(NovoArray(GetType(T), Arr, Upper1, Upper2), T(,))
    End Sub

    Public Shared Sub RedimPreserve6(ByRef Arr As Object, ParamArray Bounds As Integer())
        Arr = NovoArray(TipoDosElementos(Arr), TryCast(Arr, Array), SoSuperiores(Bounds))
    End Sub

    Private Shared Function SoSuperiores(ByVal limites As Integer()) As Integer()
        Return Enumerable.Range(0, Math.Max(1, limites.Length \ 2)).Select(Function(i) If(2 * i + 1 < limites.Length, limites(2 * i + 1), 0)).ToArray()
    End Function

    Private Shared Function TipoDosElementos(ByVal arr As Object) As Type
        Return If(TypeOf arr Is Array, arr.GetType().GetElementType(), GetType(Object))
    End Function

    Private Shared Function NovoArray(ByVal tipo As Type, ByVal antigo As Array, ParamArray superiores As Integer()) As Array
        Dim novo = Array.CreateInstance(tipo, superiores.Select(Function(u) Math.Max(0, u + 1)).ToArray())
        Dim instancia = tipo.IsClass AndAlso tipo IsNot GetType(String) AndAlso tipo IsNot GetType(Object) AndAlso
                        Not tipo.IsAbstract AndAlso tipo.GetConstructor(Type.EmptyTypes) IsNot Nothing
        Dim indices(superiores.Length - 1) As Integer
        For n = 0 To novo.Length - 1
            Dim resto = n
            For d = superiores.Length - 1 To 0 Step -1
                indices(d) = resto Mod novo.GetLength(d)
                resto \= novo.GetLength(d)
            Next
            If antigo IsNot Nothing AndAlso antigo.Rank = novo.Rank AndAlso Enumerable.Range(0, novo.Rank).All(Function(d) indices(d) < antigo.GetLength(d)) Then
                novo.SetValue(antigo.GetValue(indices), indices)
            ElseIf instancia Then
                novo.SetValue(Activator.CreateInstance(tipo), indices)
            End If
        Next
        Return novo
    End Function

    ''' <summary>A new array with index 0 to Upper, its user-type elements new instances (as Redim6).</summary>
    Public Shared Function CreateArray6(Of T)(ByVal Lower As Integer, ByVal Upper As Integer) As T()
        Return CType(NovoArray(GetType(T), Nothing, Upper), T())
    End Function

    Public Shared Sub Erase6(Of T)(ByRef Arr As T(), ParamArray Outros As Object())
        Arr = Nothing
    End Sub

    ''' <summary>VB6 Erase of a dynamic array of any rank: it holds nothing after.</summary>
    Public Shared Sub Erase6(ByRef Arr As Array, ParamArray Outros As Object())
        Arr = Nothing
    End Sub
End Class

Public NotInheritable Class VB6SpecialMethods
    Private Sub New()
    End Sub

    ''' <summary>VB6's auto-instantiating form variable: the form it holds, or a new one when it
    ''' holds none (or one already closed).</summary>
    Public Shared Function AutoNewForm6(Of T As {Form, New})(ByRef Instancia As T) As T
        If Instancia Is Nothing OrElse Instancia.IsDisposed Then Instancia = New T()
        Return Instancia
    End Function

    ''' <summary>VB6's auto-instantiating object variable (As New): the object it holds, or a new one
    ''' when it holds none.</summary>
    Public Shared Function AutoNew6(Of T As {Class, New})(ByRef Instancia As T) As T
        If Instancia Is Nothing Then Instancia = New T()
        Return Instancia
    End Function

    ''' <summary>Passes a copy, so a ByRef parameter cannot write back to the caller's value.</summary>
    Public Shared Function ByVal6(Of T)(ByVal Value As T) As T
        Return Value
    End Function
End Class
