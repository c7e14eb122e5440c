''' <summary>
''' Mutable record of a work contract amendment: number, linked contract, description, date, value
''' and two TCE type codes. The full constructor assigns all eight properties and takes ID as its
''' last argument. The parameterless one leaves every property at its type default.
''' </summary>
Public Class clsTermoAditivoObra

    Public Property ID As Integer
    Public Property Numero As Integer
    Public Property IdContratoVinculado As Integer
    Public Property Descricao As String
    Public Property Data As Date
    Public Property Valor As Decimal
    Public Property TipoTermoTCE As Short
    Public Property TipoOperacaoTCE As Short

    Public Sub New()

    End Sub

    Public Sub New(parNumero As Integer, parIdContratoVinculado As Integer, parDescricao As String, parData As Date, parValor As Decimal, parTipoTermoTCE As Short, parTipoOperacaoTCE As Short, parID As Integer)
        Me.ID = parID
        Me.Numero = parNumero
        Me.IdContratoVinculado = parIdContratoVinculado
        Me.Descricao = parDescricao
        Me.Data = parData
        Me.Valor = parValor
        Me.TipoTermoTCE = parTipoTermoTCE
        Me.TipoOperacaoTCE = parTipoOperacaoTCE
    End Sub
End Class
