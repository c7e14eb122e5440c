''' <summary>
''' Groups the process object passed to the constructor with an optional work object and an optional
''' signing date. Only the process is set at construction.
''' </summary>
Public Class clsDadosAuxObra
    ''' <summary>
    ''' Obra stays Nothing and DataAssinaturaContrato has no value until they are set through their
    ''' properties.
    ''' </summary>
    Public Sub New(ByVal pProcesso As clsProcessoLicitatorio)
        Me.Processo = pProcesso
    End Sub

    ''' <summary>
    ''' cadDadosAuxObra.ProcessoLicitatorio
    ''' </summary>
    Public Property Processo() As clsProcessoLicitatorio
        Get
            Return _Processo
        End Get
        Set(value As clsProcessoLicitatorio)
            _Processo = value
        End Set
    End Property
    Private _Processo As clsProcessoLicitatorio

    ''' <summary>
    ''' cadDadosAuxObra.Obra
    ''' </summary>
    Public Property Obra() As clsObra
        Get
            Return _Obra
        End Get
        Set(value As clsObra)
            _Obra = value
        End Set
    End Property
    Private _Obra As clsObra

    ''' <summary>
    ''' The date is nullable, so a missing date reads as Nothing rather than Date.MinValue; check
    ''' HasValue before reading Value.
    ''' </summary>
    Public Property DataAssinaturaContrato() As Date?
        Get
            Return _DataAssinaturaContrato
        End Get
        Set
            _DataAssinaturaContrato = Value
        End Set
    End Property
    Private _DataAssinaturaContrato As Date?
End Class
