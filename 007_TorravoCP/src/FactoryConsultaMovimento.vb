''' <summary>
''' Returns a new ConsultaMovimento, typed as IConsultaMovimento, on every call.
''' </summary>
Public Class FactoryConsultaMovimento

    Public Function ObtemConsulta() As IConsultaMovimento
        ObtemConsulta = New ConsultaMovimento
    End Function

End Class
