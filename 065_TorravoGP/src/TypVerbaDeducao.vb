''' <summary>
''' One verba's deduction: its code, description and two Decimal amounts.
''' </summary>
Public Structure TypVerbaDeducao
    Dim cdVerba As Short
    Dim DsVerba As String
    Dim vlDeducao As Decimal
    Dim vlDeducao2 As Decimal
End Structure
