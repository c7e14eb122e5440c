Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' The framework's main window (a VB6 MDIForm): the program's forms open inside it. Its VB6
''' event procedures, written in the window's own class without a Handles clause, run with the
''' VB6 form's events: MDIForm_Load when it loads, MDIForm_Activate, MDIForm_MouseMove, and on
''' closing MDIForm_QueryUnload(Cancel, UnloadMode) then, unless cancelled, MDIForm_Unload(Cancel).
''' </summary>
Public Class SUMdiForm
    Inherits SUForm

    Public Sub New()
        MyBase.New()
        IsMdiContainer = True
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ChamaProcedimento("MDIForm_Load")
    End Sub

    Private Sub SUMdiForm_Activate() Handles MyBase.Activate
        ChamaProcedimento("MDIForm_Activate")
    End Sub

    Private Sub SUMdiForm_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles MyBase.MouseMove
        ChamaProcedimento("MDIForm_MouseMove", Button, Shift, x, y)
    End Sub

    ''' <summary>VB6Form raises QueryUnload and then, unless cancelled, Unload: the window's
    ''' procedures run with them and what they set in Cancel goes back.</summary>
    Private Sub SUMdiForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        Dim args = ChamaProcedimento("MDIForm_QueryUnload", Cancel, UnloadMode)
        If args IsNot Nothing Then Cancel = CShort(args(0))
    End Sub

    Private Sub SUMdiForm_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Dim args = ChamaProcedimento("MDIForm_Unload", Cancel)
        If args IsNot Nothing Then Cancel = CShort(args(0))
    End Sub

    ''' <summary>Runs the window's procedure of that name taking these arguments; hands back the
    ''' arguments as the procedure left them (ByRef), or Nothing when the window has none.</summary>
    Private Function ChamaProcedimento(ByVal nome As String, ParamArray args As Object()) As Object()
        Dim t = Me.GetType()
        While t IsNot Nothing AndAlso t IsNot GetType(SUMdiForm)
            Dim metodo = t.GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly).
                FirstOrDefault(Function(m) String.Equals(m.Name, nome, StringComparison.OrdinalIgnoreCase) AndAlso m.GetParameters().Length = args.Length)
            If metodo IsNot Nothing Then
                Dim ps = metodo.GetParameters()
                For i = 0 To ps.Length - 1
                    Dim tipo = If(ps(i).ParameterType.IsByRef, ps(i).ParameterType.GetElementType(), ps(i).ParameterType)
                    args(i) = Convert.ChangeType(args(i), tipo)
                Next
                Try
                    metodo.Invoke(Me, args)
                Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
                    ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                End Try
                Return args
            End If
            t = t.BaseType
        End While
        Return Nothing
    End Function
End Class
