' Upgrades the database to version 5190104 in one transaction. It sets the eSocial extractor's
' layout-version parameter to 1, then records the version at system and company level, committing
' only when both version updates succeed.
Imports SULibrary
Imports VBLibrary

Module ESocialLayoutVersionUpgrade

    Dim locID As Integer

    Public Sub AtualizaVersao5190104()

        glbDtRef = LeDataReferencia()

        On Error GoTo Erro

        supBeginTrans()

        AlteraVersaoEsocialPara25()

        If supAtualizaVersao(5190104, 5190104) Then
            If AtualizaVersaoEmpresa(5190104, 5190104) Then
                supCommitTrans()
                Exit Sub
            End If
        End If

' A raised error or a False version update ends up here, so either path rolls back and marks the
' run as cancelled.
Erro:
        supRollback()
        glbRelatorioCancelado = True

    End Sub

    Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(CInt(locFile), glbSQL)
        VB6FileMethods.FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & Err.Description)

        Err.Raise(vbObjectError, "", glbMensagemErroODBC)

    End Sub

    Private Sub AlteraVersaoEsocialPara25()

        glbSQL = " update eSocial_Parametros_Extrator set Valor = 1 where chave = 'VersaoLayout'"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then subTrataErro()

    End Sub

End Module
