Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' The framework's main window (a VB6 MDIForm): the program's forms open inside it. Its VB6
''' event procedures, written in the window's own class without a Handles clause, run as VB6 runs
''' them: MDIForm_Load when it loads, MDIForm_Activate when it becomes active, MDIForm_MouseMove,
''' and on closing MDIForm_QueryUnload(Cancel, UnloadMode) then, unless cancelled,
''' MDIForm_Unload(Cancel).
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

    Protected Overrides Sub OnActivated(e As EventArgs)
        MyBase.OnActivated(e)
        ChamaProcedimento("MDIForm_Activate")
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ChamaProcedimento("MDIForm_MouseMove", SUCommandButton.Botao6(e.Button), SUCommandButton.Shift6(),
                          VB6Support.PixelsToTwipsX(e.X), VB6Support.PixelsToTwipsY(e.Y))
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        Dim args = ChamaProcedimento("MDIForm_QueryUnload", CShort(If(e.Cancel, -1, 0)), ModoUnload(e.CloseReason))
        Dim cancela = args IsNot Nothing AndAlso CShort(args(0)) <> 0
        If Not cancela Then
            args = ChamaProcedimento("MDIForm_Unload", 0S)
            cancela = args IsNot Nothing AndAlso CShort(args(0)) <> 0
        End If
        e.Cancel = cancela
        MyBase.OnFormClosing(e)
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
