''' <summary>
''' One correspondence contact: type code and kind, number or description, person, notes and
''' tooltip.
''' </summary>
Public Structure typContatoCorresp
    Dim cdTipoContato As String
    Dim inTipoContato As String

    Dim DsNumDescContato As String
    Dim nmPessoaContato As String
    Dim dsObservacao As String
    Dim dsToolTip As String
End Structure
