' Creates two independent tables in the company database, CONTROLE_LOG_REMOTO and
' QUALIFICACAO_RETORNO, during the company step, and leaves the global step empty. Each CREATE is
' guarded by AuditaBaseDados_AuditaDB on "GP" and the table name. It runs only when that call
' returns something other than -1, so a -1 result skips the statement entirely.
Imports VBLibrary.VB6Methods

Public Class AnalyticsLogAndQualificationTablesUpdate
    Inherits clsVersaoBase

    Public Sub New()
    End Sub

    Public Overrides Sub AtualizarGPG()
        
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Call CriaTabelaControleLogAnalytics()
        Call CriaTabelaPersistenciaRetornoQualificacaoCadastral()
    End Sub

    Private Sub CriaTabelaControleLogAnalytics()
        Dim strSQL As String

        If AuditaBaseDados_AuditaDB("GP", "CONTROLE_LOG_REMOTO", " ", " ", 0) <> -1 Then
            ' UId is a uniqueidentifier primary key with no default, so every insert into this
            ' table must supply its own key value.
            strSQL = "CREATE TABLE [dbo].[CONTROLE_LOG_REMOTO](" & vbCrLf &
                     "[UId] [uniqueidentifier] NOT NULL," & vbCrLf &
                     "[ServicoAnalytics] [varchar](20) NOT NULL," & vbCrLf &
                     "[Criticas] [int] NULL," & vbCrLf &
                     "[DtExtracao] [datetime] NOT NULL," & vbCrLf &
                     "CONSTRAINT PK_CONTROLE_LOG_REMOTO PRIMARY KEY ([UId])" & vbCrLf &
                     ")"
            Call funExecutaSQLEX(strSQL, 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Private Sub CriaTabelaPersistenciaRetornoQualificacaoCadastral()
        Dim strSQL As String

        If AuditaBaseDados_AuditaDB("GP", "QUALIFICACAO_RETORNO", " ", " ", 0) <> -1 Then
            ' ID is an identity starting at 1 and stepping by 1, so inserts leave it out.
            ' MD_ARQUIVO is an image column and may stay NULL when only the file name and import
            ' date are recorded.
            strSQL = "CREATE TABLE QUALIFICACAO_RETORNO(" & vbCrLf &
                     "[ID] [bigint] IDENTITY(1,1) NOT NULL," & vbCrLf &
                     "[NOME_ARQUIVO] [varchar](200) NOT NULL," & vbCrLf &
                     "[MD_ARQUIVO] [image] NULL," & vbCrLf &
                     "[DATA_IMPORTACAO] DATETIME NOT NULL" & vbCrLf &
                     "CONSTRAINT PK_QUALIFICACAO_RETORNO PRIMARY KEY ([ID])" & vbCrLf &
                     ")"
            Call funExecutaSQLEX(strSQL, 512, glbDatabaseEmpresaODBC)
        End If
    End Sub
End Class
