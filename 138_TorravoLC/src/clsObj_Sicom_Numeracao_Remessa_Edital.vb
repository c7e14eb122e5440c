' Holds the numbering of one remittance: management unit, reference year and month, an integer
' sequence and a separate text sequence. The full constructor copies each argument unchanged and
' does no range check on the month.
Imports LC.Resources


Public Class clsObj_Sicom_Numeracao_Remessa_Edital
    Public Property glfCodigoUnidadeGestora As Int16
    Public Property glfExercicioReferencia As Int16
    ''' <remarks>Mês de referência em que a remessa será enviada ao TCE (1 - janeiro ... 12 - Dezembro)</remarks>
    Public Property glfMesReferencia As Int16
    Public Property glfSequenciaRemessa As Integer
Public Property glfSequenciaRemessaExterna As String

''' <summary>
''' Leaves every property at its default, which is zero for the numbers and Nothing for the text
''' sequence.
''' </summary>
Public Sub New()

End Sub

Public Sub New(pCodigoUnidadeGestora As Short, pExercicioReferencia As Short, pMesReferencia As Short, pSequenciaRemessa As Integer, pSequenciaRemessaExterna As String)
Me.glfCodigoUnidadeGestora = pCodigoUnidadeGestora
Me.glfExercicioReferencia = pExercicioReferencia
Me.glfMesReferencia = pMesReferencia

Me.glfSequenciaRemessa = pSequenciaRemessa
Me.glfSequenciaRemessaExterna = pSequenciaRemessaExterna
End Sub

End Class
