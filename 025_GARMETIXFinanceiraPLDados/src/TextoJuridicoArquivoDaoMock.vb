' Implements ITextoJuridicoArquivoDAO with fixed results. ObterPorID returns one
' TextoJuridicoArquivo, and ObterPoridTextoJuridico wraps a record with the same ids and Natureza
' in a single-item list. ObterDiretorioGeracao returns a fixed directory. The add, update and both
' delete methods report True without keeping any state, so reads never reflect writes, and the
' arguments, database objects included, are never consulted.
Imports GARMETIX.Financeira.PL.Dominio

Public Class TextoJuridicoArquivoDaoMock
    Implements ITextoJuridicoArquivoDAO

#Region " IDisposable Support "

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Function ObterPorID(parid As Integer, parDataBasePA As VBLibrary.DAODatabase) As TextoJuridicoArquivo Implements ITextoJuridicoArquivoDAO.ObterPorID
        Dim TextoJuridicoArquivo As New TextoJuridicoArquivo
        With TextoJuridicoArquivo
            .idTextoJuridico = 1
            .Nome = "C:\Torravo\CPNBCASP\CADASTROS\MUNICIPIOSIBGE.TXT"
            .Natureza = 18
            .idArquivoAnexado = 1

        End With

        Return TextoJuridicoArquivo
    End Function

    ''' <summary>
    ''' The list always has exactly one element, whatever paridTextoJuridico is, so loops over the
    ''' attached files run once.
    ''' </summary>
    Public Function ObterPoridTextoJuridico(paridTextoJuridico As Integer, parDataBasePA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of TextoJuridicoArquivo) Implements ITextoJuridicoArquivoDAO.ObterPoridTextoJuridico
        Dim TextoJuridicoArquivo As New TextoJuridicoArquivo
        With TextoJuridicoArquivo
            .idTextoJuridico = 1
            ' Nome differs from the one in ObterPorID only in letter case, so a case-sensitive
            ' comparison treats the two as different.
            .Nome = "C:\TORRAVO\CPNBCASP\CADASTROS\MUNICIPIOSIBGE.TXT"
            .Natureza = 18
            .idArquivoAnexado = 1

        End With

        Return New List(Of TextoJuridicoArquivo) From {TextoJuridicoArquivo}
    End Function

    Public Function ObterDiretorioGeracao(parcdUG As Short, parDataBaseIA As VBLibrary.DAODatabase) As String Implements ITextoJuridicoArquivoDAO.ObterDiretorioGeracao
        ' The returned directory ends with a backslash, so callers can append a file name
        ' directly; parcdUG is ignored.
        Return "C:\TORRAVO\CPNBCASP\"
    End Function

    Public Function Adicionar(parTextoJuridicoArquivo As TextoJuridicoArquivo, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoArquivoDAO.Adicionar
        Return True
    End Function

    Public Function Atualizar(parTextoJuridicoArquivo As TextoJuridicoArquivo, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoArquivoDAO.Atualizar
        Return True
    End Function

    Public Function Excluir(parIdTextoJuridicoArquivo As Integer, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoArquivoDAO.Excluir
        Return True
    End Function

    ''' <summary>
    ''' True for any parIdTextoJuridico, including ids that no record uses.
    ''' </summary>
    Public Function ExcluirPorIdTextoJuridico(parIdTextoJuridico As Integer, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoArquivoDAO.ExcluirPorIdTextoJuridico
        Return True
    End Function

End Class
