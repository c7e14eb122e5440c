Imports System.Runtime.CompilerServices

Partial Public Module modExtension

    ''' <summary>
    ''' The date as clsString.FmtData writes it (dd/MM/yyyy; an empty date gives an empty string).
    ''' </summary>
    <Extension()>
    Public Function FmtData(aDate As DateTime) As String
        Return clsString.FmtData(aDate)
    End Function

End Module
