' Disposable contract that parses one OFX file, given by full path, into statement movements,
' returning bank code, account and statement header through ByRef parameters.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils

Public Interface ILeituraArquivoOFXServico
    Inherits IDisposable

    ReadOnly Property CodigoBanco As Int32
    Function LerArquivoOFX(ByVal parNomeArquivoCompleto As String, ByRef parCodigoBanco As Integer, ByRef parContaBancaria As String, ByRef parExtratoBancario As ExtratoBancarioViewModel) As List(Of MovimentacaoExtratoBancarioViewModel)
End Interface
