' Wraps a DAORecordset passed in at construction and reads one field of its current row by name.
' Each reader returns the field's raw Value and lets Visual Basic's implicit conversion turn it
' into the declared return type, except ValorData, which handles empty values itself.
Imports VBLibrary

Public Class clsConsultaRecordset

    Private glfRecordset As DAORecordset

    Public Sub New(pRecordset As DAORecordset)
        glfRecordset = pRecordset
    End Sub

    Public Function ValorString(pCampo As String) As String
        Return glfRecordset(pCampo).Value
    End Function

    Public Function ValorInteger(pCampo As String) As Integer
        Return glfRecordset(pCampo).Value
    End Function

    Public Function Valorshort(pCampo As String) As Short
        Return glfRecordset(pCampo).Value
    End Function

    Public Function ValorObject(pCampo As String) As Object
        Return glfRecordset(pCampo).Value
    End Function

    Public Function ValorDecimal(pCampo As String) As Decimal
        Return glfRecordset(pCampo).Value
    End Function

    Public Function ValorData(pCampo As String) As Date
        ' An empty value, such as a DBNull field whose ToString is empty, gives 01/01/1900;
        ' otherwise the value goes through ToShortDateString and back to Date, so any time of day
        ' is dropped.
        If glfRecordset(pCampo).Value.ToString = String.Empty Then
            Return #01/01/1900#
        Else
            Return CDate(glfRecordset(pCampo).Value).ToShortDateString
        End If
    End Function

    Public Function valorBool(pCampo As String) As Boolean
        Return glfRecordset(pCampo).Value
    End Function

End Class
