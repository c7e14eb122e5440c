' Declares data access for Bairro records: lookup by id, by code (optionally within a municipality
' code) or by name within a municipality id, plus listing, next-code retrieval, insert, update and
' delete. Two PodeExcluir checks return Booleans that a caller can consult before removing a
' record.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IBairroDAO
    Inherits IDisposable

    Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As Bairro
    Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As Bairro
    ''' <summary>
    ''' This overload pairs the neighbourhood code with a municipality code, for when a code alone
    ''' is not enough to pick one record.
    ''' </summary>
    Function ObterPorCodigo(parCodigo As Integer, parCodigoMunicipio As Integer, parDataBasePPA As DAODatabase) As Bairro
    Function ObterPorNome(parIdMunicipio As Integer, parNomeBairro As String, parDataBasePPA As DAODatabase) As Bairro
    Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of Bairro)
    ''' <summary>
    ''' Returns an Integer for the next code to assign; it is meant to be read before Adicionar.
    ''' </summary>
    Function ObterProximoCodigo(parDataBasePPA As DAODatabase) As Integer
    ''' <summary>
    ''' Builds query text only and takes no database; the municipality code defaults to -1 when it
    ''' is omitted.
    ''' </summary>
    Function ObterSQLConsulta(Optional parCodigoMunicipio As Integer = -1) As String
    Function Excluir(parID As Integer, parDataBasePPA As DAODatabase) As Boolean
    Function Adicionar(parBairro As Bairro, parDataBasePPA As DAODatabase) As Boolean
    Function Atualizar(parBairro As Bairro, parDataBasePPA As DAODatabase) As Boolean
    Function PodeExcluirAgencia(parID As Integer, parDataBasePPA As DAODatabase) As Boolean
    Function PodeExcluirPosicaoLogradouro(parCodigo As Integer, parDataBasePPA As DAODatabase) As Boolean


End Interface
