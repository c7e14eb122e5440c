' Accepts every supplier field unconditionally: each check returns True at once without reading
' the SUMask field or the parExecutaSupValidaCampo flag, so no field is ever rejected through this
' implementation of IFornecedorValidacoes.
Imports System.String
Imports SULibrary.modSULIB
Imports SUControls
Public Class FornecedorValidacoes
    Implements IFornecedorValidacoes

    ''' <summary>
    ''' Both arguments are ignored, and the ByRef field is never assigned, so the caller's control
    ''' is left untouched.
    ''' </summary>
    Public Function validaTelefone(ByRef parTelefone As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaTelefone
        Return True

    End Function

    Public Function validaCEP(ByRef parCep As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaCEP
        Return True

    End Function

    Public Function validaBairro(ByRef parBairro As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaBairro
        Return True

    End Function

    Public Function validaCidade(ByRef parCidade As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaCidade
        Return True

    End Function

    Public Function validaLogradouro(ByRef parCdLogradouro As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaLogradouro
        Return True

    End Function

    Public Function validaNumeroLogradouro(ByRef parLogradouro As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaNumeroLogradouro
        Return True

    End Function

    Public Function validaUF(ByRef parUF As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaUF
        Return True

    End Function

    ''' <summary>
    ''' There is no Implements clause here, so this method is reached only through a
    ''' FornecedorValidacoes reference and never through IFornecedorValidacoes; it also returns True
    ''' unconditionally.
    ''' </summary>
    Public Function IFornecedorValidacoes_validaCodigoLogradouro(parCdLogradouro As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean
        Return True
    End Function
End Class
