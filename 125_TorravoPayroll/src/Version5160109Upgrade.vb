' Brings a company database up to version 5160109 by adding OBS_APOSENTADORIA and ID_CARGO_ORIGEM
' to FUNCIONARIO and backfilling ID_CARGO_ORIGEM. AtualizaVersao5160109 opens one transaction and
' commits only when the table update and both version stamps return True. A False result or a
' runtime error reaches ProcError and rolls back. Failing statements are logged to locFile through
' subTrataErro.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6FileMethods

Module Version5160109Upgrade
    Public Sub AtualizaVersao5160109()
        glbDtRef = LeDataReferencia

        On Error GoTo ProcError

        supBeginTrans()

        If VI_AtualizaTabelaFuncionario() Then
            If supAtualizaVersao(5160109, 5160109) Then
                If AtualizaVersaoEmpresa(5160109, 5160109) Then
                    supCommitTrans()
                    Exit Sub
                End If
            End If
        End If

' Successful runs leave through Exit Sub above, so only failures reach the rollback.
ProcError:

        supRollback()

    End Sub

    ''' <summary>
    ''' Returns True only when every step succeeded; each failure is logged and exits with the
    ''' initial False. Columns are added only when the audit reports them missing. The backfill runs
    ''' only right after ID_CARGO_ORIGEM is created, so a rerun leaves existing values alone.
    ''' </summary>
    Private Function VI_AtualizaTabelaFuncionario() As Boolean
        Dim rs As New clsContainer

        VI_AtualizaTabelaFuncionario = False

        If Not AuditaBaseDados_AuditaDB("GP", "FUNCIONARIO", "OBS_APOSENTADORIA", "A", 500) Then
            glbSQL = "ALTER TABLE FUNCIONARIO ADD OBS_APOSENTADORIA VARCHAR(500)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "FUNCIONARIO", "ID_CARGO_ORIGEM", "N", 0) Then
            glbSQL = "ALTER TABLE FUNCIONARIO ADD ID_CARGO_ORIGEM INT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
            ' Each contract with a titular (cdMatriculaTitular > 0) and inSituacaoFuncional above
            ' 1 gets the Cargo ID of its titular contract. Rows whose titular contract or cargo is
            ' not found drop out of the inner joins and keep NULL.
            glbSQL = " SELECT F.cdMatricula, "
            glbSQL += "        F.sqContrato,   "
            glbSQL += "        C.ID "
            glbSQL += "   FROM Funcionario F "
            glbSQL += "  INNER JOIN Funcionario FO ON FO.cdMatricula = F.cdMatriculaTitular  "
            glbSQL += "                           AND FO.sqContrato = F.sqContratoTitular  "
            glbSQL += "  INNER JOIN Cargo C ON C.cdCargo = FO.CdCargo "
            glbSQL += "  WHERE F.cdMatriculaTitular > 0 "
            glbSQL += "    AND F.inSituacaoFuncional > 1 "
            If Not rs.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False) Then
                subTrataErro()
                Exit Function
            End If
            rs.MoveFirst()
            While Not rs.EOF
                glbSQL = "UPDATE Funcionario SET ID_Cargo_Origem = " & rs.FieldByName("ID").AsString
                glbSQL += " WHERE cdMatricula = " & rs.FieldByName("cdMatricula").AsString
                glbSQL += "   AND sqContrato = " & rs.FieldByName("sqContrato").AsString
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    subTrataErro()
                    Exit Function
                End If
                rs.MoveNext()
            End While
        End If
        VI_AtualizaTabelaFuncionario = True

    End Function

    Private Sub subTrataErro()
        FilePrintLine6(locFile, glbSQL)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
    End Sub
End Module
