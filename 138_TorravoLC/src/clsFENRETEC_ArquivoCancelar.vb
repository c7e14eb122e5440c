''' <summary>
''' Carries the code and justification of a record to be cancelled or changed, each text property
''' sized by PC_AttributeTexto, and ValidaJustificativa, marked with PC_AttributeValidacao, adds an
''' Erro critique through AdicionaCritica when justificativa is Nothing or empty.
''' </summary>
Public Class clsFENRETEC_ArquivoCancelar
    Inherits clsFENRETEC_ArquivoBase

    Private _codigoRegistro As String
    <PC_AttributeTexto(500)>
    Public Property codigoRegistro() As String
        Get
            Return _codigoRegistro
        End Get
        Set(ByVal value As String)
            _codigoRegistro = value
        End Set
    End Property

    Private _justificativa As String
    <PC_AttributeTexto(600)>
    Public Property justificativa() As String
        Get
            Return _justificativa
        End Get
        Set(ByVal value As String)
            _justificativa = value
        End Set
    End Property

    <PC_AttributeValidacao()>
    Public Sub ValidaJustificativa()

        If String.IsNullOrEmpty(justificativa) Then
            AdicionaCritica(New clsFENRETEC_Critica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, "Não foi informada a justificativa do cancelamento/alteração."))
        End If

    End Sub
End Class
