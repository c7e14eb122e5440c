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

    Private _anterior As Boolean?

    ''' <summary>VB6 PrevInstance: whether another copy of this program was already running when this
    ''' one first asked (each running copy notes its process in a file of the program's name in the
    ''' temporary folder).</summary>
    Public ReadOnly Property PrevInstance As Boolean
        Get
            If _anterior.HasValue Then Return _anterior.Value
            Dim arquivo = IO.Path.Combine(IO.Path.GetTempPath(), "VB6App." & EXEName & ".pids")
            Dim meu = Process.GetCurrentProcess().Id
            Dim vivos As New List(Of Integer)
            Using trava As New IO.FileStream(arquivo, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.None)
                Dim leitor As New IO.StreamReader(trava)
                For Each linha In leitor.ReadToEnd().Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
                    Dim pid As Integer
                    If Integer.TryParse(linha, pid) AndAlso pid <> meu AndAlso EstaVivo(pid) Then vivos.Add(pid)
                Next
                _anterior = vivos.Count > 0
                vivos.Add(meu)
                trava.SetLength(0)
                Dim escritor As New IO.StreamWriter(trava)
                escritor.Write(String.Join(vbLf, vivos))
                escritor.Flush()
            End Using
            Return _anterior.Value
        End Get
    End Property

    Private Shared Function EstaVivo(ByVal pid As Integer) As Boolean
        Try
            Return Not Process.GetProcessById(pid).HasExited
        Catch ex As ArgumentException
            Return False
        End Try
    End Function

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

    Private ReadOnly _programa As Assembly

    Public Sub New(Optional ByVal programa As Assembly = Nothing)
        _programa = programa
    End Sub

    ''' <summary>VB6 Forms.Add: loads a new form of the program's class of that name (case ignored; the
    ''' collection's program first, then the program that runs, then any loaded) and returns it; an
    ''' unknown name is error 5.</summary>
    Public Function Add(ByVal FormName As String) As Object
        Dim programas = {_programa, Assembly.GetEntryAssembly()}.Where(Function(a) a IsNot Nothing).Concat(AppDomain.CurrentDomain.GetAssemblies())
        For Each programa In programas.Distinct()
            Dim tipos As Type()
            Try
                tipos = programa.GetTypes()
            Catch ex As ReflectionTypeLoadException
                tipos = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
            End Try
            Dim tipo = tipos.FirstOrDefault(Function(t) GetType(Form).IsAssignableFrom(t) AndAlso Not t.IsAbstract AndAlso String.Equals(t.Name, FormName, StringComparison.OrdinalIgnoreCase) AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing)
            If tipo IsNot Nothing Then
                Dim novo = CType(Activator.CreateInstance(tipo), Form)
                VB6Methods.Load6(novo)
                Return novo
            End If
        Next
        Err.Raise(5, , "Invalid procedure call or argument")
        Return Nothing
    End Function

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
