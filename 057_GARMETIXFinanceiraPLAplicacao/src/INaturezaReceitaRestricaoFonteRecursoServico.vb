' Declares a disposable contract for NaturezaReceitaRestricaoFonteRecursoViewModel entries keyed
' by natureza id, fonte recurso code and exercise. It covers add and update reporting Boolean,
' collection and single lookups, a validation that returns its message ByRef, and a member that
' returns SQL text.
Imports System.Collections.Generic
Imports VBLibrary

Public Interface INaturezaReceitaRestricaoFonteRecursoServico
    Inherits IDisposable

    Function Adicionar(parNaturezaReceitaRestricaoFonteRecursoVW As NaturezaReceitaRestricaoFonteRecursoViewModel, parDatabasePPA As DAODatabase) As Boolean

    Function Obter(parIdNaturezaReceitaPPA As Integer, parExercicio As Integer, parDataBasePPA As DAODatabase) As ICollection(Of NaturezaReceitaRestricaoFonteRecursoViewModel)

    Function ObterPorExercicio(parExercicio As Integer, parDataBasePPA As DAODatabase) As ICollection(Of NaturezaReceitaRestricaoFonteRecursoViewModel)

    ''' <summary>
    ''' Returns Boolean and sets ByRef parMensagem, so the caller must supply a writable String.
    ''' </summary>
    Function ValidarFonteRecurso(parIdNaturezaReceitaPPA As Integer, parCdFonteRecurso As Integer, parExercicio As Integer, parDataBasePPA As DAODatabase, ByRef parMensagem As String) As Boolean

    ''' <summary>
    ''' Returns SQL text, not rows, for the caller to use in its own query.
    ''' </summary>
    Function ObterSqlComRestricoes(parIdNaturezaReceitaPPA As Integer, parExercicio As Integer, parDataBasePPA As DAODatabase) As String

    Function ObterPorNaturezaFonte(IdNaturezaReceita As Integer, cdFonteRecurso As Integer, parExercicio As Integer, parDataBasePa As DAODatabase) As NaturezaReceitaRestricaoFonteRecursoViewModel

    Function Atualizar(objeto As NaturezaReceitaRestricaoFonteRecursoViewModel, parDataBasePPA As DAODatabase) As Boolean
End Interface
