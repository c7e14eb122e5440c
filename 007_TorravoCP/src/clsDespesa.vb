''' <summary>
''' Keeps a code in cdDespesa and forwards an existence check to a new clsDespesaDAO, returning its
''' Boolean unchanged.
''' </summary>
Public Class clsDespesa

    Dim _cdDespesa As Integer

    Public Property cdDespesa() As Integer
        Set(ByVal value As Integer)
            _cdDespesa = value
        End Set
        Get
            Return _cdDespesa
        End Get
    End Property

    Public Function funExisteDespesaDesdobradaRelacionadaEducacao(ByVal parCdDespesa As Integer) As Boolean
        Dim objDespesaDAO As New clsDespesaDAO
        ' The argument is passed, not the stored cdDespesa, so the property need not be set before
        ' calling.
        Return objDespesaDAO.funExisteDespesaDesdobradaRelacionadaEducacao(parCdDespesa)
    End Function

End Class
