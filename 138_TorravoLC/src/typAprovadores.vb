''' <summary>
''' An approver code with a Short marked flag.
''' </summary>
Public Structure typAprovadores
    Dim cdAutorizador As Short
    Dim idMarcado As Short
End Structure
