' Defines persistence for links between service invoices and REINF processes. Invoice identifiers
' are Double and process IDs are Integer. Unlike most DAOs here, this interface does not inherit
' IDisposable.
Option Strict Off

Imports VBLibrary
Imports GARMETIX.Financeira.REINF.Dominio

Public Interface INotaFiscalServicoProcessoDAO

    ''' <summary>
    ''' ByRef lets the implementation replace the caller's reference, for example with the stored
    ''' version.
    ''' </summary>
    Function Adicionar(ByRef parNotaFiscalServicoProcesso As NotaFiscalServicoProcesso, parDataBasePPA As DAODatabase) As Boolean
    Function Remover(parNotaFiscalServicoProcesso As Integer, parDataBasePPA As DAODatabase) As Boolean
    Function Obter(parNrNota As Double, parIdProcesso As Integer, parDatabasePPA As DAODatabase) As NotaFiscalServicoProcesso
    Function ObterLista(parIdNrNota As Double, parDatabasePPA As DAODatabase) As List(Of NotaFiscalServicoProcesso)
    Function ExisteNotaProcesso(parIdNota As Double, parIdProcesso As Integer, parDataBasePPA As DAODatabase) As Boolean

End Interface
