' Upgrades the company database to version 5150103 by adding four SMALLINT NOT NULL DEFAULT 0
' columns and then recording the version number. Three of the columns go on OperadoraConvenioVerba
' and one on TipoDespesaPlanoSaude. Each column is added only when AuditaBaseDados_AuditaDB
' returns False, and an UPDATE then sets it to 0 on every row. A failed statement sets
' glbRelatorioCancelado and stops the remaining changes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Module SchemaUpdate5150103

    ''' <summary>
    ''' Runs the schema changes, then records 5150103 with supAtualizaVersao, and calls
    ''' AtualizaVersaoEmpresa only when that returns True. The version calls run whether or not the
    ''' schema step set glbRelatorioCancelado. The TrataErro label holds no statements, so a runtime
    ''' error anywhere, including one raised inside the schema step, ends the method silently
    ''' without recording the version.
    ''' </summary>
    Public Sub AtualizaVersao5150103()

        On Error GoTo TrataErro

        Call FK_AtualizaTabelaseDemandasLegaisSegundaInteracaoSolicitacao165414()

        If supAtualizaVersao(5150103, 5150103) Then AtualizaVersaoEmpresa(5150103, 5150103)

TrataErro:

    End Sub
    ''' <summary>
    ''' Each of the four blocks pairs an ALTER with an UPDATE. The UPDATE runs only for a column
    ''' added in this pass, so existing values are never reset to 0 on a rerun.
    ''' </summary>
    Private Sub FK_AtualizaTabelaseDemandasLegaisSegundaInteracaoSolicitacao165414()

        If Not AuditaBaseDados_AuditaDB("GP", "OperadoraConvenioVerba", "inDescontaMensalidadeRescisao", "", 0) Then
            If Not supCreateRecordset(" ALTER TABLE OperadoraConvenioVerba " & _
                                      "ADD inDescontaMensalidadeRescisao SMALLINT NOT NULL DEFAULT 0 ", 128, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If Not supCreateRecordset("UPDATE OperadoraConvenioVerba SET inDescontaMensalidadeRescisao = 0 ", 128, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "OperadoraConvenioVerba", "inMensalidadeRescisaoIntegral", "", 0) Then
            If Not supCreateRecordset(" ALTER TABLE OperadoraConvenioVerba " & _
                                      "ADD inMensalidadeRescisaoIntegral SMALLINT NOT NULL DEFAULT 0 ", 128, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If Not supCreateRecordset("UPDATE OperadoraConvenioVerba SET inMensalidadeRescisaoIntegral = 0 ", 128, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "OperadoraConvenioVerba", "nrDiasMensalidadeRescIntegral", "", 0) Then
            If Not supCreateRecordset(" ALTER TABLE OperadoraConvenioVerba " & _
                                      "ADD nrDiasMensalidadeRescIntegral SMALLINT NOT NULL DEFAULT 0 ", 128, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If Not supCreateRecordset("UPDATE OperadoraConvenioVerba SET nrDiasMensalidadeRescIntegral = 0 ", 128, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If


        If Not AuditaBaseDados_AuditaDB("GP", "TipoDespesaPlanoSaude", "cdVerbaDespesa", "", 0) Then
            If Not supCreateRecordset(" ALTER TABLE TipoDespesaPlanoSaude " & _
                                      "ADD cdVerbaDespesa SMALLINT NOT NULL DEFAULT 0 ", 128, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' This is the last statement, so a failure only sets the flag and needs no Exit Sub.
            If Not supCreateRecordset("UPDATE TipoDespesaPlanoSaude SET cdVerbaDespesa = 0 ", 128, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

End Module
