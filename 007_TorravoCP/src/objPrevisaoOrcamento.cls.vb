''' <summary>
''' Adds nothing of its own; everything comes from the inherited domain class.
''' </summary>
Public Class objPrevisaoOrcamento
    Inherits GARMETIX.Financeira.Dominio.objPrevisaoOrcamentoDominio
End Class
