''' <summary>
''' Plain data record for a person responsible for a work, with professional council and
''' responsibility fields; CdIntegrante starts at 0.
''' </summary>
Public Class clsResponsavelObraAuxObj
    Public Sub New()
        Me.CdIntegrante = 0
    End Sub

    Public Property CdIntegrante As Integer

    Public Property DsResponsavel As String

    Public Property CdConselhoProfissional As String

    Public Property DsConselhoProfissional As String

    Public Property IdIntegranteConselho As Integer

    Public Property DsResponsabilidade As String
End Class
