' Declares a disposable service that maps a TipoIdentificadorPessoaEnum value to a description.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface ITipoIdentificadorPessoaServico
    Inherits IDisposable

    Function ObterDescricao(ByVal parTipoIdentificadorPessoa As TipoIdentificadorPessoaEnum) As String
End Interface
