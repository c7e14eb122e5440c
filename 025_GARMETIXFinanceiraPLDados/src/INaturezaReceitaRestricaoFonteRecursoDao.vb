' Disposable contract for G.NaturezaReceitaRestricaoFonteRecurso records: add and update single
' entries, list them by revenue-nature id and exercise or by exercise alone, and fetch the one
' matching a nature id, resource-source code and exercise. Every member takes the database to use
' as its last argument.
Imports VBLibrary
Imports G = GARMETIX.Financeira.PL.Dominio
Public Interface INaturezaReceitaRestricaoFonteRecursoDao
    Inherits IDisposable

    Function Adicionar(parNaturezaReceitaRestricaoFonteRecurso As G.NaturezaReceitaRestricaoFonteRecurso, parDataBasePa As DAODatabase) As Boolean

    Function Obter(parIdNaturezaReceitaPPA As Integer, parExercicio As Integer, parDataBasePa As DAODatabase) As System.Collections.Generic.ICollection(Of G.NaturezaReceitaRestricaoFonteRecurso)
    Function ObterPorExercicio(parExercicio As Integer, parDataBasePa As DAODatabase) As ICollection(Of G.NaturezaReceitaRestricaoFonteRecurso)

    Function Atualizar(objetoAtualizar As G.NaturezaReceitaRestricaoFonteRecurso, parDataBasePa As DAODatabase) As Boolean

    Function ObterPorNaturezaFonte(id As Integer, cdFonteRecurso As Integer, parExercicio As Integer, parDataBasePa As DAODatabase) As G.NaturezaReceitaRestricaoFonteRecurso
End Interface
