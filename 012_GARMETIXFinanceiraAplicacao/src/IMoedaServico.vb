' Declares the disposable contract for currencies in the PPA database. A currency is added from a
' name, a symbol and a text quotation-use flag; it can also be read by code, listed in full,
' described or consulted.
Imports SUControls

Public Interface IMoedaServico
    Inherits IDisposable

    Function Adicionar(ByVal parNome As String, ByVal parSimbolo As String, ByVal parUtilizaCotacao As String, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function Obter(ByVal parCodigo As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As MoedaViewModel

    Function ObterTodas(ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of MoedaViewModel)

    Function MontarInformacoesAdicionais(ByVal parCodigo As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As String

    Function Consultar(ByVal parDataBasePPA As VBLibrary.DAODatabase) As MoedaViewModel
End Interface
