''' <summary>
''' Upgrade step with empty GPG and company-database passes, so running it changes nothing.
''' </summary>
Public Class UpgradeVersion5210111009
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()

    End Sub

End Class
