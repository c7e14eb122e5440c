' Represents one message with a severity (Erro or Aviso) and a free-text description. A display
' label is derived from the severity, and a List subclass groups several messages.
Option Strict On
Option Explicit On

Public Class clsPC_CriticaBase

    Private Const ERRO As String = "Erro"
    Private Const AVISO As String = "Aviso"

    Public Enum enuTipoOcorrencia

        Erro = 1
        Aviso = 2

    End Enum

    Public Sub New(tipo As enuTipoOcorrencia, descricao As String)

        Me.Tipo = tipo
        Me.Descricao = descricao

    End Sub

    Public Property Tipo As enuTipoOcorrencia
    Public Property Descricao As String

    Public ReadOnly Property DescriçãoTipo As String
        Get
            ' Any Tipo other than Erro yields the Aviso label, and so does an undefined value such
            ' as 0.
            If Me.Tipo = enuTipoOcorrencia.Erro Then
                Return ERRO
            Else
                Return AVISO
            End If
        End Get
    End Property

End Class

Public Class clsPC_ListaCriticasBase
    Inherits List(Of clsPC_CriticaBase)
End Class
