' Completes the mock's IFundamentoLegalDao implementation with five members, and each one throws
' NotImplementedException whatever its arguments. Because the class is Partial, the compiler
' merges these members with the rest of FundamentoLegalDaoMock. Their Implements clauses keep the
' class satisfying the interface.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

' Members of the legal-basis DAO contract that the mock does not provide (listing by unit and the
' units related to a legal basis), as the mock factory does for the DAOs it lacks.
Partial Public Class FundamentoLegalDaoMock

    ''' <summary>
    ''' The throw comes before any use of the arguments or of the DAODatabase. A test that reaches
    ''' this listing fails at once instead of receiving an empty collection.
    ''' </summary>
    Public Function ObterListaFundamentoLegalPorNrFundamentoEmentaTipo(parnrFundamentoLegal As String, parcdEmenta As Integer, parTipo As TipoFundamentoLegalEnum, parRestricaoPorContabilizacaoBase As Boolean, parDataBasePPA As DAODatabase) As ICollection(Of PL.Dominio.FundamentoLegal) Implements IFundamentoLegalDao.ObterListaFundamentoLegalPorNrFundamentoEmentaTipo
        Throw New NotImplementedException
    End Function

    Public Function ObterTodos(parcdUnidadeGestora As Short, parCarregaListaUGsFundamento As Boolean, parCondicaoSQL As String, parDataBasePPA As DAODatabase) As ICollection(Of PL.Dominio.FundamentoLegal) Implements IFundamentoLegalDao.ObterTodos
        Throw New NotImplementedException
    End Function

    ''' <summary>
    ''' No Boolean is ever returned here. A caller that checks the result never gets to check it.
    ''' </summary>
    Public Function AdicionarUnidadeGestora(idFundamentoLegal As Integer, listaUnidadeGestora As ICollection(Of UnidadeGestora), parDatabasePPA As DAODatabase) As Boolean Implements IFundamentoLegalDao.AdicionarUnidadeGestora
        Throw New NotImplementedException
    End Function

    Public Function UnidadeGestoraJaRelacionada(paridFundamentoLegal As Integer, parcdUnidadeGestora As Short, parDataBasePPA As DAODatabase) As Boolean Implements IFundamentoLegalDao.UnidadeGestoraJaRelacionada
        Throw New NotImplementedException
    End Function

    Public Function AtualizaUGPrincipalFundamentoLegal(paridFundamentoLegal As Integer, parNovaUG As Short, parcdUsuario As Short, parDataBasePPA As DAODatabase) As Boolean Implements IFundamentoLegalDao.AtualizaUGPrincipalFundamentoLegal
        Throw New NotImplementedException
    End Function

End Class
