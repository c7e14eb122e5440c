''' <summary>
''' Adds the non-null BIT column inCalculoAtuarial to HISTORICOTEMPOSERVICOCONTR in the company
''' database. The global step does nothing.
''' </summary>
Public Class ActuarialCalculationFlagUpdate
    Inherits clsVersaoBase
    Public Sub New()
    End Sub

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Call CriarCampoCalculoAtuarialHistoricoTempoServicoContr()
    End Sub

    Public Sub CriarCampoCalculoAtuarialHistoricoTempoServicoContr()
        Dim strSQL As String

        ' Because the column is NOT NULL, it needs the named default of 0 to be added to a table
        ' that already has rows.
        strSQL = "ALTER TABLE dbo.HISTORICOTEMPOSERVICOCONTR " & vbCrLf &
                 "ADD inCalculoAtuarial BIT NOT NULL " & vbCrLf &
                 "CONSTRAINT df_inCalculoAtuarial DEFAULT 0"
        Call funExecutaSQLEX(strSQL, 512, glbDatabaseEmpresaODBC)
    End Sub
End Class
