''' <summary>
''' Adds Ug, Empenho, Sequencia and DescricaoEvento to a finding; the constructor leaves these for
''' the caller to set.
''' </summary>
Public Class CriticaGeracao
    Inherits CriticaBase

    Public Property Ug As Short
    Public Property Empenho As String
    Public Property Sequencia As Long

    Public Property DescricaoEvento As String


    Public Sub New(tipo As enuTipoOcorrencia, descricao As String)
        MyBase.New(tipo, descricao)
    End Sub

End Class
