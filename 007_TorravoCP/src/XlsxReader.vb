' Reads rows from a spreadsheet file into nested Collections, one inner Collection per row holding
' the requested columns in order. The constructor picks a planilha type and loads the file.
' Callers then select a sheet by name or number and read from a start row. Reading stops at the
' first row whose first requested column is empty. For CSV, row and column indices are shifted
' down by one before reading, and Fechar finishes the underlying planilha.
Imports Microsoft.Office.Interop.Excel


Public Class XlsxReader

    Private glbPlanilha As clsPlanilha
    Private glbTipoPlanilha As Int16


    Public Sub New(ByVal parFullPath As String)

        ' The type is chosen before loading because it decides which planilha object
        ' CarregaPlanilhaPorTipo creates.
        glbTipoPlanilha = BuscaTipoPlanilha()

        glbPlanilha = CarregaPlanilhaPorTipo(glbTipoPlanilha)
        glbPlanilha.Carrega(parFullPath)

    End Sub


    Public Function lePlanilhaPorNome(ByVal parSheet As String, ByVal parLinhaInicial As Int16, ParamArray parColunas() As Int16) As Collection
        glbPlanilha.SelecionaPlanilhaPorNome(parSheet)
        Return lePlanilha(parLinhaInicial, parColunas)
    End Function

    Public Function lePlanilhaPorNumero(ByVal parSheet As Int16, ByVal parLinhaInicial As Int16, ParamArray parColunas() As Int16) As Collection
        glbPlanilha.SelecionaPlanilha(parSheet)
        Return lePlanilha(parLinhaInicial, parColunas)
    End Function


    Private Function lePlanilha(ByVal parLinhaInicial As Int16, ParamArray parColunas() As Int16) As Collection

        ' Adjusts the ByRef arguments in place. For CSV, start row 2 with columns 1 and 3 becomes
        ' row 1 with columns 0 and 2.
        AjustaIndicesPorTipoPlanilha(parLinhaInicial, parColunas)

        lePlanilha = New Collection

        Dim lsbLinha, lsbColuna As Int16
        Dim lclLinha As Collection

        ' Int16.MaxValue only caps the loop; the empty-cell check on the first requested column is
        ' what ends it.
        For lsbLinha = parLinhaInicial To Int16.MaxValue

            If String.IsNullOrEmpty(glbPlanilha.ValorCelula(lsbLinha, parColunas(0))) Then
                Exit For
            End If

            lclLinha = New Collection

            For Each lsbColuna In parColunas
                lclLinha.Add(CObj(glbPlanilha.ValorCelula(lsbLinha, lsbColuna)))
            Next

            lePlanilha.Add(lclLinha)
        Next

    End Function

    Private Sub AjustaIndicesPorTipoPlanilha(ByRef parLinhaInicial As Int16, ByRef parColunas() As Int16)

        If glbTipoPlanilha = EnumTipoPlanilha.CSV Then

            ' Deslocaento de linha e colunas para o modelo CSV
            parLinhaInicial = parLinhaInicial - 1

            For lsbIndiceColuna = 0 To parColunas.Length - 1
                parColunas(lsbIndiceColuna) = parColunas(lsbIndiceColuna) - 1
            Next

        End If

    End Sub

    Public Sub Fechar()
        glbPlanilha.Finaliza()
    End Sub

End Class
