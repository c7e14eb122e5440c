' Declares the operations on one Anexo 06 value keyed by exercise, management unit, line number
' and type, all read and written through a PPA database passed on each call. ObterTodos and
' ExisteRegistro instead take a string of units and a range of exercises and work on a CPE
' database. The interface inherits IDisposable.
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

''' <summary>
''' The contract of Anexo06MetaServico, as its members implement it.
''' </summary>
Public Interface IAnexo06MetaServico
    Inherits IDisposable

    ''' <summary>
    ''' ExisteValor takes the same key as AdicionaValor, AtualizaValor and ObterValor, so a caller
    ''' can test for a row before choosing to add or to update.
    ''' </summary>
    Function ExisteValor(parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, parTipo As String, parDataBasePPA As DAODatabase) As Boolean
    Function AdicionaValor(parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, parTipo As String, parValor As Decimal, parDataBasePPA As DAODatabase) As Boolean
    Function AtualizaValor(parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, parTipo As String, parValor As Decimal, parDataBasePPA As DAODatabase) As Boolean
    Function ObterValor(parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, parTipo As String, parDataBasePPA As DAODatabase) As Decimal
    Function ObterTodos(parUnidadesGestoras As String, parExercicioInicial As Integer, parExercicioFinal As Integer, parDataBaseCPE As DAODatabase) As ICollection(Of Anexo06MetaViewModel)
    Function ExisteRegistro(parUnidadesGestoras As String, parExercicioInicial As Integer, parExercicioFinal As Integer, parDataBaseCPE As DAODatabase) As Boolean

End Interface
