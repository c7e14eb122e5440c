''' <summary>
''' Bundles a UG code with a report module; the constructor sets both and there is no parameterless
''' one.
''' </summary>
Public Class ParametroAutenticacaoWebService

    Public Property CdUnidadeGestora As Integer
    Public Property ModuloPrestacaoContas As ESfingeConstantes.ModuloPrestacaoContasTCE

    Public Sub New(CdUnidadeGestora As Integer, Modulo As ESfingeConstantes.ModuloPrestacaoContasTCE)
        Me.CdUnidadeGestora = CdUnidadeGestora
        Me.ModuloPrestacaoContas = Modulo
    End Sub
End Class
