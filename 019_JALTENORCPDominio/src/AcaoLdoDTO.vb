''' <summary>
''' Carries one action's destination code, project-activity code, Int32 identifier and its list of
''' MetaPrioridadeDTO entries.
''' </summary>
Public Class AcaoLdoDTO
    Public Property cdDestino As Integer
    Public Property cdProjetoAtividade As Integer
    Public Property MetaPrioridade As List(Of MetaPrioridadeDTO)
    Public Property IdDPA As Int32
End Class
