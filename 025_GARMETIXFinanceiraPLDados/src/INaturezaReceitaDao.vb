Imports VBLibrary
Imports SULibrary

Public Interface INaturezaReceitaDao
    Inherits IDisposable

    ''' <summary>
    ''' Obter natureza TCE a partir da natureza PPA.
    ''' </summary>
    ''' <param name="parIdNaturezaReceitaPPA"></param>
    ''' <param name="parDataBasePpa"></param>
    ''' <returns></returns>
    Function ObterNaturezaTCE(parIdNaturezaReceitaPPA As Integer, parExercicio As Short, parDataBasePpa As DAODatabase) As GARMETIX.Financeira.PL.Dominio.NaturezaReceita

    ''' <summary>
    ''' Obter Natureza PPA
    ''' </summary>
    ''' <param name="ParAno">Ano vigente para restringir a busca</param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ObterIdNaturezaAno(parAno As Integer, parDataBasePPA As DAODatabase) As clsContainer

End Interface
