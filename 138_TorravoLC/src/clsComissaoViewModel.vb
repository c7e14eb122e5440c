''' <summary>
''' Carries a comissão's type code, its members container and a flag for whether a message should be
''' shown, as freely settable properties with no validation. The parameterless constructor leaves
''' them as Nothing, Nothing and False. The three-argument constructor assigns each one directly.
''' </summary>
Public Class clsComissaoViewModel
    Private _tipoComissao As String
    Private _integrantesComissao As SULibrary.clsContainer
    Private _exibirMensagem As Boolean

    Public Property tipoComissao As String
        Get
            Return _tipoComissao
        End Get
        Set(value As String)
            _tipoComissao = value
        End Set
    End Property

    Public Property integrantesComissao As SULibrary.clsContainer
        Get
            Return _integrantesComissao
        End Get
        Set(value As SULibrary.clsContainer)
            _integrantesComissao = value
        End Set
    End Property

    Public Property exibirMensagem As Boolean
        Get
            Return _exibirMensagem
        End Get
        Set(value As Boolean)
            _exibirMensagem = value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(tipoComissao As String, integrantesComissao As SULibrary.clsContainer, exibirMensagem As Boolean)
        _tipoComissao = tipoComissao
        _integrantesComissao = integrantesComissao
        _exibirMensagem = exibirMensagem
    End Sub

End Class
