' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>VB6's App object for the program's assembly: EXEName, Path, Title and the help file.</summary>
Public Class VB6App
    Private ReadOnly _assembly As Assembly

    Public Sub New(Optional ByVal programa As Assembly = Nothing)
        _assembly = If(programa, If(Assembly.GetEntryAssembly(), Assembly.GetCallingAssembly()))
    End Sub

    ''' <summary>The program's file name without extension.</summary>
    Public ReadOnly Property EXEName As String
        Get
            Return IO.Path.GetFileNameWithoutExtension(_assembly.Location)
        End Get
    End Property

    ''' <summary>The program's folder (without the final backslash, as VB6 gave it).</summary>
    Public ReadOnly Property Path As String
        Get
            Return IO.Path.GetDirectoryName(_assembly.Location)
        End Get
    End Property

    Private _title As String

    Public Property Title As String
        Get
            If _title Is Nothing Then
                Dim a = _assembly.GetCustomAttribute(Of AssemblyTitleAttribute)()
                _title = If(a IsNot Nothing AndAlso a.Title <> "", a.Title, EXEName)
            End If
            Return _title
        End Get
        Set(value As String)
            _title = value
        End Set
    End Property

    ''' <summary>The help file F1 opens (the program's .chm beside it unless set).</summary>
    Public Property HelpFile As String = ""
End Class

''' <summary>VB6's Forms collection: the forms open in the program, 0-based.</summary>
Public Class VB6Forms
    Implements IEnumerable

    Friend Shared ReadOnly Abertos As New VB6Forms()

    Public Sub New(Optional ByVal programa As Assembly = Nothing)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Application.OpenForms.Count
        End Get
    End Property

    ''' <summary>The open form at that position, late-bound as VB6 code reads it.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Object
        Get
            Return Application.OpenForms(Index)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Application.OpenForms.Cast(Of Form)().ToList().GetEnumerator()
    End Function
End Class
