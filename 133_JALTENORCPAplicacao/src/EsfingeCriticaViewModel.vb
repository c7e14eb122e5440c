' Holds one crítica row (event, type, UG, sequence, empenho, message) with every value as a
' string. Each property carries a clsASColuna attribute giving its column header and Tamanho, and
' the number-like columns are also set to align right.
Imports Torravo.AS

Public Class EsfingeCriticaViewModel
    ''' <summary>
    ''' ug and sequencia arrive as numbers and are turned into text with CStr, so ug 7 becomes "7"
    ''' and sequencia 120 becomes "120".
    ''' </summary>
    Public Sub New(ByVal evento As String, ByVal tipo As String, ByVal ug As Integer, ByVal sequencia As Long, ByVal empenho As String, ByVal critica As String)
        Me.Evento = evento
        Me.Tipo = tipo
        Me.UG = CStr(ug)
        Me.Sequencia = CStr(sequencia)
        Me.Empenho = empenho
        Me.MsgCritica = critica
    End Sub

    <clsASColuna("Evento", Tamanho:=40)> _
    Public Property Evento As String

    <clsASColuna("Tipo", Tamanho:=10)> _
    Public Property Tipo As String

    <clsASColuna("UG ", Tamanho:=12, Alinhamento:=enuAlinhamentoGridPaginada.Direita)> _
    Public Property UG As String

    <clsASColuna("Sequencia", Tamanho:=12, Alinhamento:=enuAlinhamentoGridPaginada.Direita)> _
    Public Property Sequencia As String

    <clsASColuna("Empenho", Tamanho:=12, Alinhamento:=enuAlinhamentoGridPaginada.Direita)> _
    Public Property Empenho As String

    <clsASColuna("Crítica", Tamanho:=20)> _
    Public Property MsgCritica As String

End Class
