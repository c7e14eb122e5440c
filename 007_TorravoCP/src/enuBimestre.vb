''' <summary>
''' Numbers the six two-month periods of a year, 1 to 6.
''' </summary>
Public Enum enuBimestre
    PrimeiroBimestre = 1
    SegundoBimestre = 2
    TerceiroBimestre = 3
    QuartoBimestre = 4
    QuintoBimestre = 5
    SextoBimestre = 6
End Enum
