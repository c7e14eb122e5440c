' Upgrades the company database to version 5190103 in one transaction. It adds four smallint
' supplementary-provision columns to InstalacaoProvisao, then records the version at system and
' company level. A failed statement logs its SQL and re-raises, which sends control to the
' rollback.
Imports SULibrary
Imports VBLibrary

Module ProvisionAccountingColumnsUpgrade

    Dim locID As Integer

    Public Sub AtualizaVersao5190103()

        glbDtRef = LeDataReferencia()

        On Error GoTo Erro

        supBeginTrans()

        CriarColunasContabilizacaoProvisao
        AjustaTabelaDiagnostico

        If supAtualizaVersao(5190103, 5190103) Then
            If AtualizaVersaoEmpresa(5190103, 5190103) Then
                supCommitTrans()
                Exit Sub
            End If
        End If

' A raised error or a False version update ends up here, so the transaction is rolled back and the
' run is marked cancelled.
Erro:
        supRollback()
        glbRelatorioCancelado = True

    End Sub

    ''' <summary>
    ''' Writes the failing SQL and error text to the open log file, then raises a generic ODBC error
    ''' so the caller's On Error handler takes over.
    ''' </summary>
    Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(CInt(locFile), glbSQL)
        VB6FileMethods.FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & Err.Description)

        Err.Raise(vbObjectError, "", glbMensagemErroODBC)

    End Sub

    Private Sub CriarColunasContabilizacaoProvisao()

        ' The ALTER runs only if the audit reports the column missing, so rerunning the upgrade
        ' skips columns that already exist.
        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoProvisao", "cdVerbaProvFerSuple", " ", 0) Then
            ' The statement is kept in glbSQL so subTrataErro can log it if execution fails.
            glbSQL = " ALTER TABLE InstalacaoProvisao ADD cdVerbaProvFerSuple smallint"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then subTrataErro()
        End If


        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoProvisao", "cdVerbaProv13sSuple", " ", 0) Then
            glbSQL = " ALTER TABLE InstalacaoProvisao ADD cdVerbaProv13sSuple smallint"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then subTrataErro()
        End If


        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoProvisao", "cdVerbaReverFerSuple", " ", 0) Then
            glbSQL = " ALTER TABLE InstalacaoProvisao ADD cdVerbaReverFerSuple smallint"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then subTrataErro()
        End If


        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoProvisao", "cdVerbaRever13sSuple", " ", 0) Then
            glbSQL = " ALTER TABLE InstalacaoProvisao ADD cdVerbaRever13sSuple smallint"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then subTrataErro()
        End If


    End Sub

End Module
