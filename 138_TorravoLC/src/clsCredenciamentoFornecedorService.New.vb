Imports [AS].Comum

Partial Public Class clsCredenciamentoFornecedorService

    ''' <summary>
    ''' Removes the process's proponents (its accredited suppliers), their occurrences already
    ''' removed, and logs it under the menu.
    ''' </summary>
    Private Shared Sub excluirTodosFornecedoresCredenciados(menu As Object, processo As clsProcessoLicitatorio)
        If supExecutaSQLParametros("DELETE FROM PROPONENTE WHERE FK_PROCESSO_LICITATORIO = ?", Nothing, processo.PKID) Then
            processo.GravarLog(menu, "EXC Fornecedores Credenciados")
        End If
    End Sub

End Class
