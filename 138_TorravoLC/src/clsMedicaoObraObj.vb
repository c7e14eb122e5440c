''' <summary>
''' Plain data record for one measurement of a work: its type object and description, text,
''' measurement date, covered period and amount.
''' </summary>
Public Class clsMedicaoObraObj
    Public Sub New()
        Me.Id = 0
    End Sub

    Public Property Id As Integer
    Public Property Codigo As Integer
    Public Property TipoMedicaoObra As clsTipoMedicaoObraObj
    Public Property DescricaoTipoMedicao As String
    Public Property Descricao As String
    Public Property Data As DateTime
    Public Property DataInicio As DateTime
    Public Property DataFim As DateTime
    Public Property Valor As Decimal
End Class
