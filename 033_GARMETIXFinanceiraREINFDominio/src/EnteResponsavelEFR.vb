' Distinguishes EFR (1) from Vinculado (2), each with a display description.
Imports System.ComponentModel

Public Enum EnteResponsavelEFR
    <Description("EFR")> EFR = 1I
    <Description("Vinculado")> Vinculado = 2I
End Enum
