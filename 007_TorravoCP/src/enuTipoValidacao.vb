''' <summary>
''' When a validation runs around year-end closing: before 0, after 1, both 2.
''' </summary>
Public Enum enuTipoValidacao
    enuPreEncerramento = 0
    enuPosEncerramento = 1
    enuPrePosEncerramento = 2
End Enum
