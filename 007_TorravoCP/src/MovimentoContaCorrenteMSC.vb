''' <summary>
''' Classe especializada em Movimentos MSC
''' </summary>
''' <remarks></remarks>
Public Class MovimentoContaCorrenteMSC
    Inherits MovimentoContaCorrente
    ''' <summary>
    ''' Status 0, so the imported-movement delete never removes these rows.
    ''' </summary>
    Public Sub New()
        _TipoConta = enumContaCorrente.MSC
        _idStatus = 0
        _dtAtual = Now
    End Sub
End Class
