' Flags whether a company is obliged to the ECD, as 0 or 1.
Imports System.ComponentModel

Public Enum CodigoObrigatoriedadeECD
    <Description("Empresa NÃO obrigada à ECD")> NaoObrigada = 0I
    <Description("Empresa obrigada à ECD")> Obrigada = 1I
End Enum
