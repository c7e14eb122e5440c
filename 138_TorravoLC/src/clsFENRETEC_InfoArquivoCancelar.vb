''' <summary>
''' Cancellation initialization info, adding the justification text to the base info.
''' </summary>
Public Class clsFENRETEC_InfoArquivoCancelar : Inherits clsFENRETEC_InfoArquivo
   Public Property Justificativa As String
End Class
