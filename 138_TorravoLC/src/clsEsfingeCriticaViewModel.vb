' Holds the rows of the criticism grid. clsCritica is one row, filled whole by its constructor,
' and clsListaCritica is a List of those rows under its own name. Every cell is a String, so
' process, contract and unit codes come in as text.
Imports [AS].GridPaginada
Imports Torravo.AS

''' <summary>
''' The criticism screen's rows (frmESfingeCriticas): one per criticism of a subject, with the
''' process, contract and addendum it concerns, as clsESfingeCriticasController fills them from
''' clsFENRETEC_Critica; the grid's columns come from each property's attribute.
''' </summary>
Public Class clsEsfingeCriticaViewModel

    ''' <summary>
    ''' Adds no members to List(Of clsCritica); it only gives the list a type name of its own.
    ''' </summary>
    Public Class clsListaCritica
        Inherits List(Of clsCritica)
    End Class

    Public Class clsCritica
        ''' <summary>
        ''' The parameter order follows the column order; critica fills MsgCritica, the column
        ''' headed Crítica.
        ''' </summary>
        Public Sub New(ByVal evento As String, ByVal tipo As String, ByVal processo As String, ByVal ugProcesso As String,
                       ByVal contrato As String, ByVal ugContrato As String, ByVal aditivo As String, ByVal critica As String)
            Me.Evento = evento
            Me.Tipo = tipo
            Me.Processo = processo
            Me.UGProcesso = ugProcesso
            Me.Contrato = contrato
            Me.UGContrato = ugContrato
            Me.Aditivo = aditivo
            Me.MsgCritica = critica
        End Sub

        <clsASColuna("Evento", Tamanho:=30)> Public Property Evento As String
        <clsASColuna("Tipo", Tamanho:=8)> Public Property Tipo As String
        ''' <summary>
        ''' The code columns (process, units, contract and addendum) are right-aligned; Evento, Tipo
        ''' and Crítica keep the default alignment.
        ''' </summary>
        <clsASColuna("Processo", Tamanho:=10, Alinhamento:=enuAlinhamentoGridPaginada.Direita)> Public Property Processo As String
        <clsASColuna("UG Processo", Tamanho:=8, Alinhamento:=enuAlinhamentoGridPaginada.Direita)> Public Property UGProcesso As String
        <clsASColuna("Contrato", Tamanho:=10, Alinhamento:=enuAlinhamentoGridPaginada.Direita)> Public Property Contrato As String
        <clsASColuna("UG Contrato", Tamanho:=8, Alinhamento:=enuAlinhamentoGridPaginada.Direita)> Public Property UGContrato As String
        <clsASColuna("Aditivo", Tamanho:=6, Alinhamento:=enuAlinhamentoGridPaginada.Direita)> Public Property Aditivo As String
        <clsASColuna("Crítica", Tamanho:=20)> Public Property MsgCritica As String
    End Class

End Class
