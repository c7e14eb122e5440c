' Implements ISicomGera with empty bodies, so COMPETENCIA reads Nothing,
' CopiaDadosCompetenciaAnterior returns False and Gera does nothing; Cancela is a write-only flag
' reachable only through the class type.
Imports VBLibrary

Class ISicomGeraClass
    Implements ISicomGera

    WriteOnly Property Cancela As Boolean
        Set(parValue As Boolean)

        End Set
    End Property

    Property COMPETENCIA As String Implements ISicomGera.COMPETENCIA
        Get

        End Get
        Set(parDtCompetencia As String)

        End Set
    End Property

    Public Function CopiaDadosCompetenciaAnterior() As Boolean Implements ISicomGera.CopiaDadosCompetenciaAnterior

    End Function

    Public Sub Gera(ByRef parFrm As Object, dadosSelecaoFuncionario As Seleciona) Implements ISicomGera.Gera

    End Sub

End Class
