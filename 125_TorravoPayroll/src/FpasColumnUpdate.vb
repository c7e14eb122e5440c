' Adds the BIT column enviaFap, defaulting to 0, to InstalacaoFPAS in the company database.
Imports VBLibrary
Imports GP.Comum

Public Class FpasColumnUpdate
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub


    Public Overrides Sub AtualizarBaseEmpresa()
        AdicionaColunaFpas()
    End Sub

    Private Sub AdicionaColunaFpas()
        ' Skipped when the audit returns -1. NOT NULL with DEFAULT 0 fills existing rows with 0.
        If AuditaBaseDados_AuditaDB("GP", "InstalacaoFPAS", "enviaFap", " ", 0) <> -1 Then
            funExecutaSQLEx("ALTER TABLE InstalacaoFPAS ADD enviaFap BIT NOT NULL DEFAULT 0", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

End Class
