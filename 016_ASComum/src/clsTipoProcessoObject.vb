' Carries one process-type entry: an Id that combos store as item data, a process code, a modality
' code and a description. IsTodos looks only at the process code and ignores the modality.
Imports [AS].GridPaginada

Public Class clsTipoProcessoObject
    Public Sub New(pId As Integer, pCodigoTipoProcesso As Short, pCodigoTipoModalidade As Short, pDescricao As String)
        Me.Id = pId
        Me.CodigoTipoProcesso = pCodigoTipoProcesso
        Me.CodigoTipoModalidade = pCodigoTipoModalidade
        Me.Descricao = pDescricao
    End Sub
    <AttributeCampoCombo(True)>
    Public Property Id As Integer
    Public Property CodigoTipoProcesso As Short
    Public Property CodigoTipoModalidade As Short
    <AttributeCampoCombo(False)>
    Public Property Descricao As String
    Public Function IsTodos() As Boolean
        Return CodigoTipoProcesso = enuTipoProcesso.Todos
    End Function
End Class
