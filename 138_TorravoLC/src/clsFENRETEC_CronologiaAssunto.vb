Option Strict Off

''' <summary>
''' Classe criada com o objetivo de verificar assuntos transmitidos posteriores ao atual.
''' </summary>
''' <remarks></remarks>
Public Class clsFENRETEC_CronologiaAssunto

#Region "Atributo"


    Dim _listaAssunto As clsListaAssuntoTCE
#End Region

#Region "Membros Construtores"
    ''' <summary>
    ''' The add order sets only the order of results in CarregaAssuntosPosteriores. Which subjects
    ''' count as later depends on the enum values compared in RetornaAssuntosPosteriores.
    ''' </summary>
    Public Sub New()
        _listaAssunto = New clsListaAssuntoTCE
        With _listaAssunto
            .Add(New clsAssuntoTCE(clsESfingeEnumerator.enuAssuntoSequenciaTCE.PRE_PUBLICACAO_EDITAL))
            .Add(New clsAssuntoTCE(clsESfingeEnumerator.enuAssuntoSequenciaTCE.PUBLICACAO_PROCESSO))
            .Add(New clsAssuntoTCE(clsESfingeEnumerator.enuAssuntoSequenciaTCE.HOMOLOGACAO_LICITACAO))
            .Add(New clsAssuntoTCE(clsESfingeEnumerator.enuAssuntoSequenciaTCE.NOVA_PUBLICACAO_HOMOLOGACAO))
            .Add(New clsAssuntoTCE(clsESfingeEnumerator.enuAssuntoSequenciaTCE.OCORRENCIA_LICITACAO))
            .Add(New clsAssuntoTCE(clsESfingeEnumerator.enuAssuntoSequenciaTCE.CONTRATOS))
            .Add(New clsAssuntoTCE(clsESfingeEnumerator.enuAssuntoSequenciaTCE.TERMO_ADITIVO))
            .Add(New clsAssuntoTCE(clsESfingeEnumerator.enuAssuntoSequenciaTCE.NOVA_PUBLICACAO_CONTRATO))
            .Add(New clsAssuntoTCE(clsESfingeEnumerator.enuAssuntoSequenciaTCE.SITUACAO_OBRA_SERV_ENG))
            .Add(New clsAssuntoTCE(clsESfingeEnumerator.enuAssuntoSequenciaTCE.MEDICAO_CONTRATO))
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Função criada para carregar a coleção de eventos posteriores de acordo com a ordem do assunto enviado
    ''' </summary>
    ''' <param name="idRegistroEsfinge"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CarregaAssuntosPosteriores(idRegistroEsfinge As Integer) As clsFENRETEC_RegistroEsfingeRepository.clsListaAssuntoTransmitidoPosterior

        ' Results are appended subject by subject, so they come grouped in the order of
        ' _listaAssunto.
        Dim ListaPosterioresOrdem As New clsFENRETEC_RegistroEsfingeRepository.clsListaAssuntoTransmitidoPosterior()

        Dim assuntoComparacao = clsFENRETEC_RegistroEsfingeRepository.RetornaAssuntoComparacao(idRegistroEsfinge)

        ' If the compared subject has the highest value of all listed, there are no later subjects
        ' and the result is empty.
        For Each assunto In _listaAssunto.RetornaAssuntosPosteriores(assuntoComparacao.TipoAssunto)
            ' A subject whose lookup returns Nothing adds no entries.
            Dim ListaPosteriorAssunto = clsFENRETEC_RegistroEsfingeRepository.RetornaAssuntosPosteriores(assuntoComparacao, assunto.AssuntoOrdem)
            If Not IsNothing(ListaPosteriorAssunto) Then
                ListaPosterioresOrdem.AddRange(ListaPosteriorAssunto)
            End If
        Next
        Return ListaPosterioresOrdem
    End Function

    ''' <summary>
    ''' Classe criada para representar os assuntos relevantes para Sequência 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class clsAssuntoTCE
        Sub New(tipoAssunto As clsESfingeEnumerator.enuAssuntoSequenciaTCE)
            AssuntoOrdem = tipoAssunto
        End Sub

        Public Property AssuntoOrdem As clsESfingeEnumerator.enuAssuntoSequenciaTCE

    End Class
    ''' <summary>
    ''' Classe criada para representar uma coleção da classe clsAssuntoTCE
    ''' </summary>
    ''' <remarks></remarks>
    Public Class clsListaAssuntoTCE
        Inherits List(Of clsAssuntoTCE)


        ''' <summary>
        ''' Função criada para retornar os assuntos posteriores a atual.
        ''' </summary>
        ''' <param name="assuntoOrdemReferencia">Assunto Atual que será verificado os posteriores</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function RetornaAssuntosPosteriores(assuntoOrdemReferencia As clsESfingeEnumerator.enuAssuntoSequenciaTCE) As List(Of clsAssuntoTCE)
            ' Compares the enum's numeric value with strictly greater, so the reference subject
            ' itself is excluded, and it need not be in the list. Returns a new list, empty when
            ' nothing matches.
            Return Me.FindAll(Function(x) x.AssuntoOrdem > assuntoOrdemReferencia)
        End Function
    End Class


End Class
