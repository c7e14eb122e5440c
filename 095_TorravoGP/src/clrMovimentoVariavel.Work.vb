Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Drops the selection's work table (the one subTabWorkFuncionarioCriacao made) when the report
    ''' ends before Sair2, which drops it otherwise; "Funcionario" (no selection) is left alone.
    ''' </summary>
    Private Sub LimpaTempo(ByVal parTabela As Object)
        On Error Resume Next
        If parTabela <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(parTabela)
        End If
    End Sub

End Class
