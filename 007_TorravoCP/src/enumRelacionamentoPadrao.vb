''' <summary>
''' Whether a relation is the system default (1) or user-set (2).
''' </summary>
Public Enum enumRelacionamentoPadrao
    Sistema = 1
    Usuario = 2
End Enum
