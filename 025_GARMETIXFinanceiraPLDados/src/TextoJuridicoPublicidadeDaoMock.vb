' Implements ITextoJuridicoPublicidadeDAO with one fixed publication record. ObterPorID returns it
' directly and ObterPorIdTextoJuridico returns it as a one-element list, while the write and
' delete methods all report True. DataPublicacao is taken from Now on each call, so two calls
' return different timestamps even though every other field is the same.
Imports GARMETIX.Financeira.PL.Dominio

Public Class TextoJuridicoPublicidadeDaoMock
    Implements ITextoJuridicoPublicidadeDAO

#Region " IDisposable Support "

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Function ObterPorID(parid As Integer, parDataBasePA As VBLibrary.DAODatabase) As TextoJuridicoPublicidade Implements ITextoJuridicoPublicidadeDAO.ObterPorID

        ' TipoMeioComunicacao is always the Jornal enum member and NumeroSequencial is always 1,
        ' whatever parid is.
        Return New TextoJuridicoPublicidade With {.idTextoJuridico = 1, .NumeroSequencial = 1, .DataPublicacao = Now, .TipoMeioComunicacao = TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Jornal, .NomeVeiculoComunicacao = "JORNAL DE SANTA CATARINA"}
    End Function

    ''' <summary>
    ''' The parameter is not used, so every call yields the same single record.
    ''' </summary>
    Public Function ObterPorIdTextoJuridico(paridFundamentoLegal As Integer, parDataBasePA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of TextoJuridicoPublicidade) Implements ITextoJuridicoPublicidadeDAO.ObterPorIdTextoJuridico

        Dim retorno As New List(Of TextoJuridicoPublicidade)
        retorno.Add(New TextoJuridicoPublicidade With {.idTextoJuridico = 1, .NumeroSequencial = 1, .DataPublicacao = Now, .TipoMeioComunicacao = TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Jornal, .NomeVeiculoComunicacao = "JORNAL DE SANTA CATARINA"})

        ' ToList copies retorno into another new List, so the caller gets a list independent of
        ' the one built here.
        Return retorno.ToList()
    End Function

    Public Function Adicionar(parTextoJuridicoPublicidade As TextoJuridicoPublicidade, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeDAO.Adicionar
        Return True
    End Function

    Public Function Atualizar(parTextoJuridicoPublicidade As TextoJuridicoPublicidade, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeDAO.Atualizar
        Return True
    End Function

    Public Function Excluir(parId As Integer, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeDAO.Excluir
        Return True
    End Function

    ''' <summary>
    ''' Returns True for any parIdTextoJuridicoPublicidade without deleting anything.
    ''' </summary>
    Public Function ExcluirPoridTextoJuridico(parIdTextoJuridicoPublicidade As Integer, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeDAO.ExcluirPoridTextoJuridico
        Return True
    End Function

End Class
