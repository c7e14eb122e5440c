' Moves a database to version 5190110 with no schema or data changes: it only records the version
' inside a transaction, committing when both version updates succeed.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrade5190110
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
        Call supRollback()
    End Sub

    Public Sub AtualizaVersao5190110()
        glbDtRef = LeDataReferencia()
        On Error GoTo ErrorHandler
        Call supBeginTrans()
        ' If either update fails, control falls through to ErrorHandler, which rolls back and
        ' flags cancellation.
        If supAtualizaVersao(5190110, 5190110) Then
            If AtualizaVersaoEmpresa(5190110, 5190110) Then
                Call supCommitTrans()
                Exit Sub
            End If
        End If
ErrorHandler:
        Call supRollback()
        glbRelatorioCancelado = True
    End Sub
End Module
