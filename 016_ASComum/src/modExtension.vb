' Extension helpers for StringBuilder, List(Of T) and DateTime, including the formatted AppendLine
' that funVerificaVersao uses to build its message.
Imports System.Runtime.CompilerServices

Public Module modExtension

    <Extension()>
    Public Function AppendLine(builder As Text.StringBuilder, format As String, ParamArray args As Object()) As Text.StringBuilder
        builder.AppendFormat(format, args).AppendLine()
        Return builder
    End Function

    <Extension()>
    Sub RemoveWhere(Of T)(ByRef list As List(Of T), match As Func(Of T, Boolean))
        ' Matches are collected first and removed afterwards, because changing the list while
        ' enumerating it would throw; each Remove deletes the first equal item.
        Dim itensRemover = (From i In list
                            Where match(i)).ToList()

        For Each item In itensRemover
            list.Remove(item)
        Next

    End Sub

    <Extension()>
    Function SumWhere(Of T)(ByRef list As List(Of T), match As Predicate(Of T), selector As Func(Of T, Decimal)) As Decimal
        ' Sums selector only over the items the predicate accepts, and gives 0 when none match.
        Return (From i In list.FindAll(match)).Sum(selector)
    End Function

    <Extension()>
    Function StringJoin(Of T)(ByRef list As List(Of T), Optional separator As String = ", ") As String
        Return String.Join(separator, list)
    End Function

    ''' <summary>
    ''' Formats item with args before adding it, so Add("{0}-{1}", a, b) stores the combined string.
    ''' </summary>
    <Extension()>
    Sub Add(ByRef list As List(Of String), item As String, ParamArray args As Object())
        list.Add(String.Format(item, args))
    End Sub

    <Extension()>
    Public Function YearAsShort(ByRef aDate As DateTime) As Int16
        Return Convert.ToInt16(aDate.Year)
    End Function

End Module
