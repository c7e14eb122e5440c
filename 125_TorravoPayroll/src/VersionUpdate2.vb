' Runs the 5190106 update in one transaction, committing only if both updates succeed; otherwise
' rolls back and flags cancellation.
Imports SULibrary

Module VersionUpdate2

    Dim locID As Integer

    Public Sub AtualizaVersao5190106()

        glbDtRef = LeDataReferencia()

        ' Set after LeDataReferencia, so its errors skip this rollback.
        On Error GoTo TrataErro

        supBeginTrans()

        If supAtualizaVersao(5190106, 5190106) Then
            If AtualizaVersaoEmpresa(5190106, 5190106) Then
                supCommitTrans()
                Exit Sub
            End If
        End If

' Reached on errors and when either update returns False.
TrataErro:
        supRollback()
        glbRelatorioCancelado = True

    End Sub

    Private Sub subTrataErro()
        ' Logs SQL and error before re-raising.
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
        Err.Raise(vbObjectError, "", glbMensagemErroODBC)
    End Sub

End Module
