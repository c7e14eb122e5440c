' Adds the inFundacaoDireitoPrivado column to InstalacaoDirf inside one transaction, then records
' version 5180115 for the database and the company. Success commits; a False from either version
' stamp, or a runtime error, rolls back and marks the run as cancelled.
Imports SULibrary
Imports VBLibrary

Module DirfSchemaUpgrade5180115

  Private locID As Integer

  Public Sub AtualizaVersao5180115()

    glbDtRef = LeDataReferencia

    On Error GoTo PeguE

    'Inicia a Transação
    supBeginTrans()

    If subCriaCampoDirf2019() Then
      'Atualiza o Banco de Dados
      '-------------------------
      If supAtualizaVersao(5180115, 5180115) Then
        If AtualizaVersaoEmpresa(5180115, 5180115) Then
          supCommitTrans()
          Exit Sub
        End If
      End If
    End If

PeguE:
    supRollback()
    glbRelatorioCancelado = True

  End Sub

  Private Sub subTrataErro()
    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
  End Sub
  Private Function subCriaCampoDirf2019() As Boolean

    If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoDirf", "inFundacaoDireitoPrivado", "", 0) Then
      glbSQL = "ALTER TABLE  InstalacaoDirf ADD COLUMN inFundacaoDireitoPrivado SMALLINT NOT NULL DEFAULT 0 "
      If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
        subTrataErro()
      End If
    End If

    ' Returns True even when the ALTER failed, because that failure is only written to the log by
    ' subTrataErro, so the version stamps still run.
    Return True

  End Function

End Module
