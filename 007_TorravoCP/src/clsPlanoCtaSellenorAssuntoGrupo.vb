Imports SULibrary

Partial Public Class clsPlanoCtaSellenorAssunto

    ''' <summary>
    ''' Se a conta dada a Inicializar pertence ao grupo de assunto (pelo código do grupo): pelos
    ''' grupos da conta já carregados em Inicializar quando o cache está ligado, senão pela consulta
    ''' SQLBuscaGrupo do grupo (a última revisão do grupo na vigência, que contém a conta).
    ''' </summary>
    Public Function funBuscaGrupo(ByVal parGrupo As enuCodigoGruposAssuntoPlano) As Boolean

        If glfUsaCacheTodosGruposporCC AndAlso glfDictGruposPorContaContabil IsNot Nothing Then
            Return glfDictGruposPorContaContabil.Contains(CShort(parGrupo))
        End If

        Dim mlContainer As New clsContainer
        mlContainer.LoadFromSQL(SQLBuscaGrupo(CShort(parGrupo)), glbDataBasePAODBC, 0, False)
        Return Not mlContainer.EOF

    End Function

End Class
