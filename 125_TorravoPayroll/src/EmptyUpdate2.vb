''' <summary>
''' Performs no work, because the global and company update steps both have empty bodies.
''' </summary>
Public Class EmptyUpdate2
    Inherits clsVersaoBase

    Sub New()
        'Construtor vazio. Não remova.
    End Sub

    Public Overrides Sub AtualizarGPG()
        
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        

    End Sub

End Class
