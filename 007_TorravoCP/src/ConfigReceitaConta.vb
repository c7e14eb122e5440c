''' <summary>
''' Groups a revenue nature, the collection of account items configured for it and a configuration
''' status. Inicializar replaces both references with the caller's objects, so the collection is
''' shared with the caller. TemContaAlterada stops at the first ConfiguracaoItem whose
''' ContaFoiAlterada is True, returns False for an empty collection, and fails on any element that
''' is not a ConfiguracaoItem.
''' </summary>
Public Class ConfigReceitaConta

    Private glfNaturezaReceita As New NaturezaReceitaSistema
    Private glfListaContas As New Collection
    Private glfSituacao As EnumSituacaoConfiguracaoReceita

    Public ReadOnly Property NaturezaReceita As NaturezaReceitaSistema
        Get
            Return glfNaturezaReceita
        End Get
    End Property

    Public ReadOnly Property ListaContas As Collection
        Get
            Return glfListaContas
        End Get
    End Property

    Public Property Situacao As EnumSituacaoConfiguracaoReceita
        Get
            Return glfSituacao
        End Get
        Set(value As EnumSituacaoConfiguracaoReceita)
            glfSituacao = value
        End Set
    End Property

    Public Function Inicializar(ByVal parNaturezaReceita As NaturezaReceitaSistema, ByVal parListaContas As Collection) As Boolean
        glfNaturezaReceita = parNaturezaReceita
        glfListaContas = parListaContas

        Return True
    End Function

    Public Function TemContaAlterada() As Boolean
        For Each mscConfiguracaoItem As ConfiguracaoItem In glfListaContas
            If mscConfiguracaoItem.ContaFoiAlterada Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
