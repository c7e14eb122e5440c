''' <summary>
''' Static pass-through from the services to clsFinalidadeProcessoDAO, which does the data access.
''' Most methods forward the DAO result unchanged. The two that return relationship rows give
''' Nothing when the local-to-TCE purpose relation is not in use, so the base and facade services
''' test UtilizaRelacionamentoFinalidadeProcessoTce before reading them.
''' </summary>
Public Class clsFinalidadeProcessoRepository

    ''' <summary>
    ''' Returns Nothing, not an empty list, when the relation is off.
    ''' </summary>
    Public Shared Function RetornaListaFinalidadeProcessoRelacionadaTCE() As List(Of clsRelacionamentoFinalidadeTce)
        If clsFinalidadeProcessoDAO.UtilizaRelacionamentoFinalidadeProcessoTce() Then
            Return clsFinalidadeProcessoDAO.RetornaListaFinalidadeProcessoRelacionadaTCE()
        End If
        Return Nothing
    End Function

    Public Shared Function UtilizaRelacionamentoFinalidadeProcessoTce() As Boolean
        Return clsFinalidadeProcessoDAO.UtilizaRelacionamentoFinalidadeProcessoTce()
    End Function

    Public Shared Function PossuiCodigoFinalidadeTceRelacionado(ByVal codigoFinalidadeProcesso As Short) As Boolean
        Return clsFinalidadeProcessoDAO.PossuiCodigoFinalidadeTceRelacionado(codigoFinalidadeProcesso)
    End Function

    ''' <summary>
    ''' Returns the rows the DAO reports as lacking a TCE link, or Nothing when the relation is off.
    ''' The facade lists these rows to the user.
    ''' </summary>
    Public Shared Function RetornaListaFinalidadesProcessoNaoRelacionadasTCE() As List(Of clsRelacionamentoFinalidadeTce)
        If clsFinalidadeProcessoDAO.UtilizaRelacionamentoFinalidadeProcessoTce() Then
            Return clsFinalidadeProcessoDAO.RetornaListaFinalidadesProcessoNaoRelacionadasTCE()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' One local purpose with its TCE code. CD_FINALIDADE_PROCESSO_TCE is a String, so the state
    ''' services give their works codes as strings to compare with it.
    ''' </summary>
    Public Class clsRelacionamentoFinalidadeTce
        Public Property CD_PAIS As Short
        Public Property CD_UF As Short
        Public Property CD_FINALIDADE_PROCESSO As Short
        Public Property DS_FINALIDADE_PROCESSO As String
        Public Property CD_FINALIDADE_PROCESSO_TCE As String
    End Class

    Public Shared Function RetornaListaFinalidadesProcessoTCE() As List(Of clsFinalidadeProcessoTCE)
        Return clsFinalidadeProcessoDAO.RetornaListaFinalidadesProcessoTCE()
    End Function

    ''' <summary>
    ''' Lists of local purpose codes by category, read by the base service's Eh* predicates and SQL
    ''' filters.
    ''' </summary>
    Public Shared Function RetornaListaFinalidadesModalidadeConcurso() As List(Of Short)

        Return clsFinalidadeProcessoDAO.RetornaListaFinalidadesModalidadeConcurso()

    End Function

    Public Shared Function RetornaListaFinalidadesConcessao() As List(Of Short)

        Return clsFinalidadeProcessoDAO.RetornaListaFinalidadesConcessao()

    End Function

    Public Shared Function RetornaListaFinalidadesCompra() As List(Of Short)

        Return clsFinalidadeProcessoDAO.RetornaListaFinalidadesCompra()

    End Function

    Public Shared Function RetornaListaFinalidadesAlienacaoBens() As List(Of Short)
        Return clsFinalidadeProcessoDAO.RetornaListaFinalidadesAlienacaoBens()
    End Function

    Public Shared Function RetornaListaFinalidadesMaterial() As List(Of Short)

        Return clsFinalidadeProcessoDAO.RetornaListaFinalidadesMaterial()

    End Function

    Public Shared Function RetornaListaFinalidadesServico() As List(Of Short)

        Return clsFinalidadeProcessoDAO.RetornaListaFinalidadesServico()

    End Function

    Public Shared Function RetornaListaFinalidadesObrasServicosEngenharia() As List(Of Short)
        Return clsFinalidadeProcessoDAO.RetornaListaFinalidadesObrasServicosEngenharia()
    End Function

    Public Shared Function RetornaListaFinalidadesDescontoTabelaPreco() As List(Of Short)
        Return clsFinalidadeProcessoDAO.RetornaListaFinalidadesDescontoTabelaPreco()
    End Function

End Class
