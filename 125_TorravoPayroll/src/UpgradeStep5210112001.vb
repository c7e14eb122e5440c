''' <summary>
''' A version step with no work: AtualizarGPG and AtualizarBaseEmpresa are both empty overrides.
''' </summary>
Public Class UpgradeStep5210112001
    Inherits clsVersaoBase

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()

    End Sub

End Class
