''' <summary>
''' Links an appropriation id and management unit to a liability account code and a VPD account
''' code.
''' </summary>
Public Class IntegracaoGPApropriacaoContaContabilViewModel
    Public Property IdApropriacao() As Int32
    Public Property CodigoUnidadeGestora() As Int32
    Public Property CodigoContaContabilPassivo() As Int32
    Public Property CodigoContaContabilVPD() As Int32

End Class
