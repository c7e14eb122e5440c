' Carries the configuration code, signer code, Ordem and IdImprime values as plain settable
' properties.
Imports GARMETIX.Financeira.Dominio

Public Class ConfiguracaoAssinaturaAssinanteViewModel

    Public Property CodigoConfiguracao As Integer

    Public Property CodigoAssinante As Integer

    Public Property Ordem As Integer

    Public Property IdImprime As Short
End Class
