''' <summary>
''' Each value is all nines, the largest number of one to six digits.
''' </summary>
Public Enum Enum_MascaraSequencia

    enu1Casa = 9
    enu2Casas = 99
    enu3Casas = 999
    enu4Casas = 9999
    enu5Casas = 99999
    enu6Casas = 999999

End Enum
