''' <summary>
''' Implements clsTriggerTCE_GPCP with no work of its own. Init ignores its arguments, and every
''' other member returns a fixed answer.
''' </summary>
Public Class clsTriggerTCE_GPCPClass
    Implements clsTriggerTCE_GPCP

    Public Sub New()

    End Sub

    Public Sub Init(ByRef pardtCompetencia As String, ByRef parnrArquivo As Short, ByRef pardtMovimento As String, ByRef parTipoIntegracao As String, ByRef partpCalculo As Short) Implements clsTriggerTCE_GPCP.Init

    End Sub

    Public Function GeraRegistro11() As Boolean Implements clsTriggerTCE_GPCP.GeraRegistro11
        Return True
    End Function

    Public Function GeraRegistro12() As Boolean Implements clsTriggerTCE_GPCP.GeraRegistro12
        Return True
    End Function

    ''' <summary>
    ''' HabilitaMenuES is the only member here that answers False.
    ''' </summary>
    Public Function HabilitaMenuES() As Boolean Implements clsTriggerTCE_GPCP.HabilitaMenuES
        Return False
    End Function

    ''' <summary>
    ''' Critica returns an empty string.
    ''' </summary>
    Public Function Critica() As String Implements clsTriggerTCE_GPCP.Critica
        Return ""
    End Function

    Public Function ValidacaoSeMovimentoEhValido() As Boolean Implements clsTriggerTCE_GPCP.ValidacaoSeMovimentoEhValido
        Return True
    End Function
End Class
