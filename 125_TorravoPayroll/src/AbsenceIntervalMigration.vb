' Upgrades the AV_SituacaoContrato table in the company database when AuditaBaseDados reports that
' the table is there, adding the nrDiasEPfinal column if it is absent and running the nrPeso step
' afterwards. Each failed SQL statement is written to locFile with its error and sets
' glbRelatorioCancelado, but the statements after it still run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSUGerenciadorArquivo
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary
Imports SULibrary.modSUTarefas
Imports SUControls
Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio
Imports GP.Global

Partial Module AbsenceIntervalMigration

    '---------------------------------------------------------------------------------------
    ' Variaveis Globais
    '---------------------------------------------------------------------------------------
    Dim locExisteChaveDuplicada As Boolean
    Dim LocFileCriticas As Short


    Private Sub AtualizaAVD5080200()

        ' The blank column argument makes this a check on the table alone, so neither step below
        ' runs for a database without it.
        If AuditaBaseDados("GP", "AV_SituacaoContrato", " ", " ", 0) Then
            AVD_SituacaoContrato5080200()
            AVD_AlteraCamponrPeso5080200()
        End If


    End Sub

    Private Sub AVD_SituacaoContrato5080200()

        'Campo nrDiasEPFinal
        If Not AuditaBaseDados("GP", "AV_SituacaoContrato", "nrDiasEPfinal", " ", 0) Then
            glbSQL = "ALTER TABLE AV_SituacaoContrato ADD nrDiasEPfinal SMALLINT "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_AVANCADO, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Rows that already exist get NULL in the new column, so they are set to 0 here. This
            ' runs even when the ALTER above failed.
            glbSQL = "UPDATE AV_SituacaoContrato set nrDiasEPfinal = 0 WHERE nrDiasEPfinal is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_AVANCADO, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub
End Module
