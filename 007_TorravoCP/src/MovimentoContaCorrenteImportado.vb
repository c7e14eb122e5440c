''' <summary>
''' Classe especializada em Movimentos Importados
''' </summary>
''' <remarks></remarks>
Public Class MovimentoContaCorrenteImportado
    Inherits MovimentoContaCorrente
    ''' <summary>
    ''' Status 6 equals cStatusImportado, the status that the imported-movement delete removes.
    ''' </summary>
    Public Sub New()
        _TipoConta = enumContaCorrente.MSC
        _idStatus = 6
        _dtAtual = Now
    End Sub
End Class
