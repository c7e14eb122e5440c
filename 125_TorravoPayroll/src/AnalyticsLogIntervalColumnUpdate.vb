''' <summary>
''' Adds the nullable Intervalo column, with a default of 3, to CONTROLE_LOG_REMOTO in the company
''' database.
''' </summary>
Public Class AnalyticsLogIntervalColumnUpdate
    Inherits clsVersaoBase


    Sub New()
    End Sub

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Call AtualizaTabelaControleLogAnalytics()
    End Sub

    Private Sub AtualizaTabelaControleLogAnalytics()
        Dim strSQL As String

        ' Rows that already exist get NULL, not 3, because the column is nullable and no WITH
        ' VALUES is given. Only later inserts that omit the column receive 3.
        strSQL = "ALTER TABLE [dbo].[CONTROLE_LOG_REMOTO] ADD [Intervalo] [INT] NULL DEFAULT 3"
        Call funExecutaSQLEx(strSQL, 512, glbDatabaseEmpresaODBC)
    End Sub

End Class
