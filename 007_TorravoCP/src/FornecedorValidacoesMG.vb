' Checks supplier address fields held in SUMask controls through the IFornecedorValidacoes
' interface, where True accepts the field. The telephone check accepts every input. CEP, bairro,
' cidade, logradouro, número and UF all follow one two-step pattern. First comes an optional
' supValidaCampo pass chosen by the caller's flag, then a supCampoPreenchido test that decides the
' result whenever the first pass does not end it.
Imports SUControls
Imports SULibrary

Public Class FornecedorValidacoesMG
    Implements IFornecedorValidacoes

    ''' <summary>
    ''' Accepts any telephone; neither the mask nor the flag is read.
    ''' </summary>
    Public Function validaTelefone(ByRef parTelefone As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaTelefone

        Return True

    End Function

    Public Function validaCEP(ByRef parCep As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaCEP

        ' Runs supValidaCampo only when the caller asks for it; if that call gives False, the
        ' method returns True at once and the filled-in test below is skipped.
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parCep) Then
                Return True
            End If
        End If

        ' When the flag is False, the result equals supCampoPreenchido(parCep); for example, a
        ' False from it makes the method return False.
        If Not supCampoPreenchido(parCep) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same two-step flow as validaCEP, applied to the bairro mask.
    ''' </summary>
    Public Function validaBairro(ByRef parBairro As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaBairro
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parBairro) Then
                Return True
            End If
        End If

        If Not supCampoPreenchido(parBairro) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same two-step flow as validaCEP, for cidade.
    ''' </summary>
    Public Function validaCidade(ByRef parCidade As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaCidade
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parCidade) Then
                Return True
            End If
        End If

        If Not supCampoPreenchido(parCidade) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same two-step flow as validaCEP, for logradouro.
    ''' </summary>
    Public Function validaLogradouro(ByRef parLogradouro As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaLogradouro
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parLogradouro) Then
                Return True
            End If
        End If

        If Not supCampoPreenchido(parLogradouro) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same two-step flow as validaCEP, for the street number.
    ''' </summary>
    Public Function validaNumeroLogradouro(ByRef parnrLogradouro As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaNumeroLogradouro
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parnrLogradouro) Then
                Return True
            End If
        End If

        If Not supCampoPreenchido(parnrLogradouro) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same two-step flow as validaCEP, for UF.
    ''' </summary>
    Public Function validaUF(ByRef parUF As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean Implements IFornecedorValidacoes.validaUF
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parUF) Then
                Return True
            End If
        End If

        If Not supCampoPreenchido(parUF) Then
            Return False
        End If

        Return True
    End Function
End Class
