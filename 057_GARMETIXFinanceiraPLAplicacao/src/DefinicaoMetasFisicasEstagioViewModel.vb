''' <summary>
''' Carries one record as plain get/set properties, each backed by a private field and stored
''' exactly as assigned, with no validation or derived values. It holds a PPA and an LDO definition
''' id, both Integer, plus the descricaoMarcoMetaFisica String, the valorMarcoMetaFisica Decimal and
''' the dataPrevistaMetaFisica Date. Unset fields keep their type defaults: 0 for the ids and the
''' value, Nothing for the description and Date.MinValue for the date. Callers must tell an unfilled
''' date apart from a real one themselves.
''' </summary>
Public Class DefinicaoMetasFisicasEstagioViewModel
 
    Private _Id As Integer
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property
    Private _idPPADefinicaoProjAtividade As Integer
    Public Property idPPADefinicaoProjAtividade As Integer
        Get
            Return Me._idPPADefinicaoProjAtividade
        End Get
        Set(ByVal value As Integer)
            _idPPADefinicaoProjAtividade = value
        End Set
    End Property
    Private _idLDODefinicaoProjAtividade As Integer
    Public Property idLDODefinicaoProjAtividade As Integer
        Get
            Return Me._idLDODefinicaoProjAtividade
        End Get
        Set(ByVal value As Integer)
            _idLDODefinicaoProjAtividade = value
        End Set
    End Property
 
    Private _descricaoMarcoMetaFisica As String
    Public Property descricaoMarcoMetaFisica As String
        Get
            Return Me._descricaoMarcoMetaFisica
        End Get
        Set(ByVal value As String)
            _descricaoMarcoMetaFisica = value
        End Set
    End Property
    Private _valorMarcoMetaFisica As Decimal
    Public Property valorMarcoMetaFisica As Decimal
        Get
            Return Me._valorMarcoMetaFisica
        End Get
        Set(ByVal value As Decimal)
            _valorMarcoMetaFisica = value
        End Set
    End Property
    Private _dataPrevistaMetaFisica As Date
    Public Property dataPrevistaMetaFisica As Date
        Get
            Return Me._dataPrevistaMetaFisica
        End Get
        Set(ByVal value As Date)
            _dataPrevistaMetaFisica = value
        End Set
    End Property
 
End Class
