' Plain data holder for one salary band, with no logic. It holds identifying codes, sequence and
' level numbers, a value with its start date, a simulated value with its own start date, reference
' hours and progression months.
Imports SoftwareUnicoEntidades
Imports SoftwareUnicoVisao
Namespace GP.Dominio
    Public Class SalarioFaixaModel
        Public Property cdEstruturaSalarial As Int32

        ''' <summary>
        ''' Unlike the other cd codes, which are Int32, this one is a String.
        ''' </summary>
        Public Property cdFaixaSalarial As String

        Public Property cdGrupoFaixaSalarial As Int32

        Public Property nrSequenciaFaixa As Int32

        Public Property dsFaixaSalarial As String

        Public Property sgFaixaSalarial As String

        Public Property nrNivelSalarial As Int32

        Public Property vlFaixaSalarial As Decimal

        Public Property dtInicioValidade As Date

        Public Property vlSimulado As Decimal

        Public Property dtInicioSimulado As Date

        Public Property nrHorasReferencia As Int32

        Public Property nrMesesProgressao As Int32

        Public Property cdIndicadorEconomico As Int32

        Public Property cdMotivoReajuste As Int32

        Public Property cdSalario As Int32

    End Class
End Namespace
