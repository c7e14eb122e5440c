' Declares a filter-field service that exposes its field configuration, describes and looks up
' values from parameters, and builds a SQL condition into a caller-supplied container.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Public Interface ICampoFiltroServico
    Inherits IDisposable

    ReadOnly Property Campo As ConfiguracaoCampoFiltro
    Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String
    Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean
    ''' <summary>
    ''' A Sub, so parSQLConsulta is its only channel for output.
    ''' </summary>
    Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer)
End Interface
