' Holds one TERMO_ADITIVO_COMPLEMENTO row: the amendment id, its CP integration status id and an
' optional integration reason id. The full constructor sets all three and, when consultaBanco is
' True, fills the inherited glfID from clsTermoAditivoComplementoRepository.RetornaId for the same
' amendment.
Imports [AS].Comum

Public Class clsDAO_TERMO_ADITIVO_COMPLEMENTO
    Inherits clsBaseDAO

    <AttributeCampoGravaExclui, AttributeHash>
    Property ID_TERMOADITIVO As Int32
    <AttributeCampoGravaExclui, AttributeHash>
    Property ID_STATUS_INTEGRACAO_CP As Int32
    <AttributeCampoGravaExclui, AttributeHash>
    Property ID_MOTIVOINTEGRACAO As Integer?

    Public Sub New()

    End Sub

    Public Sub New(idTermoAditivo As Int32, idStatusIntegracaoCP As Int32, idMotivoIntegracao As Integer?, consultaBanco As Boolean)
        Me.ID_TERMOADITIVO = idTermoAditivo
        Me.ID_STATUS_INTEGRACAO_CP = idStatusIntegracaoCP
        Me.ID_MOTIVOINTEGRACAO = idMotivoIntegracao
        ' With consultaBanco False, glfID keeps whatever the base class gave it.
        If consultaBanco = True Then
            glfID = clsTermoAditivoComplementoRepository.RetornaId(idTermoAditivo)
        End If
    End Sub

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "TERMO_ADITIVO_COMPLEMENTO"
        End Get
    End Property

End Class
