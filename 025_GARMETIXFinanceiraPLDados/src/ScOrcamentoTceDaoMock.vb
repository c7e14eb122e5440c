' Implements IScOrcamentoTceDAO with canned results. Both lookups and Adicionar each build a new
' ScOrcamentoTce with Id and IdFundamentoLegal set to 1 and the same legislative dates and
' protocol number. Atualizar and Excluir report True. No argument, the database included, affects
' any result, and nothing is kept between calls.
Imports GARMETIX.Financeira.PL.Dominio

Public Class ScOrcamentoTceDaoMock
    Implements IScOrcamentoTceDAO

#Region " IDisposable Support "

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Function ObterPorID(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ScOrcamentoTce Implements IScOrcamentoTceDAO.ObterPorID

        ' A new instance per call means callers can modify the returned object without affecting
        ' later results.
        Dim ScOrcamentoTce As New ScOrcamentoTce
        With ScOrcamentoTce
            .Id = 1
            .IdFundamentoLegal = 1
            .DataEnvioLegislativo = "21/10/2021"
            .NumeroProtocoloLegislativo = "2021"
            .DataDevolucaoLegislativo = "21/10/2021"
        End With
        Return ScOrcamentoTce
    End Function

    Public Function ObterPorIdFundamentoLegal(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ScOrcamentoTce Implements IScOrcamentoTceDAO.ObterPorIdFundamentoLegal
        Dim ScOrcamentoTce As New ScOrcamentoTce
        With ScOrcamentoTce
            .Id = 1
            .IdFundamentoLegal = 1
            .DataEnvioLegislativo = "21/10/2021"
            .NumeroProtocoloLegislativo = "2021"
            .DataDevolucaoLegislativo = "21/10/2021"
        End With
        Return ScOrcamentoTce
    End Function

    ''' <summary>
    ''' The returned object does not echo parScOrcamentoTce and always has Id 1, so a caller reading
    ''' the new key after an insert gets 1.
    ''' </summary>
    Public Function Adicionar(parScOrcamentoTce As ScOrcamentoTce, parDataBasePPA As VBLibrary.DAODatabase) As ScOrcamentoTce Implements IScOrcamentoTceDAO.Adicionar
        Dim ScOrcamentoTce As New ScOrcamentoTce
        With ScOrcamentoTce
            .Id = 1
            .IdFundamentoLegal = 1
            .DataEnvioLegislativo = "21/10/2021"
            .NumeroProtocoloLegislativo = "2021"
            .DataDevolucaoLegislativo = "21/10/2021"
        End With
        Return ScOrcamentoTce
    End Function

    Public Function Atualizar(parScOrcamentoTce As ScOrcamentoTce, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IScOrcamentoTceDAO.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Reports success for any parIdFundamentoLegal; a following ObterPorIdFundamentoLegal still
    ''' returns the same record.
    ''' </summary>
    Public Function Excluir(parIdFundamentoLegal As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IScOrcamentoTceDAO.Excluir
        Return True
    End Function

End Class
