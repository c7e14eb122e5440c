''' <summary>
''' Applies nothing, because AtualizarGPG and AtualizarBaseEmpresa are empty.
''' </summary>
Public Class EmptyUpdate5
    Inherits clsVersaoBase

    Public Sub New()
    End Sub

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
    End Sub

End Class
