''' <summary>
''' Holds one validation message: its severity, its text and the file it refers to. All three are
''' set in the constructor and can be changed through properties.
''' </summary>
Public Class Critica_FENRETEC
    Public Enum enuTipoCritica_FENRETEC
        ''' <summary>
        ''' No values are assigned, so Aviso is 0 and Erro is 1.
        ''' </summary>
        Aviso
        Erro 'Gera erro na validação dos arquivos do TCE/SC
    End Enum
    Private _tipoCritica As enuTipoCritica_FENRETEC
    Private _descricaoCritica As String
    Private _nomeArquivo As String
    Public Sub New(ByVal pTipoCritica As enuTipoCritica_FENRETEC,
                   ByVal pDescricaoCritica As String,
                   ByVal pNomeArquivo As String)
        _tipoCritica = pTipoCritica
        _descricaoCritica = pDescricaoCritica
        _nomeArquivo = pNomeArquivo
    End Sub

    Public Property TipoCritica() As enuTipoCritica_FENRETEC
        Get
            Return _tipoCritica
        End Get
        Set(value As enuTipoCritica_FENRETEC)
            _tipoCritica = value
        End Set
    End Property

    Public Property DescricaoCritica() As String
        Get
            Return _descricaoCritica
        End Get
        Set(value As String)
            _descricaoCritica = value
        End Set
    End Property

    Public Property NomeArquivo() As String
        Get
            Return _nomeArquivo
        End Get
        Set(value As String)
            _nomeArquivo = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' The enum member prints by name, so an error for file X reads "X - Erro - <text>".
        Return String.Format("{0} - {1} - {2}", _nomeArquivo, _tipoCritica, _descricaoCritica)
    End Function
End Class
