' Declares access to single Anexo06 meta values, each keyed by exercise, managing unit, line
' number and type. It also declares bulk reads of Anexo06Meta over a range of exercises. Every
' call runs on the database the caller passes.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface IAnexo06MetaDAO
    Inherits IDisposable

    ''' <summary>
    ''' A caller uses ExisteValor to choose AdicionaValor for a new key or AtualizaValor for an
    ''' existing key. ObterValor returns a plain Decimal, so only ExisteValor can tell a missing
    ''' value apart from zero.
    ''' </summary>
    Function ExisteValor(ByVal parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, ByVal parTipo As String, ByVal parDataBaseCPE As DAODatabase) As Boolean
    Function AdicionaValor(ByVal parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, ByVal parTipo As String, ByVal parValor As Decimal, ByVal parDataBaseCPE As DAODatabase) As Boolean
    Function AtualizaValor(ByVal parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, ByVal parTipo As String, ByVal parValor As Decimal, ByVal parDataBaseCPE As DAODatabase) As Boolean
    Function ObterValor(ByVal parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, ByVal parTipo As String, ByVal parDataBaseCPE As DAODatabase) As Decimal

    ''' <summary>
    ''' The managing units arrive as a single String, and the exercises are bounded by an initial
    ''' and a final year.
    ''' </summary>
    Function ObterTodos(ByVal parUnidadesGestoras As String, ByVal parExercicioInicial As Integer, ByVal parExercicioFinal As Integer, ByVal parDataBaseCPE As DAODatabase) As ICollection(Of Anexo06Meta)
    Function ExisteRegistro(ByVal parUnidadesGestoras As String, ByVal parExercicioInicial As Integer, ByVal parExercicioFinal As Integer, ByVal parDataBaseCPE As DAODatabase) As Boolean
End Interface
