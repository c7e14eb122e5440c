''' <summary>
''' Progress of one of the two bars of the XBRL generation: 1 for the stages, 2 for the records
''' of the current stage. Carries the work done out of the total and the message to show.
''' </summary>
Public Class ProgressoEventArgs
    Inherits EventArgs

    Private _IdentificadorDeProgressoParcial As Integer
    Private _TrabalhoConcluido As Integer
    Private _TrabalhoTotal As Integer
    Private _Mensagem As String

    Public Sub New(ByVal parIdentificadorDeProgressoParcial As Integer, ByVal parTrabalhoConcluido As Integer, ByVal parTrabalhoTotal As Integer, ByVal parMensagem As String)
        _IdentificadorDeProgressoParcial = parIdentificadorDeProgressoParcial
        _TrabalhoConcluido = parTrabalhoConcluido
        _TrabalhoTotal = parTrabalhoTotal
        _Mensagem = parMensagem
    End Sub

    ''' <summary>Which bar the progress belongs to (1 or 2).</summary>
    Public ReadOnly Property IdentificadorDeProgressoParcial As Integer
        Get
            Return _IdentificadorDeProgressoParcial
        End Get
    End Property

    Public ReadOnly Property Mensagem As String
        Get
            Return _Mensagem
        End Get
    End Property

    ''' <summary>
    ''' Work done as a whole percentage of the total, kept within 0 to 100; 0 when the total is
    ''' not positive. 3 of 4 gives 75.
    ''' </summary>
    Public ReadOnly Property TrabalhoConcluidoEmPercentagem As Integer
        Get
            If _TrabalhoTotal <= 0 Then Return 0
            Return Math.Max(0, Math.Min(100, CInt(CLng(_TrabalhoConcluido) * 100 \ _TrabalhoTotal)))
        End Get
    End Property
End Class
