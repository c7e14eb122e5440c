' Describes an operation by id, code and text; the import supplies AttributeCampoCombo, which
' marks Codigo with True and Descricao with False.
Imports [AS].Comum

Public Class Operacao

    Public Property Id As Integer
    <AttributeCampoCombo(True)>
    Public Property Codigo As Integer

    <AttributeCampoCombo(False)>
    Public Property Descricao As String

    Public Sub New(id As Integer, codigo As Integer, descricao As String)
        Me.Id = id
        Me.Codigo = codigo
        Me.Descricao = descricao
    End Sub

    Public Sub New()

    End Sub

End Class
