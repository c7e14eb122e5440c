''' <summary>
''' A version step whose GPG and company-database updates both do nothing.
''' </summary>
Public Class EmptyVersionUpdate5220100015
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub
    Public Overrides Sub AtualizarBaseEmpresa()
    End Sub
End Class
