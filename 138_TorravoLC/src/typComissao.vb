''' <summary>
''' One commission member: name, function code and description, and the exoneration date as text.
''' </summary>
Public Structure typComissao
    Dim cdIntegranteComissao As Integer ' PKID
    Dim nmIntegranteComissao As String
    Dim cdFuncaoIntegranteComissao As Short ' FK
    Dim dsFuncaoIntegranteComissao As String
    Dim dtExoneracao As String
End Structure
