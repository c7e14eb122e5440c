''' <summary>
''' Validation object for contract measurement files that adds a message only when the file has no
''' records. CriticaArquivoSemRegristros appends a warning tagged with the file name. Every other
''' check returns False without adding anything, and ContratoSemPublicacao throws.
''' MedicaoContratoCriticas2017 inherits this behaviour and adds only a forwarding constructor.
''' </summary>
Public Class MedicaoContratoCriticas
    Implements ICriticaArquivo_FENRETEC

    ''' <summary>
    ''' Collects the messages read back through ListaCriticas; assigning a new list replaces them.
    ''' </summary>
    Private _listaCriticas As New List(Of Critica_FENRETEC)
    Private _nomeArquivo As String
    Private _processo As ProcessoLicitatorioFiltro
    Public Sub New(ByVal pNomeArquivo As String)
        _nomeArquivo = pNomeArquivo
    End Sub
    ''' <summary>
    ''' Stored and returned as is; nothing in this class reads it.
    ''' </summary>
    Public Property Processo As ProcessoLicitatorioFiltro Implements ICriticaArquivo_FENRETEC.Processo
        Get
            Return _processo
        End Get
        Set(value As ProcessoLicitatorioFiltro)
            _processo = value
        End Set
    End Property

    Public Property ListaCriticas() As List(Of Critica_FENRETEC) Implements ICriticaArquivo_FENRETEC.ListaCriticas
        Get
            Return _listaCriticas
        End Get
        Set(value As List(Of Critica_FENRETEC))
            _listaCriticas = value
        End Set
    End Property

    ''' <summary>
    ''' A process with zero measurements is never flagged here.
    ''' </summary>
    Public Function CriticaRegistroProcesso(ByVal pQuantRegistros As Integer, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso
        Return False
    End Function

    Public Function CriticasGerais(pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais
        Return False
    End Function

    Public Function CriticaRegistros(pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros
        Return False
    End Function

    Public Sub ContratoSemPublicacao(pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
        Throw New NotImplementedException()
    End Sub

    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros
        ' The message has no process prefix; it covers the whole period and UG.
        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem medições para contratos cadastradas neste período para esta UG. Arquivo não gerado.", _nomeArquivo))
    End Sub
End Class
Public Class MedicaoContratoCriticas2017
    Inherits MedicaoContratoCriticas
    Public Sub New(pNomeArquivo As String)
        MyBase.New(pNomeArquivo)
    End Sub
End Class
