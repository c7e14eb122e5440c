Imports System.Collections.Generic

Public Interface ICriticaArquivo_FENRETEC


#Region "Propriedades"


    ''' <summary>
    ''' This is a concrete, settable List, so callers can add, remove or replace the whole
    ''' collection between checks.
    ''' </summary>
    Property ListaCriticas() As List(Of Critica_FENRETEC)

    ''' <summary>
    ''' The process is also passed as a parameter to CriticaRegistroProcesso and CriticasGerais,
    ''' so this property and that argument can differ. Keep them consistent when calling.
    ''' </summary>
    Property Processo() As ProcessoLicitatorioFiltro

#End Region

#Region "Funções"

    ''' <summary>
    ''' Critica o registro do processo.
    ''' </summary>
    ''' <param name="pQuantRegistros">A quantidade de registros.</param>
    Function CriticaRegistroProcesso(ByVal pQuantRegistros As Integer, ByVal processo As ProcessoLicitatorioFiltro) As Boolean

    ''' <summary>
    ''' Critica registro (essas críticas são individuais de cada tabela, deve passar o numero_controle_processo para consultar em qualquer tabela).
    ''' </summary>
    ''' <param name="pObjeto">Objeto que será criticado.</param>
    Function CriticaRegistros(ByVal pObjeto As Object) As Boolean

    ''' <summary>
    ''' Verifica se a publicação é nula ou diferente do tamanho permitido e se a Data da publicação está correta.
    ''' </summary>
    ''' <param name="pObjeto">Objeto que será criticado.</param>
    Function CriticasGerais(ByVal pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean

    ''' <summary>
    ''' Critica sem publicação (notificação)
    ''' </summary>
    ''' <param name="pObjeto">Objeto que será criticado.</param>
    Sub ContratoSemPublicacao(ByVal pObjeto As Object)

    ''' <summary>
    ''' Critica tabela carga sem registro.
    ''' </summary>
    Sub CriticaArquivoSemRegristros()

#End Region

End Interface
