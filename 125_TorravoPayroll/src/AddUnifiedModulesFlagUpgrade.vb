''' <summary>
''' Adds a BIT column, ExecutouAtzUnificacaoModulos, to VERSAOBANCO on the company connection; the
''' AtualizarGPG override is empty, so all the work happens in AtualizarBaseEmpresa.
''' </summary>
Public Class AddUnifiedModulesFlagUpgrade
    Inherits clsVersaoBase

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        CriarCampoControleAtualizacaoUnificacaoModulos()
    End Sub

    Private Sub CriarCampoControleAtualizacaoUnificacaoModulos()

        funExecutaSQLEx("ALTER TABLE VERSAOBANCO ADD ExecutouAtzUnificacaoModulos BIT", 512, glbDatabaseEmpresaODBC)

    End Sub

End Class
