Imports Torravo.AdmDados.Common.DAO

Namespace GPComum
''' <summary>
''' Plain property holder. InTransferencia is held as a String, not a Boolean.
''' </summary>
Public Class TransferenciaFuncionario

#Region " Propriedades "

    Public Property CdMatricula() As Integer


    Public Property SqContrato() As Integer


    Public Property InTransferencia() As String


    Public Property DtTransferencia() As Date
#End Region

End Class
End Namespace
