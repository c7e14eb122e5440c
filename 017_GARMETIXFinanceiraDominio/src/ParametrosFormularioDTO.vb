''' <summary>
''' Holds UnidadeGestora, DataVigencia and IdFormularioGerador, names that ConfiguracaoFormulario
''' also exposes.
''' </summary>
Public Class ParametrosFormularioDTO

    Public Property UnidadeGestora As Integer
    Public Property DataVigencia As Date
    Public Property IdFormularioGerador As Integer

End Class
