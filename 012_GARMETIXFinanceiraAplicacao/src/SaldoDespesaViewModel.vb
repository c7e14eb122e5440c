''' <summary>
''' Carries one expense balance record between layers: the record is identified by a management
''' unit, an expense code and an Int16 month value, and holds fourteen Decimal amounts plus the user
''' code, movement timestamp and log text. It has no behaviour of its own. The two FluentValidation
''' properties only hold a result and mode that other code assigns.
''' </summary>
Public Class SaldoDespesaViewModel

    ''' <summary>
    ''' Leaves every amount at zero and the codes at their defaults, so a caller must fill the key
    ''' properties before the object identifies any balance.
    ''' </summary>
    Public Sub New()
        DescricaoLog = ""
    End Sub
    ''' <summary>
    ''' Copies each argument into the property of the same name. Each parameter shadows its
    ''' property, which is why every assignment needs the Me. prefix.
    ''' </summary>
    Public Sub New(ByVal cdUnidadeGestora As System.Int16, ByVal cdDespesa As System.Int32, ByVal dtMesMovimento As System.Int16, ByVal vlOrcado As System.Decimal, ByVal vlSuplementado As System.Decimal, ByVal vlReducao As System.Decimal, ByVal vlReserva As System.Decimal,
                                ByVal vlEmpenhado As System.Decimal, ByVal vlAnulado As System.Decimal, ByVal vlLiquidado As System.Decimal, ByVal vlPago As System.Decimal, ByVal vlCreditoEspecial As System.Decimal, ByVal vlCreditoExtraord As System.Decimal, ByVal vlBloqueado As System.Decimal, ByVal cdUsuario As System.Int32, ByVal dtMovimento As System.DateTime, ByVal DescricaoLog As String)
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.cdDespesa = cdDespesa
        Me.dtMesMovimento = dtMesMovimento
        Me.vlOrcado = vlOrcado
        Me.vlSuplementado = vlSuplementado
        Me.vlReducao = vlReducao
        Me.vlReserva = vlReserva
        Me.vlEmpenhado = vlEmpenhado
        Me.vlAnulado = vlAnulado
        Me.vlLiquidado = vlLiquidado
        Me.vlPago = vlPago
        Me.vlCreditoEspecial = vlCreditoEspecial
        Me.vlCreditoExtraord = vlCreditoExtraord
        Me.vlBloqueado = vlBloqueado
        Me.cdUsuario = cdUsuario
        Me.dtMovimento = dtMovimento
        ' Passing Nothing here replaces the empty-string default from the property initializer, so
        ' DescricaoLog is only guaranteed non-null after the parameterless constructor.
        Me.DescricaoLog = DescricaoLog
    End Sub
    Public Property cdUnidadeGestora As System.Int16
    Public Property cdDespesa As System.Int32
    ''' <summary>
    ''' Despite the dt prefix, this is a 16-bit integer and not a date, unlike dtMovimento.
    ''' </summary>
    Public Property dtMesMovimento As System.Int16
    Public Property vlOrcado As System.Decimal
    Public Property vlSuplementado As System.Decimal
    Public Property vlReducao As System.Decimal
    Public Property vlReserva As System.Decimal
    Public Property vlEmpenhado As System.Decimal
    Public Property vlAnulado As System.Decimal
    Public Property vlLiquidado As System.Decimal
    Public Property vlPago As System.Decimal
    Public Property vlCreditoEspecial As System.Decimal
    Public Property vlCreditoExtraord As System.Decimal
    Public Property vlBloqueado As System.Decimal
    Public Property cdUsuario As Int32
    Public Property dtMovimento As DateTime

    Public Property DescricaoLog As String = ""
    ''' <summary>
    ''' Stays Nothing until code outside this class stores a validation outcome.
    ''' </summary>
    Public Property ValidationResult As FluentValidation.Results.ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode
End Class
