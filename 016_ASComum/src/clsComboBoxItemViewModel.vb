''' <summary>
''' Holds a short key and its description for one combo item, tagging the key True and the
''' description False.
''' </summary>
Public Class clsComboBoxItemViewModel

    Sub New(chave As Int16,
            descricao As String)

        Me.Chave = chave
        Me.Descricao = descricao

    End Sub

    <AttributeCampoCombo(True)>
    Public Property Chave As Int16

    <AttributeCampoCombo(False)>
    Public Property Descricao As String

End Class
