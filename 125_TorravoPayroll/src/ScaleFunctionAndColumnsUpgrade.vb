' Company-database upgrade made of three steps run in order. It drops
' FC_GP_PERIODO_AP_FALTAS_ESCALA, adds CdVerbaCovid19 to InstalacaoGPS, and adds two INT columns
' to InstalacaoFolha with initial values. The column steps run only when AuditaBaseDados returns
' stError.
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Public Class ScaleFunctionAndColumnsUpgrade
    Inherits clsVersaoBase


    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Release_V5200108003()
        Release_V5200108004()
        Release_V5200108005()
    End Sub

    ''' <summary>
    ''' The DROP is sent as a pass-through command on the company connection, with Nothing as the
    ''' database object.
    ''' </summary>
    Private Sub Release_V5200108003()
        Call supCreateRecordset("DROP FUNCTION dbo.FC_GP_PERIODO_AP_FALTAS_ESCALA ", enExecucaoSQL.esFailOnError, Nothing, glbDatabaseEmpresaODBC,
            TipoRecordset.trSQLPassThroughEmpresa, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Shared scratch text for the statements; each method clears it first.
    ''' </summary>
    Dim querySQL As String

    Private Sub Release_V5200108004()
        querySQL = String.Empty

        If AuditaBaseDados("GP", "InstalacaoGPS", "CdVerbaCovid19", "") = enStatus.stError Then
            querySQL = "ALTER TABLE InstalacaoGPS ADD CdVerbaCovid19 SMALLINT"
            funExecutaSQLEx(querySQL, enExecucaoSQL.esSeeChanges, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Private Sub Release_V5200108005()
        querySQL = String.Empty

        ' The column is added as nullable, so existing rows hold NULL until the separate UPDATE
        ' sets every row to 1. inEscalaHorario follows the same pattern with 0.
        If AuditaBaseDados("GP", "InstalacaoFolha", "inReceberInicioFerias", "") = enStatus.stError Then
            querySQL = "ALTER TABLE dbo.InstalacaoFolha ADD inReceberInicioFerias INT NULL"
            funExecutaSQLEx(querySQL, enExecucaoSQL.esSeeChanges, glbDatabaseEmpresaODBC)

            querySQL = "update dbo.InstalacaoFolha set inReceberInicioFerias = 1"
            funExecutaSQLEx(querySQL, enExecucaoSQL.esSeeChanges, glbDatabaseEmpresaODBC)
        End If

        If AuditaBaseDados("GP", "InstalacaoFolha", "inEscalaHorario", "") = enStatus.stError Then
            querySQL = "ALTER TABLE dbo.InstalacaoFolha ADD inEscalaHorario INT NULL"
            funExecutaSQLEx(querySQL, enExecucaoSQL.esSeeChanges, glbDatabaseEmpresaODBC)

            querySQL = "update dbo.InstalacaoFolha set inEscalaHorario = 0"
            funExecutaSQLEx(querySQL, enExecucaoSQL.esSeeChanges, glbDatabaseEmpresaODBC)
        End If
    End Sub

End Class
