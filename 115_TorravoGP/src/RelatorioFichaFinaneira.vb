''' <summary>
''' Plain data carrier for one report row: identifiers held as strings, a competence date, four
''' Boolean category flags, a Double amount and two payment-type fields, with no logic beyond one
''' derived property.
''' </summary>
Public Class RelatorioFichaFinaneira
    Public Property cdMatricula As String
    Public Property sqContrato As String
    Public Property dtCompetencia As DateTime
    Public Property indDiarias As Boolean
    Public Property indOutrasVerbasIndenizatorias As Boolean
    Public Property indOutrasVerbasRemuneratorias As Boolean
    Public Property indSubsidio As Boolean
    Public Property Valor As Double
    Public Property indTipoPagamento As String
    Public Property indTipomesPagamentoPagamento As Int32

    ''' <summary>
    ''' Reading returns dtCompetencia's month (1 to 12, e.g. 3 for a March date); writing stores
    ''' into indTipomesPagamentoPagamento and leaves dtCompetencia untouched.
    ''' </summary>
    Public Property mesPagamento() As Int32
        Get
            Return dtCompetencia.Month
        End Get
        Set(value As Int32)
            indTipomesPagamentoPagamento = value
        End Set
    End Property
End Class
