' Adds the FLOAT column NrClassifReservaVaga to CONC_CLASSIFICACAO in the company database. Only
' AtualizarBaseEmpresa does any work.
Imports VB = Microsoft.VisualBasic

Imports GP.Global
Imports GP.DAO

Imports SUControls.SCD

Imports VBLibrary
Imports SULibrary
Imports SUControls

Imports GP.Comum

Public Class ConcClassificacaoReservaVagaUpdate
    Inherits clsVersaoBase

    Public Sub New()

    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        AtualizarCampoClassifReservaVaga()
    End Sub

    Private Sub AtualizarCampoClassifReservaVaga()

        ' The ALTER runs only when the audit call returns 0. The column is nullable, so existing
        ' rows get NULL.
        If AuditaBaseDados("GP", "CONC_CLASSIFICACAO", "NrClassifReservaVaga", " ", 0) = 0 Then
            funExecutaSQLEx("ALTER TABLE CONC_CLASSIFICACAO ADD NrClassifReservaVaga FLOAT", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

End Class
