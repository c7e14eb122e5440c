''' <summary>
''' Version update step whose two clsVersaoBase overrides do nothing.
''' </summary>
Public Class NoOpVersionUpdate : Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()

    End Sub

End Class
