''' <summary>
''' Carries the fields of a contract amendment, with no behaviour beyond its two constructors. The
''' short constructor sets only the integration status code and leaves every other property at its
''' default. The full constructor copies its arguments but takes no amendment year: it derives
''' AnoTermoAditivo from the year of DataInicioVigencia, narrowed to Short. Neither constructor sets
''' ReduzValor, so it starts False.
''' </summary>
Public Class clsTermoAditivoViewModel

    Property Id As Integer
    Property AnoContrato As Short
    Property CodigoUnidadeGestora As Short
    Property NumeroContrato As Integer
    Property AnoTermoAditivo As Short
    Property NumeroTermoAditivo As Integer
    Property DataAssinatura As Date
    Property DataExpiracao As Date
    Property Valor As Decimal
    Property DataInicioVigencia As Date
    Property Descricao As String
    Property CodigoStatusIntegracaoCP As Short
    Property ReduzValor As Boolean

    Public Sub New(codigoStatusIntegracaoCP As Short)
        Me.CodigoStatusIntegracaoCP = codigoStatusIntegracaoCP
    End Sub

    Public Sub New(id As Integer, anoContrato As Short, codigoUnidadeGestora As Short, numeroContrato As Integer, numeroTermoAditivo As Integer, dataAssinatura As Date, dataExpiracao As Date, valor As Decimal, dataInicioVigencia As Date, descricao As String, codigoStatusIntegracaoCP As Short)
        Me.Id = id
        Me.AnoContrato = anoContrato
        Me.CodigoUnidadeGestora = codigoUnidadeGestora
        Me.NumeroContrato = numeroContrato
        Me.AnoTermoAditivo = CShort(Year(dataInicioVigencia))
        Me.NumeroTermoAditivo = numeroTermoAditivo
        Me.DataAssinatura = dataAssinatura
        Me.DataExpiracao = dataExpiracao
        Me.Valor = valor
        Me.DataInicioVigencia = dataInicioVigencia
        Me.Descricao = descricao
        Me.CodigoStatusIntegracaoCP = codigoStatusIntegracaoCP
    End Sub


End Class
