''' <summary>
''' Upgrade with both clsVersaoBase entry points left empty; it changes nothing.
''' </summary>
Public Class NoOpLegacyUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarBaseEmpresa()

    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

End Class
