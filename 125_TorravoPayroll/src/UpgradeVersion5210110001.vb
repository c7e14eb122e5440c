''' <summary>
''' Upgrade step whose GPG and company-database passes are both empty, so running it changes
''' nothing.
''' </summary>
Public Class UpgradeVersion5210110001
    Inherits clsVersaoBase


    Public Overrides Sub AtualizarGPG()


    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()

    End Sub
End Class
