' Plain holder for one link between an expense breakdown code, a sub-group and a teaching type.
' The service fills it from the database, and the DAO reads it to save or delete the link. Setters
' do no validation, and the two object properties stay Nothing until assigned.
Option Explicit On

Public Class GrupoDesdobramentoDespesa

    Private glfCdDesdobramentoDespesa As Integer
    Private glfSubGrupoDespesaEducacao As clsSubGrupoDespesaEducacao
    Private glfTipoEnsino As clsTipoEnsino

    Public Sub New()

    End Sub


    ''' <summary>
    ''' The DAO uses this value both as CD_DESPESA_SECUNDARIA in the link table and as cdReduzido in
    ''' RelGastosEducacao.
    ''' </summary>
    Public Property cdDesdobramentoDespesa() As Integer
        Get
            cdDesdobramentoDespesa = glfCdDesdobramentoDespesa
        End Get
        Set(ByVal Value As Integer)
            glfCdDesdobramentoDespesa = Value
        End Set
    End Property

    Public Property subGrupoDespesaEducacao() As clsSubGrupoDespesaEducacao
        Get
            subGrupoDespesaEducacao = glfSubGrupoDespesaEducacao
        End Get
        Set(ByVal Value As clsSubGrupoDespesaEducacao)
            glfSubGrupoDespesaEducacao = Value
        End Set
    End Property

    Public Property tipoEnsino() As clsTipoEnsino
        Get
            tipoEnsino = glfTipoEnsino
        End Get
        Set(ByVal Value As clsTipoEnsino)
            glfTipoEnsino = Value
        End Set
    End Property


End Class
