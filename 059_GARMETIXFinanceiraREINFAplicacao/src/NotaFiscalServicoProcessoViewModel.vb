''' <summary>
''' Plain data holder of four Int32 identifiers and two strings, using auto-implemented properties
''' with no logic.
''' </summary>
Public Class NotaFiscalServicoProcessoViewModel

    Public Property ID() As Int32
    Public Property ID_NOTA_FISCAL_SERVICO() As Int32
    Public Property ID_PROCESSO_REINF() As Int32
    Public Property TIPO_PROCESSO() As Int32
    Public Property NR_PROCESSO() As String
    Public Property ID_SUSPENSAO() As String
End Class
