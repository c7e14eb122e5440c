' Reads NaturezaDespesa records by string code and returns them as AutoMapper-mapped view models,
' either one at a time or as lists from a code hierarchy. The lookups come in pairs, Obter with
' ObterTodaSituacao and ObterTodosPorHierarquia with ObterTodosPorHierarquiaTodaSituacao. Each
' method calls the DAO method of the same name and maps the result the same way. Provider, factory
' and DAO are Shared, so the mock flag in the constructor and Dispose affect every instance.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados
Imports FluentValidation
Imports FluentValidation.Results

Public Class NaturezaDespesaServico
    Implements INaturezaDespesaServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared naturezaDespesaDAO As Dados.INaturezaDespesaDao = factory.NaturezaDespesaDao

    ''' <summary>
    ''' disposing is ignored; the call disposes the Shared DAO that all instances use.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        naturezaDespesaDAO.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements INaturezaDespesaServico.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With the flag set, the DataProviderMock entry of the executing assembly's configuration
    ''' selects the factory that replaces the Shared DAO; AutoMapper for NaturezaDespesa is
    ''' configured on each construction.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        ' Instancia o mock apenas para testes
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(
                           System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value.ToString()

            factory = DaoFactories.GetFactory(provider)
            naturezaDespesaDAO = factory.NaturezaDespesaDao
        End If

        AutoMapperConfig.InicializarAutoMapperNaturezaDespesa()
    End Sub

    Public Function Obter(ByVal parCodigo As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As NaturezaDespesaViewModel Implements INaturezaDespesaServico.Obter
        ' Only the DAO call differs from ObterTodaSituacao; the mapping is identical.
        Dim eStatus As Dominio.NaturezaDespesa = naturezaDespesaDAO.Obter(parCodigo, parDataBaseMovto)
        Return AutoMapper.Mapper.Map(Of Dominio.NaturezaDespesa, NaturezaDespesaViewModel)(eStatus)
    End Function

    Public Function ObterTodaSituacao(ByVal parCodigo As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As NaturezaDespesaViewModel Implements INaturezaDespesaServico.ObterTodaSituacao
        Dim eStatus As Dominio.NaturezaDespesa = naturezaDespesaDAO.ObterTodaSituacao(parCodigo, parDataBaseMovto)
        Return AutoMapper.Mapper.Map(Of Dominio.NaturezaDespesa, NaturezaDespesaViewModel)(eStatus)
    End Function

    Public Function ObterTodosPorHierarquia(ByVal parCodigo As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of NaturezaDespesaViewModel) Implements INaturezaDespesaServico.ObterTodosPorHierarquia
        Dim vlLista As System.Collections.Generic.List(Of Dominio.NaturezaDespesa) = naturezaDespesaDAO.ObterTodosPorHierarquia(parCodigo, parDataBaseMovto)
        Dim vlNaturezaDespesaTO As New System.Collections.Generic.List(Of NaturezaDespesaViewModel)
        ' A Nothing list from the DAO yields an empty list rather than Nothing, so callers can
        ' iterate the result directly; items keep the DAO's order, one view model per domain item.
        If vlLista IsNot Nothing Then
            For Each vlItem As Dominio.NaturezaDespesa In vlLista
                vlNaturezaDespesaTO.Add(AutoMapper.Mapper.Map(Of Dominio.NaturezaDespesa, NaturezaDespesaViewModel)(vlItem))
            Next
        End If
        Return vlNaturezaDespesaTO
    End Function

    Public Function ObterTodosPorHierarquiaTodaSituacao(ByVal parCodigo As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of NaturezaDespesaViewModel) Implements INaturezaDespesaServico.ObterTodosPorHierarquiaTodaSituacao
        Dim vlLista As System.Collections.Generic.List(Of Dominio.NaturezaDespesa) = naturezaDespesaDAO.ObterTodosPorHierarquiaTodaSituacao(parCodigo, parDataBaseMovto)
        Dim vlNaturezaDespesaTO As New System.Collections.Generic.List(Of NaturezaDespesaViewModel)
        ' Same Nothing handling and ordering as ObterTodosPorHierarquia; only the DAO query
        ' differs.
        If vlLista IsNot Nothing Then
            For Each vlItem As Dominio.NaturezaDespesa In vlLista
                vlNaturezaDespesaTO.Add(AutoMapper.Mapper.Map(Of Dominio.NaturezaDespesa, NaturezaDespesaViewModel)(vlItem))
            Next
        End If
        Return vlNaturezaDespesaTO
    End Function

End Class
