' Holds one approved candidate of a public contest as ResultadoConcursoDao fills it, with codes
' kept as text so their formatting survives, such as the zero-padded CPF and the year-month-day
' cargo date.
Imports System.Data.SqlClient
Imports Torravo.AdmDados.Common.BO
Imports Torravo.AdmDados.Common.DAO
Public Class ResultadoConcurso

    Public Property IdRetorno As Int32

    Public Property TipoEdital As Int32


    Public Property NumeroAnoConcurso As String

    Public Property NumeroEdital As String

    Private _numeroEspecialidade As Int32

    ''' <summary>
    ''' The text property is backed by an Int32, so setting "01" stores 1 and reading it back gives
    ''' "1"; non-numeric text throws InvalidCastException on set.
    ''' </summary>
    Public Property numeroEspecialidade As String
        Get

            Return _numeroEspecialidade

        End Get
        Set(ByVal value As String)

            _numeroEspecialidade = value

        End Set
    End Property

    Public Property numeroInscricao As Int64

    Public Property tipoQuadro As Int32

    Public Property codigoCargo As String

    Public Property dataInicioVigenciaCargo As String

    Public Property numeroCPF As String

    Public Property nomeAprovado As String

    Public Property numeroClassificacao As Int64

    Public Property dataDesabilitacao As Date

    Public Property indicativoPortadorDeficiencia As String

    Public Property notaFinalAprovado As Decimal

End Class
