' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Text.RegularExpressions

''' <summary>VBScript's RegExp over .NET's Regex: Test, and Execute giving the matches (all of
''' them with Global, else the first).</summary>
Public Class VB6RegExp
    Public Property Pattern As String = ""
    Public Property IgnoreCase As Boolean
    Public Property [Global] As Boolean
    Public Property MultiLine As Boolean

    Private Function Expressao() As Regex
        Dim opcoes = RegexOptions.None
        If IgnoreCase Then opcoes = opcoes Or RegexOptions.IgnoreCase
        If MultiLine Then opcoes = opcoes Or RegexOptions.Multiline
        Return New Regex(Pattern, opcoes)
    End Function

    Public Function Test(ByVal SourceString As String) As Boolean
        Return Expressao().IsMatch(If(SourceString, ""))
    End Function

    Public Function Execute(ByVal SourceString As String) As VB6MatchCollection
        Dim r = Expressao()
        Dim achados = If([Global], r.Matches(If(SourceString, "")).Cast(Of Match)().ToList(), New List(Of Match) From {r.Match(If(SourceString, ""))}.Where(Function(m) m.Success).ToList())
        Return New VB6MatchCollection(achados.Select(Function(m) New VB6Match(m)).ToList())
    End Function

    Public Function Replace(ByVal SourceString As String, ByVal ReplaceString As String) As String
        Dim r = Expressao()
        Return If([Global], r.Replace(If(SourceString, ""), ReplaceString), r.Replace(If(SourceString, ""), ReplaceString, 1))
    End Function
End Class

''' <summary>The matches of an Execute, 0-based.</summary>
Public Class VB6MatchCollection
    Implements IEnumerable(Of VB6Match)

    Private ReadOnly _lista As List(Of VB6Match)

    Friend Sub New(ByVal lista As List(Of VB6Match))
        _lista = lista
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _lista.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As VB6Match
        Get
            Return _lista(Index)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of VB6Match) Implements IEnumerable(Of VB6Match).GetEnumerator
        Return _lista.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

''' <summary>One match: its text, where it starts (0-based) and its length.</summary>
Public Class VB6Match
    ''' <summary>
    ''' This match object offers only Value, FirstIndex and Length, unlike VBScript's Match, which
    ''' also has a SubMatches collection with the text of each captured group.
    ''' </summary>
    Private ReadOnly _m As Match

    Friend Sub New(ByVal m As Match)
        _m = m
    End Sub

    Public ReadOnly Property Value As String
        Get
            Return _m.Value
        End Get
    End Property

    Public ReadOnly Property FirstIndex As Integer
        Get
            Return _m.Index
        End Get
    End Property

    Public ReadOnly Property Length As Integer
        Get
            Return _m.Length
        End Get
    End Property
End Class
