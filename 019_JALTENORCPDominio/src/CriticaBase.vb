''' <summary>
''' Holds one validation finding as a type, error or warning, plus free text; DescriçãoTipo turns
''' the type into a label, treating any value other than Erro as a warning.
''' </summary>
Public Class CriticaBase

    Const ERRO As String = "Erro"
    Const AVISO As String = "Aviso"
    Public Enum enuTipoOcorrencia
        Erro = 1
        Aviso = 2
    End Enum

    Public Property Tipo As enuTipoOcorrencia
    Public Property Descricao As String

    Public Sub New(tipo As enuTipoOcorrencia, descricao As String)
        Me.Tipo = tipo
        Me.Descricao = descricao
    End Sub

    Public ReadOnly Property DescriçãoTipo As String
        Get
            If Tipo = enuTipoOcorrencia.Erro Then
                Return ERRO
            Else
                Return AVISO
            End If
        End Get
    End Property

End Class
