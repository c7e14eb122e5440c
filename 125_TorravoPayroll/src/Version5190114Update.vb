' Records version 5190114 inside one transaction. A False result becomes an exception, and the
' catch rolls back, reports through supTrataErro, marks the run cancelled and rethrows.
Imports SULibrary

Module Version5190114Update

    Public Sub AtualizaVersao5190114()

        glbDtRef = LeDataReferencia()

        supBeginTrans()
        Try

            If Not supAtualizaVersao(5190114, 5190114) Then
                Throw New System.Exception("supAtualizaVersao(5190114, 5190114)")
            End If

            If Not AtualizaVersaoEmpresa(5190114, 5190114) Then
                Throw New System.Exception("AtualizaVersaoEmpresa(5190114, 5190114)")
            End If

            supCommitTrans()
        Catch ex As System.Exception
            supRollback()
            supTrataErro(Err, Nothing)
            glbRelatorioCancelado = True
            Throw
        End Try
    End Sub

End Module
