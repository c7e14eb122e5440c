''' <summary>
''' Holds one value entry as plain properties over private fields, each stored as assigned with no
''' checks. mesMetaFisica and anoMetaFisica are separate Integers, and nothing here limits their
''' ranges or ties them together. The PPA and LDO definition ids are Double here, while Id is
''' Integer. Matching them against the Integer ids of the other view models therefore needs a
''' conversion. A new instance reads 0 in every numeric field, so an unassigned id looks the same as
''' an explicit 0.
''' </summary>
Public Class DefinicaoMetasFisicasValorViewModel
 
    Private _Id As Integer
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property
    Private _idPPADefinicaoProjAtividade As Double
    Public Property idPPADefinicaoProjAtividade As Double
        Get
            Return Me._idPPADefinicaoProjAtividade
        End Get
        Set(ByVal value As Double)
            _idPPADefinicaoProjAtividade = value
        End Set
    End Property
    Private _idLDODefinicaoProjAtividade As Double
    Public Property idLDODefinicaoProjAtividade As Double
        Get
            Return Me._idLDODefinicaoProjAtividade
        End Get
        Set(ByVal value As Double)
            _idLDODefinicaoProjAtividade = value
        End Set
    End Property
    Private _mesMetaFisica As Integer
    Public Property mesMetaFisica As Integer
        Get
            Return Me._mesMetaFisica
        End Get
        Set(ByVal value As Integer)
            _mesMetaFisica = value
        End Set
    End Property
    Private _anoMetaFisica As Integer
    Public Property anoMetaFisica As Integer
        Get
            Return Me._anoMetaFisica
        End Get
        Set(ByVal value As Integer)
            _anoMetaFisica = value
        End Set
    End Property
    Private _valorMetaFisica As Decimal
    Public Property valorMetaFisica As Decimal
        Get
            Return Me._valorMetaFisica
        End Get
        Set(ByVal value As Decimal)
            _valorMetaFisica = value
        End Set
    End Property
End Class
