''' <summary>
''' Company-database upgrade step that sets enviaFap to 0 on every InstalacaoFPAS row. The GPG pass
''' is empty.
''' </summary>
Public Class FpasSendFlagUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        funExecutaSQLEx("UPDATE InstalacaoFPAS SET enviaFap = 0", 512, glbDatabaseEmpresaODBC)
    End Sub

End Class
