' Implements ITextoJuridicoDAO. ObterPorID, ObterPorIdFundamentoLegal and Adicionar each return a
' freshly built TextoJuridico with the same field values, and Atualizar and Excluir return True.
' The ids passed in are not used, so a lookup by any id yields Id 1 and IdFundamentoLegal 1. No
' state survives between calls.
Imports GARMETIX.Financeira.PL.Dominio

Public Class TextoJuridicoDaoMock
    Implements ITextoJuridicoDAO

#Region " IDisposable Support "

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Function ObterPorID(parid As Integer, parDataBasePA As VBLibrary.DAODatabase) As TextoJuridico Implements ITextoJuridicoDAO.ObterPorID
        Dim TextoJuridico As New TextoJuridico
        With TextoJuridico
            .Id = 1
            .IdFundamentoLegal = 1
            .Tipo = 1
            .Natureza = 1
            ' ControleInterno and IndicadorTextoOriginal are set to the flag text "S" in every
            ' returned record.
            .ControleInterno = "S"
            .IndicadorTextoOriginal = "S"
        End With

        Return TextoJuridico
    End Function

    Public Function ObterPorIdFundamentoLegal(paridFundamentoLegal As Integer, parDataBasePA As VBLibrary.DAODatabase) As TextoJuridico Implements ITextoJuridicoDAO.ObterPorIdFundamentoLegal
        Dim TextoJuridico As New TextoJuridico
        With TextoJuridico
            .Id = 1
            .IdFundamentoLegal = 1
            .Tipo = 1
            .Natureza = 1
            .ControleInterno = "S"
            .IndicadorTextoOriginal = "S"
        End With

        Return TextoJuridico
    End Function

    ''' <summary>
    ''' Ignores parTextoJuridico and returns a new object with Id 1 instead of the argument, so the
    ''' caller's instance is left unchanged.
    ''' </summary>
    Public Function Adicionar(parTextoJuridico As TextoJuridico, parDataBasePA As VBLibrary.DAODatabase) As TextoJuridico Implements ITextoJuridicoDAO.Adicionar
        Dim TextoJuridico As New TextoJuridico
        With TextoJuridico
            .Id = 1
            .IdFundamentoLegal = 1
            .Tipo = 1
            .Natureza = 1
            .ControleInterno = "S"
            .IndicadorTextoOriginal = "S"
        End With

        Return TextoJuridico
    End Function

    Public Function Atualizar(parTextoJuridico As TextoJuridico, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoDAO.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Reports a deletion without doing one, so later reads still return the record.
    ''' </summary>
    Public Function Excluir(parIdTextoJuridico As Integer, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoDAO.Excluir
        Return True
    End Function

End Class
