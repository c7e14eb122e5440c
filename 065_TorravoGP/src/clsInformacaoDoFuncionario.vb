''' <summary>
''' Holds a field name, an optional associated control and a value that starts as Nothing until
''' assigned.
''' </summary>
Public Class clsInformacaoDoFuncionario
    Public Property FieldName As String
    Public Property Control As Object
    Public Property Value As Object

    Public Overrides Function ToString() As String
        ' Nothing values format as empty text, e.g. "Nome -  - ".
        Return String.Format("{0} - {1} - {2}", FieldName, Value, Control)
    End Function

    Public Sub New(ByVal fieldName As String, Optional control As Object = Nothing)
        Me.FieldName = fieldName
        Me.Control = control
        Value = Nothing
    End Sub
End Class
