' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Text

''' <summary>
''' A String that grows in place: "&amp;" and "&amp;=" append to one StringBuilder; it turns into
''' and from a String wherever one is expected.
''' </summary>
Public Class AutoStringBuilder

    Private ReadOnly _texto As StringBuilder

    Public Sub New()
        _texto = New StringBuilder()
    End Sub

    Public Sub New(ByVal parTexto As String)
        _texto = New StringBuilder(parTexto)
    End Sub

    Public Overrides Function ToString() As String
        Return _texto.ToString()
    End Function

    Public Shared Widening Operator CType(ByVal parTexto As String) As AutoStringBuilder
        Return New AutoStringBuilder(parTexto)
    End Operator

    Public Shared Widening Operator CType(ByVal parBuilder As AutoStringBuilder) As String
        If parBuilder Is Nothing Then Return Nothing
        Return parBuilder.ToString()
    End Operator

    Public Shared Operator &(ByVal parBuilder As AutoStringBuilder, ByVal parTexto As String) As AutoStringBuilder
        If parBuilder Is Nothing Then parBuilder = New AutoStringBuilder()
        parBuilder._texto.Append(parTexto)
        Return parBuilder
    End Operator

    Public Shared Operator &(ByVal parTexto As String, ByVal parBuilder As AutoStringBuilder) As AutoStringBuilder
        Return New AutoStringBuilder(parTexto & If(parBuilder Is Nothing, "", parBuilder.ToString()))
    End Operator

    Public Shared Operator &(ByVal parBuilder As AutoStringBuilder, ByVal parOutro As AutoStringBuilder) As AutoStringBuilder
        Return parBuilder & If(parOutro Is Nothing, "", parOutro.ToString())
    End Operator

    Public Shared Operator &(ByVal parBuilder As AutoStringBuilder, ByVal parCaractere As Char) As AutoStringBuilder
        Return parBuilder & CStr(parCaractere)
    End Operator

    ''' <summary>Appends the value's text, as VB's "&amp;" does (CStr; Nothing or null add nothing).</summary>
    Public Shared Operator &(ByVal parBuilder As AutoStringBuilder, ByVal parValor As Object) As AutoStringBuilder
        Return parBuilder & If(parValor Is Nothing OrElse IsDBNull(parValor), "", CStr(parValor))
    End Operator

    ''' <summary>Appends the text, as "&amp;=".</summary>
    Public Sub Append(ByVal parTexto As String)
        _texto.Append(parTexto)
    End Sub

    ''' <summary>"+" (and "+=") with a text appends, as "&amp;".</summary>
    Public Shared Operator +(ByVal parBuilder As AutoStringBuilder, ByVal parTexto As String) As AutoStringBuilder
        Return parBuilder & parTexto
    End Operator

End Class
