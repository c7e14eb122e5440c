' Declares the contract that links service invoices to REINF processes as
' NotaFiscalServicoProcessoViewModel records; every member uses only the PPA connection, and the
' interface does not inherit IDisposable.
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio


Public Interface INotaFiscalServicoProcessoServico

   Function Adicionar(ByVal parNotaProcesso As NotaFiscalServicoProcessoViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean

   Function Remover(ByVal parIdNotaFiscal As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean

   ''' <summary>
   ''' Keys by the process number as text, whereas ExisteNotaProcesso keys by the process id.
   ''' </summary>
   Function Obter(ByVal parIdNota As Integer, ByVal parNrProcesso As String, ByVal parDataBasePPA As DAODatabase) As NotaFiscalServicoProcessoViewModel

   Function ExisteNotaProcesso(ByVal parIdNota As Integer, ByVal parIdProcesso As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean

   Function Obterlista(ByVal parIdNota As Integer, ByVal parDataBasePPA As DAODatabase) As List(Of NotaFiscalServicoProcessoViewModel)

End Interface
