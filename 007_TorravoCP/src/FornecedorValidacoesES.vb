' Checks the supplier's phone and address fields, with all seven methods following the same
' sequence. When parExecutaSupValidaCampo is True, supValidaCampo runs first on the field, and a
' False from it returns True early. Otherwise the method returns True when supCampoPreenchido
' reports the field filled. If neither Return is reached, the function ends without one and Visual
' Basic yields the Boolean default False, so False always means the field failed the filled check.
Imports System.String
Imports SULibrary.modSULIB
Imports SUControls
Public Class FornecedorValidacoesES
    Implements IFornecedorValidacoes

    Public Function validaTelefone(ByRef parTelefone As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaTelefone

        ' With the flag False, supValidaCampo is skipped entirely and supCampoPreenchido alone
        ' decides the result.
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parTelefone) Then
                Return True
            End If
        End If

        ' This is reached either with the flag False or after supValidaCampo returned True; a
        ' not-filled result falls through to End Function and returns False.
        If supCampoPreenchido(parTelefone) Then
            Return True
        End If

    End Function

    ''' <summary>
    ''' Uses the same sequence as validaTelefone, applied to the CEP field.
    ''' </summary>
    Public Function validaCEP(ByRef parCep As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaCEP

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parCep) Then
                Return True
            End If
        End If

        If supCampoPreenchido(parCep) Then
            Return True
        End If

    End Function

    Public Function validaBairro(ByRef parBairro As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaBairro

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parBairro) Then
                Return True
            End If
        End If

        If supCampoPreenchido(parBairro) Then
            Return True
        End If

    End Function

    Public Function validaCidade(ByRef parCidade As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaCidade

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

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parLogradouro) Then
                Return True
            End If
        End If

        If supCampoPreenchido(parLogradouro) Then
            Return True
        End If

    End Function

    ''' <summary>
    ''' For example, with the flag True, supValidaCampo True and the field not filled, both Ifs fall
    ''' through and the method returns False; with the flag False and the field filled, it returns
    ''' True.
    ''' </summary>
    Public Function validaNumeroLogradouro(ByRef parnrLogradouro As SUMask, parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaNumeroLogradouro

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parnrLogradouro) Then
                Return True
            End If
        End If

        If supCampoPreenchido(parnrLogradouro) Then
            Return True
        End If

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
