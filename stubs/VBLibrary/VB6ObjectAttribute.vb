' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.

''' <summary>Names the VB6 ProgID a migrated class stood for; TranslateProperties lists
''' property renames ("Size=Size6") used when late-bound VB6 callers set properties.</summary>
<AttributeUsage(AttributeTargets.Class Or AttributeTargets.Enum Or AttributeTargets.Interface Or AttributeTargets.Struct, AllowMultiple:=False, Inherited:=False)>
Public Class VB6ObjectAttribute
    Inherits Attribute

    Private ReadOnly _progId As String

    Public Sub New(ByVal progId As String)
        _progId = progId
    End Sub

    Public ReadOnly Property ProgId As String
        Get
            Return _progId
        End Get
    End Property

    Public Property TranslateProperties As String = ""

    Private Shared ReadOnly Achados As New Concurrent.ConcurrentDictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Finds the type that carries this ProgID in the loaded assemblies.</summary>
    Public Shared Function FindType(ByVal progId As String) As Type
        Dim achado As Type = Nothing
        If Achados.TryGetValue(progId, achado) Then Return achado
        achado = Procura(progId)
        If achado IsNot Nothing Then Achados(progId) = achado
        Return achado
    End Function

    Private Shared Function Procura(ByVal progId As String) As Type
        For Each asm In AppDomain.CurrentDomain.GetAssemblies()
            Dim tipos As Type()
            Try
                tipos = asm.GetTypes()
            Catch ex As System.Reflection.ReflectionTypeLoadException
                tipos = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
            End Try
            For Each t In tipos
                Dim a = CType(Attribute.GetCustomAttribute(t, GetType(VB6ObjectAttribute), False), VB6ObjectAttribute)
                If a IsNot Nothing AndAlso String.Equals(a.ProgId, progId, StringComparison.OrdinalIgnoreCase) Then Return t
            Next
        Next
        Return Nothing
    End Function
End Class
