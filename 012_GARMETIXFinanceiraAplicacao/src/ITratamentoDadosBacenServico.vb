' Declares a service that converts Bacen inputs, CSV text or JSON-bound collections, into view
' model collections. Unlike the other services it does not inherit IDisposable. Bank and currency
' conversions take no database.
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Interface ITratamentoDadosBacenServico
    Function ObterDadosBanco(ByVal parArquivoCVS As String) As ICollection(Of BancoViewModel)
    Function ObterDadosPostoAtendimento(ByVal parJSONPostoAtendimento As ICollection(Of PostoAtendimentoBacenJson), ByVal parDataBasePPA As DAODatabase) As ICollection(Of PostoAtendimentoViewModel)
    Function ObterDadosAgenciaBacen(ByVal parArquivoCVS As String, ByVal parDataBasePPA As DAODatabase) As ICollection(Of AgenciaBacenViewModel)
    ''' <summary>
    ''' Overloads the line above, and the call is chosen by argument type: a String takes the CSV
    ''' path, and an ICollection(Of AgenciaBacenJSON) takes the JSON path.
    ''' </summary>
    Function ObterDadosAgenciaBacen(ByVal parJSONAgencias As ICollection(Of AgenciaBacenJSON), ByVal parDataBasePPA As DAODatabase) As ICollection(Of AgenciaBacenViewModel)
    Function ObterDadosCotacaoMoeda(ByVal parJSONCotacaoMoeda As ICollection(Of CotacaoMoedaJSON), ByVal parCodigoMoeda As Integer) As ICollection(Of CotacaoMoedaViewModel)
End Interface
