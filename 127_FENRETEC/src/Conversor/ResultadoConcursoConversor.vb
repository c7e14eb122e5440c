' Copies a contest result into a ResultadoConcursoLayout. It turns the specialty and the board
' type into general-format text and the final grade into four-decimal text.
Imports FENRETEC.Layout

Namespace Conversor

Public Class ResultadoConcursoConversor
    Implements IConversor(Of ResultadoConcurso, ResultadoConcursoLayout)

    Public Function Converter(Item As ResultadoConcurso) As ResultadoConcursoLayout Implements IConversor(Of ResultadoConcurso, ResultadoConcursoLayout).Converter
        Dim dadoLayout = New ResultadoConcursoLayout()
        dadoLayout.idRetorno = Item.IdRetorno
        dadoLayout.numeroEdital = Item.NumeroEdital
        dadoLayout.numeroEspecialidade = Format(Item.numeroEspecialidade, "").ToString
        dadoLayout.numeroInscricao = Item.numeroInscricao
        dadoLayout.tipoQuadro = Format(Item.tipoQuadro, "").ToString
        dadoLayout.codigoCargo = Item.codigoCargo
        dadoLayout.dataInicioVigenciaCargo = Item.dataInicioVigenciaCargo
        dadoLayout.numeroCPF = Item.numeroCPF
        dadoLayout.nomeAprovado = Item.nomeAprovado
        dadoLayout.numeroClassificacao = Item.numeroClassificacao
        ' The disqualification date is always sent empty.
        dadoLayout.dataDesabilitacao = Nothing

        dadoLayout.indicativoPortadorDeficiencia = Item.indicativoPortadorDeficiencia
        ' The "###.0000" format always gives four decimals but no forced leading digit, so 87.5
        ' becomes "87.5000" and 0.25 becomes ".2500".
        dadoLayout.notaFinalAprovado = Item.notaFinalAprovado.ToString("###.0000")

        Return dadoLayout
    End Function

End Class

End Namespace
