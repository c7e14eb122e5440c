''' <summary>
''' One active contract of a person whose contracts are duplicated, as frmContratoDup's search lists
''' it (the columns of its query by name); Checked marks it for termination.
''' </summary>
Public Class contratosDuplicados
    Public Property Checked As Boolean
    Public Property CdPessoa As Integer
    Public Property NmPessoa As String
    Public Property CdMatricula As Integer
    Public Property SqContrato As Short
    Public Property FichaMes02 As String
    Public Property FichaMes03 As String
End Class
