''' <summary>
''' Upgrade step whose two clsVersaoBase overrides both do nothing.
''' </summary>
Public Class NoOpBaseUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()

    End Sub

End Class
