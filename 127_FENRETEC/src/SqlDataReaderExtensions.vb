' Adds a reader extension that reads a column by name and converts it to T, mapping DBNull to
' Nothing.
Imports System.Data.SqlClient

Module SqlDataReaderExtensions

  <System.Runtime.CompilerServices.Extension>
  Public Function GetValue(Of T)(ByVal reader As SqlDataReader, ByVal columnName As String) As T
    Dim _ordinalPosition As Integer = reader.GetOrdinal(columnName)

    Dim _value As Object

    If reader.IsDBNull(_ordinalPosition) Then
      _value = Nothing
    Else
      _value = reader.GetValue(_ordinalPosition)
    End If

    ' Nothing becomes the default of T, so a NULL integer column reads as 0, while an incompatible
    ' value throws.
    Return CType(_value, T)
  End Function

End Module
