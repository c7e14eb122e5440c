' A disposable contract around ProximaNumeracao: read the current number as a Long, insert or
' update its row, and recalculate it.
Imports System.ComponentModel
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IProximaNumeracaoDAO
Inherits IDisposable

Function ObterNumeracao(ByVal parProximaNumeracao As ProximaNumeracao, ByVal parDataBase As DAODatabase) As Long
Function InserirProximaNumeracao(ByVal parProximaNumeracao As ProximaNumeracao, ByVal parDataBase As DAODatabase) As Boolean
Function AtualizarProximaNumeracao(ByVal parProximaNumeracao As ProximaNumeracao, ByVal parDataBase As DAODatabase) As Boolean

''' <summary>
''' Browsable False and EditorBrowsable Never hide this from designers and IntelliSense; it takes a
''' second DAODatabase for the cadastro data.
''' </summary>
<Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
Function RecalcularProximaNumeracaoTabelaCampo(ByVal parProximaNumeracao As ProximaNumeracao, ByVal parDataBase As DAODatabase, ByVal parDataBaseCadastro As DAODatabase) As Boolean
End Interface
