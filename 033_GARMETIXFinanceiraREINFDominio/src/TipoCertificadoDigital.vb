' Identifies the certificate kind, with A1 as 0 and A3 as 1.
Imports System.ComponentModel

Public Enum TipoCertificadoDigital
    <Description("A1")> A1 = 0I
    <Description("A3")> A3 = 1I
End Enum
