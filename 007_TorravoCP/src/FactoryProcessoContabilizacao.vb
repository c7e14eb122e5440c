''' <summary>
''' Maps an enuTipoContaLCP value to a new ITipoContabilizacao service for conta contábil, elemento
''' comum, grupo assunto or referência; any other value returns Nothing.
''' </summary>
Public Class FactoryProcessoContabilizacao

    Public Function ObterProcesso(ByVal parTipo As enuTipoContaLCP) As ITipoContabilizacao

        Select Case parTipo
            Case enuTipoContaLCP.enuContaContabil
                ObterProcesso = New ContaContabilServico
            Case enuTipoContaLCP.enuElementoComum
                ObterProcesso = New ElementoComumServico

            Case enuTipoContaLCP.enuGrupoAssunto
                ObterProcesso = New GrupoAssuntoServico

            Case enuTipoContaLCP.enuReferencia
                ObterProcesso = New ReferenciaServico
        End Select

    End Function

End Class
