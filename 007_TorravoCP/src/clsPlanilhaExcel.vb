''' <summary>
''' Reads an Excel workbook through late-bound COM automation and exposes its sheet names, page
''' orientation, cell values and font sizes through clsPlanilha. Carrega must run first to start
''' Excel and open the file. SelecionaPlanilha or SelecionaPlanilhaPorNome must then set the current
''' sheet before any cell read. Finaliza closes the workbook without saving and quits Excel.
''' </summary>
Public Class clsPlanilhaExcel
    Implements clsPlanilha

    ''' <summary>
    ''' These fields are untyped, so each Excel member call is resolved at run time.
    ''' </summary>
    Private glfExcel
    Private glfWorkBook
    Private glfWorkSheet

    Private Sub clsPlanilha_Carrega(ByVal parArquivo As String) Implements clsPlanilha.Carrega
        glfExcel = VBLibrary.VB6Methods.CreateObject6("Excel.Application", "")

        glfWorkBook = glfExcel.Workbooks.open(parArquivo)
    End Sub

    Private Sub clsPlanilha_Finaliza() Implements clsPlanilha.Finaliza
        ' False closes without saving, so Excel raises no save prompt.
        glfWorkBook.Close(False)
        glfWorkBook = Nothing

        glfExcel.Quit()
        glfExcel = Nothing
    End Sub

    Private Function clsPlanilha_NomePlanilha(ByVal parIndice As Short) As String Implements clsPlanilha.NomePlanilha
        ' Excel's Sheets collection is 1-based, so 1 is the first sheet.
        Return glfWorkBook.Sheets(parIndice).Name
    End Function

    Private Function clsPlanilha_OrientacaoPlanilha(ByVal parIndice As Short) As Short Implements clsPlanilha.OrientacaoPlanilha
        Return glfWorkBook.Sheets(parIndice).PageSetup.Orientation
    End Function

    Private Sub clsPlanilha_SelecionaPlanilha(ByVal parIndice As Short) Implements clsPlanilha.SelecionaPlanilha
        glfWorkSheet = glfWorkBook.Sheets(parIndice)
    End Sub

    Private Sub clsPlanilha_SelecionaPlanilhaPorNome(ByVal parNome As String) Implements clsPlanilha.SelecionaPlanilhaPorNome
        glfWorkSheet = glfWorkBook.Sheets(parNome)
    End Sub

    Private Function clsPlanilha_TamanhoFonteCelula(ByVal parLinha As Short, ByVal parColuna As Short) As Short Implements clsPlanilha.TamanhoFonteCelula
        Return glfWorkSheet.Cells(parLinha, parColuna).Font.Size
    End Function

    Private Function clsPlanilha_TotalPlanilhas() As Short Implements clsPlanilha.TotalPlanilhas
        Return glfWorkBook.Sheets.Count
    End Function

    Private Function clsPlanilha_ValorCelula(ByVal parLinha As Short, ByVal parColuna As Short) As String Implements clsPlanilha.ValorCelula
        Return glfWorkSheet.Cells(parLinha, parColuna).Value
    End Function
End Class
