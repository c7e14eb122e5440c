''' <summary>
''' A verba's calculation order: sequence and formula, plus stage numbers for the base and
''' complement, with a second pair suffixed R.
''' </summary>
Public Structure VerbaSequencia
    Dim cdVerba As Short
    Dim SqCalculo As Short
    Dim CdFormula As Short
    Dim dsFormula As String
    Dim nrEtapaBaseCalculo As Short
    Dim nrEtapaComplemento As Short
    Dim nrEtapaBaseCalculoR As Short
    Dim nrEtapaComplementoR As Short
    Dim tpMedia As Short
    Dim tpReferenciaVerba As String
    Dim inMovimentou As Short
End Structure
