''' <summary>
''' The court's code of a reference source (FONTE_REFERENCIA_VALOR_ESTIMADO_TCE.CD_FONTE_REFERENCIA,
''' numeric where the court numbers them) that LC's code tells apart: the source of its own
''' ("Outros"), whose materials carry their own sending code and description.
''' </summary>
Public Enum enuFonteReferenciaTCE As Short
    Outros = 99
End Enum
