''' <summary>
''' Version upgrade step whose database and GPG hooks both do nothing.
''' </summary>
Public Class Upgrade5200110004
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
    End Sub

End Class
