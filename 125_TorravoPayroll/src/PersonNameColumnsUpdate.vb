''' <summary>
''' Sets the nmMae, nmPai and nmPessoa columns of the Pessoa table to VARCHAR(100) by running three
''' ALTER TABLE statements in turn through funExecutaSQLEx on the glbDatabaseEmpresaODBC connection,
''' only from the company-database override; the GPG override changes nothing.
''' </summary>
Public Class PersonNameColumnsUpdate : Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()

#Region "Começar a alterar a partir desta parte do código"

#End Region

    End Sub
    Public Overrides Sub AtualizarBaseEmpresa()
        Me.AtualizarCamposNomeTabelaPessoa()
    End Sub

    Private Sub AtualizarCamposNomeTabelaPessoa()
        funExecutaSQLEx("ALTER TABLE Pessoa ALTER COLUMN nmMae VARCHAR(100)", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("ALTER TABLE Pessoa ALTER COLUMN nmPai VARCHAR(100)", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("ALTER TABLE Pessoa ALTER COLUMN nmPessoa VARCHAR(100)", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
    End Sub

End Class
