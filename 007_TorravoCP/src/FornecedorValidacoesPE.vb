' Mixes the two approaches: the telephone, CEP, bairro, logradouro and logradouro-number checks
' return True unconditionally. validaCidade and validaUF instead run the
' supValidaCampo-then-supCampoPreenchido sequence, so only city and UF can produce False, and only
' when their field is reported not filled.
Imports System.String
Imports SULibrary.modSULIB
Imports SUControls
Public Class FornecedorValidacoesPE
    Implements IFornecedorValidacoes

    ''' <summary>
    ''' The field and the flag are unused here, so callers get True whatever the field holds.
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

        ' With the flag True, a False from supValidaCampo ends the method with True. Otherwise the
        ' filled check decides, and a not-filled field reaches End Function and returns the
        ' Boolean default False.
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parCidade) Then
                Return True
            End If
        End If

        If supCampoPreenchido(parCidade) Then
            Return True
        End If

    End Function

    Public Function validaLogradouro(ByRef parLogradouro As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaLogradouro
        Return True
    End Function

    Public Function validaNumeroLogradouro(ByRef parnrLogradouro As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaNumeroLogradouro
        Return True
    End Function

    Public Function validaUF(ByRef parUF As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaUF

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parUF) Then
                Return True
            End If
        End If

        If supCampoPreenchido(parUF) Then
            Return True
        End If

    End Function

End Class
