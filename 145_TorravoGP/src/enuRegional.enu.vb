''' <summary>
''' Names the Windows locale-info codes for the decimal and thousands separators.
''' </summary>
Public Enum enuRegional
    LOCALE_SDECIMAL = 14
    LOCALE_STHOUSAND = 15
End Enum
