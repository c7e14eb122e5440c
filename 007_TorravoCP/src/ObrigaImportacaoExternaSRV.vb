' Tracks whether a feature must import external data in an exercise year. It reads the flag,
' raises it with an insert-or-update, and clears it once the import is done. The not-found case is
' recognised only by comparing the DAO's exception message.
Imports GARMETIX.Financeira.CP.Dominio

Public Class ObrigaImportacaoExternaSRV

    Private DAO As ObrigaImportacaoExternaDAO

    Public Sub New()
        DAO = New ObrigaImportacaoExternaDAO
    End Sub

    ''' <summary>
    ''' The optional year defaults to 0, and 0 is used literally as the key.
    ''' </summary>
    Public Function VerificaImportacaoObrigatoria(parFuncionalidade As String, Optional parExercicio As Int32 = 0) As Boolean
        Try
            Return DAO.Busca(parFuncionalidade, parExercicio).indObrigaImportacao
        Catch ex As Exception
            If ex.Message = "Não foi encontrado registro" Then
                ' A missing row means no import is required.
                Return False
            Else
                ' If supTrataErro returns, the function ends without a Return and yields False.
                Call supTrataErro(Err, Nothing)
            End If
        End Try
    End Function

    Public Sub ObrigaImportacao(parFuncionalidade As String, Optional parExercicio As Int32 = 0)
        Try
            Dim objAux As ObrigaImportacaoExternaDTO = DAO.Busca(parFuncionalidade, parExercicio)
            ' The row is updated only when the flag is not already set, so the change date stays
            ' unchanged for repeated calls.
            If Not objAux.indObrigaImportacao Then
                objAux.indObrigaImportacao = True
                objAux.dtAlteracao = fugRetornaDataCorrente()
                If Not DAO.Altera(objAux) Then
                    ' This exception is caught by the Catch below, and since its message differs
                    ' it goes to supTrataErro.
                    Throw New Exception("Falha ao atualizar dados registro da tabela Obriga Importação Externa")
                End If
            End If
        Catch ex As Exception
            If ex.Message = "Não foi encontrado registro" Then
                ' No row exists yet, so one is inserted with the flag set. An insert failure is
                ' thrown from inside the Catch and reaches the caller.
                Dim objInsert As New ObrigaImportacaoExternaDTO(parFuncionalidade, parExercicio, True, fugRetornaDataCorrente())
                If Not DAO.Insere(objInsert) Then
                    Throw New Exception("Falha ao incluir dados registro da tabela Obriga Importação Externa")
                End If
            Else
                Call supTrataErro(Err, Nothing)
            End If
        End Try
    End Sub

    Public Sub ImportacaoFeita(parFuncionalidade As String, Optional parExercicio As Int32 = 0)

        Dim objAlteraImportacao As ObrigaImportacaoExternaDTO
        ' Clears the flag without reading the row first. The outcome for a missing row depends on
        ' what supExecutaSQL returns.
        objAlteraImportacao = New ObrigaImportacaoExternaDTO(parFuncionalidade, parExercicio, False, fugRetornaDataCorrente())
        If Not DAO.Altera(objAlteraImportacao) Then
            Throw New Exception("Falha ao atualizar dados registro da tabela Obriga Importação Externa")
        End If
    End Sub

End Class
