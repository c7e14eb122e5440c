' Wraps a single StatusIntegracaoContrato value in a property, with no logic.
Imports GARMETIX.Financeira.Dominio

Public Class ParametroIntegracaoContratoViewModel

    Public Property Status() As StatusIntegracaoContrato

End Class
