''' <summary>
''' Adds a two-character UFTabelasTce column to VERSAOBANCO in the company database only when
''' AuditaBaseDados returns 0 for it. The GPG step is empty.
''' </summary>
Public Class TceTablesControlUpgrade
    Inherits clsVersaoBase

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        CriarCampoControleTabelasTce()


    End Sub
    Private Sub CriarCampoControleTabelasTce()
        If AuditaBaseDados("GP", "VERSAOBANCO", "UFTabelasTce", "", 0) = 0 Then
            funExecutaSQLEx("ALTER TABLE VERSAOBANCO ADD UFTabelasTce CHAR(2)", 512, glbDatabaseEmpresaODBC)

        End If
    End Sub
End Class
