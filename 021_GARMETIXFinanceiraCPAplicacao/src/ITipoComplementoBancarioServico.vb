' Declares a disposable service for bank-complement types. It offers lookup by internal ID or by
' code and exercise, a code-to-ID translation, listing, insertion and an unkeyed Consultar.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Entidade
Imports System.Collections.Generic
Imports VBLibrary

Public Interface ITipoComplementoBancarioServico
    Inherits IDisposable

    ''' <summary>
    ''' Translates a code into the ID that the single-argument Obter overload expects.
    ''' </summary>
    Function ObterID(parCodigo As Integer, parDataBasePPA As DAODatabase) As Integer
    Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As TipoComplementoBancarioViewModel
    Function Obter(parCodigo As Integer, parExercicio As Integer, parDataBasePPA As DAODatabase) As TipoComplementoBancarioViewModel
    Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of TipoComplementoBancarioViewModel)
    Function Adicionar(parTipoComplemento As TipoComplementoBancarioViewModel, parDataBasePPA As DAODatabase) As Boolean
    Function Consultar(parDataBasePPA As VBLibrary.DAODatabase) As TipoComplementoBancarioViewModel

End Interface
