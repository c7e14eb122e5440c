''' <summary>
''' Builds the catalog of files that can be generated for one exercise year. Each entry pairs a data
''' object with its critic class, and the critic is built from that object's ArquivoXML name so
''' critiques are tagged with the matching file. Only version 2017 is filled, with twelve entries
''' added in a fixed order, each marked 2017 and unselected. Any other version leaves an empty list,
''' and the parameterless constructor leaves Arquivos as Nothing. ListaProcessos is only stored
''' here. New file types are added by copying one block in MontaLista2017 with its own object and
''' critic.
''' </summary>
Public Class ListaArquivoTCE_Exercicio
    Public Property Arquivos As List(Of ArquivoTCE_Versao)

    Private _listaProcessos As List(Of ProcessoLicitatorioFiltro)
    Public Property ListaProcessos() As List(Of ProcessoLicitatorioFiltro)
        Get
            Return _listaProcessos
        End Get
        Set(ByVal value As List(Of ProcessoLicitatorioFiltro))
            _listaProcessos = value
        End Set
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal pVersao As Short)
        _Arquivos = New List(Of ArquivoTCE_Versao)

        If pVersao = 2017 Then
            Me.MontaLista2017()
        End If

    End Sub

    Private Sub MontaLista2017()
        Dim arquivo As New ArquivoTCE_Versao()

        '########### JURIDICO

        arquivo.Versao = 2017
        arquivo.Objeto = New TextoJuridico2017
        arquivo.Critica = New TextoJuridicoLCCritica2017(CType(arquivo.Objeto, TextoJuridico2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)


        '####### FISICO

        arquivo = New ArquivoTCE_Versao()
        arquivo.Versao = 2017
        arquivo.Objeto = New ArquivoFisicoLC2017()
        arquivo.Critica = New ArquivoFisicoLCCritica2017(CType(arquivo.Objeto, ArquivoFisicoLC2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)


        '######## ORCAMENTARIO

        arquivo = New ArquivoTCE_Versao()
        arquivo.Versao = 2017
        arquivo.Objeto = New ArquivoTextoLC2017()
        arquivo.Critica = New ArquivoTextoLCCritica(CType(arquivo.Objeto, ArquivoTextoLC2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)


        '##### PUBLICIDADE 

        arquivo = New ArquivoTCE_Versao()
        arquivo.Versao = 2017
        arquivo.Objeto = New Publicidade2017
        arquivo.Critica = New PublicidadeLicitacaoCritica2017(CType(arquivo.Objeto, Publicidade2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)

        '########## PROCESSO

        arquivo = New ArquivoTCE_Versao()
        arquivo.Versao = 2017
        arquivo.Objeto = New ProcessoLicitatorio2017
        arquivo.Critica = New ProcessoLicitatorioCritica2017(CType(arquivo.Objeto, ProcessoLicitatorio2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)


        '########## ITEM LICITACAO

        arquivo = New ArquivoTCE_Versao()
        arquivo.Versao = 2017
        arquivo.Objeto = New ItemLicitacao2017
        arquivo.Critica = New ItemLicitacaoCriticas2017(CType(arquivo.Objeto, ItemLicitacao2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)


        '########### CONVIDADO

        arquivo = New ArquivoTCE_Versao()
        arquivo.Versao = 2017
        arquivo.Objeto = New ConvidadoLicitacao2017
        arquivo.Critica = New ConvidadoLicitacaoCriticas2017(CType(arquivo.Objeto, ConvidadoLicitacao2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)


        '############ PARTICIPANTE

        arquivo = New ArquivoTCE_Versao()
        arquivo.Versao = 2017
        arquivo.Objeto = New ParticipanteLicitacao2017()
        arquivo.Critica = New ParticipanteLicitacaoCritica2017(CType(arquivo.Objeto, ParticipanteLicitacao2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)


        '############ COTACAO

        arquivo = New ArquivoTCE_Versao()
        arquivo.Versao = 2017
        arquivo.Objeto = New Cotacao2017()
        arquivo.Critica = New CotacaoCritica2017(CType(arquivo.Objeto, Cotacao2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)


        '############# CONTRATO


        arquivo = New ArquivoTCE_Versao()
        arquivo.Versao = 2017
        arquivo.Objeto = New Contrato2017
        arquivo.Critica = New ContratoLicitacaoCritica2017(CType(arquivo.Objeto, Contrato2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)



        '############ SITUACAO-OBRA-SERVICO-ENGENHARIA


        arquivo = New ArquivoTCE_Versao()
        arquivo.Versao = 2017
        arquivo.Objeto = New SituacaoObraServicoEngenharia2017
        arquivo.Critica = New SituacaoObraServicoEngenhariaLCCritica2017(CType(arquivo.Objeto, SituacaoObraServicoEngenharia2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)


        '#################### MEDICAO_CONTRATO


        arquivo = New ArquivoTCE_Versao()
        arquivo.Versao = 2017
        arquivo.Objeto = New MedicaoContrato2017
        arquivo.Critica = New MedicaoContratoCriticas(CType(arquivo.Objeto, MedicaoContrato2017).ArquivoXML)
        arquivo.Selecionado = False
        Arquivos.Add(arquivo)

    End Sub
End Class
