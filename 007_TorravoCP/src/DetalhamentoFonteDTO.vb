''' <summary>
''' Holds one PPACodigoAplicacao row as read by DetalhamentoFonteDAO: year, code text, name and two
''' ids; Copia overwrites all five fields from another instance.
''' </summary>
Public Class DetalhamentoFonteDTO

    Public cdAplicacao As String = ""
    Public dtAnoExercicio As Int16
    Public idAplicacao As Int16
    Public nmAplicacao As String = ""
    Public idCodigoAplicacao As Int32

    Public Function Copia(parOrigem As DetalhamentoFonteDTO) As Object
        Me.cdAplicacao = parOrigem.cdAplicacao
        Me.nmAplicacao = parOrigem.nmAplicacao
        Me.idAplicacao = parOrigem.idAplicacao
        Me.dtAnoExercicio = parOrigem.dtAnoExercicio
        Me.idCodigoAplicacao = parOrigem.idCodigoAplicacao
    End Function

End Class
