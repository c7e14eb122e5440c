' Offers the same spreadsheet operations as the Excel automation service, but works on the file
' directly with NPOI, so Excel does not need to be installed. Abrir keeps a read/write FileStream
' open and builds an HSSF or XSSF workbook from it, depending on the file extension. The cell
' members act on the workbook's active sheet, which PosicionarAba changes. Fechar can write the
' workbook back before closing both the workbook and the stream. Callers use 1-based sheet, row
' and column numbers, which the members convert to NPOI's 0-based indexes.
Imports GARMETIX.Financeira.Utils
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel
Imports System.IO
Imports System.Runtime.InteropServices

Public Class ManipulacaoPlanilhasNPOIServico
    Implements IManipulacaoPlanilhasServico

    ''' <summary>
    ''' The values match those that Abrir stores in glTipoArquivo.
    ''' </summary>
    Public Enum EnumTipoArquivo
        XLS = 1
        XLSX = 2
    End Enum

    ''' <summary>
    ''' Wraps a cell value in an object with a Value field before it is handed to
    ''' CelulaPlanilhaViewModel.
    ''' </summary>
    Public Class ValueCom
        Public Value As Object

        Public Sub New()
            Value = Nothing
        End Sub
    End Class

    Private glfXLW As IWorkbook
    ''' <summary>
    ''' Holds 1 for .xls or 2 for .xlsx, as set by Abrir.
    ''' </summary>
    Private glTipoArquivo As Short 'EnumTipoArquivo
    ''' <summary>
    ''' Stays open from Abrir until Fechar; the workbook is read from this stream and may be written
    ''' back to it.
    ''' </summary>
    Private glFile As FileStream
    ''' <summary>
    ''' Kept so that Fechar can recreate the file when glFile can no longer be written.
    ''' </summary>
    Private glPath As String

    Public Sub New()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public ReadOnly Property Aba(ByVal parAba As Short) As AbaPlanilhaViewModel
        Get
            ' Sheet 1 maps to NPOI index 0, while the returned view model keeps the caller's
            ' 1-based number.
            Dim index As Int32 = CType(parAba - 1, Int32)
            Dim sheet As ISheet = glfXLW.GetSheetAt(index)
            Return New AbaPlanilhaViewModel(sheet.SheetName, parAba, Not glfXLW.IsSheetHidden(index))
        End Get
    End Property

    Public Function ObterCelula(ByVal parLinha As Int32, ByVal parColuna As Int32) As CelulaPlanilhaViewModel _
        Implements IManipulacaoPlanilhasServico.ObterCelula

        Dim lngActiveSheet As Int32 = glfXLW.ActiveSheetIndex
        ' For example, row 3, column 2 reads NPOI row 2, cell 1 of the active sheet.
        Dim celula As ICell = glfXLW.GetSheetAt(lngActiveSheet).GetRow(parLinha - 1).GetCell(parColuna - 1)
        Dim valor As New ValueCom() With {.Value = Nothing}
        Dim result As CelulaPlanilhaViewModel

        Select Case celula.CellType
            Case CellType.Numeric
                valor.Value = celula.NumericCellValue
                result = New CelulaPlanilhaViewModel(valor, Editavel(celula))
            Case CellType.String
                valor.Value = celula.StringCellValue
                result = New CelulaPlanilhaViewModel(valor, Editavel(celula))
            Case CellType.Blank
                ' A blank cell's numeric value reads as 0.
                valor.Value = celula.NumericCellValue
                result = New CelulaPlanilhaViewModel(valor, Editavel(celula))
            Case CellType.Formula
                ' The formula is evaluated first so that the cached result type and value are
                ' current before they are read. Only numeric and string results are handled, and a
                ' string result is returned as a rich text value.
                Dim evaluator As IFormulaEvaluator = glfXLW.GetCreationHelper().CreateFormulaEvaluator()
                evaluator.EvaluateFormulaCell(celula)
                Select Case celula.CachedFormulaResultType
                    Case CellType.Numeric
                        valor.Value = celula.NumericCellValue
                    Case CellType.String
                        valor.Value = celula.RichStringCellValue
                    Case Else
                        sugRepassaMensagemExcecao("Resultado de célula com fórmula inválido")
                End Select
                result = New CelulaPlanilhaViewModel(valor, Editavel(celula))
            Case CellType.Error
                sugRepassaMensagemExcecao("Tentando obter valor de célula com erro")
            Case Else
                sugRepassaMensagemExcecao("Tipo de célula não tratado")
        End Select
        Return result
    End Function

    Public Sub AtualizarCelula(ByVal parLinha As Int32, ByVal parColuna As Int32, ByVal parValor As Object) _
        Implements IManipulacaoPlanilhasServico.AtualizarCelula
        Dim lngActiveSheet As Int32 = glfXLW.ActiveSheetIndex
        Dim sheet As ISheet = glfXLW.GetSheetAt(lngActiveSheet)
        Dim celula As ICell = sheet.GetRow(parLinha - 1).GetCell(parColuna - 1)
        Dim valor As Decimal

        ' A null, empty or whitespace value clears the cell by replacing it with a new one of the
        ' same type and style, instead of writing an empty string.
        If String.IsNullOrWhiteSpace(parValor) Then
            subRecriarCelula(sheet.GetRow(parLinha - 1), parColuna, celula)
            Exit Sub
        End If
        ' For numeric, blank and formula cells, text that Decimal.TryParse accepts under the
        ' current culture is stored as a number, so "150" becomes 150; anything else is stored as
        ' text. String cells always receive text.
        Select Case celula.CellType
            Case CellType.Numeric
                If Decimal.TryParse(parValor, valor) Then
                    celula.SetCellValue(valor)
                Else
                    celula.SetCellValue(parValor.ToString())
                End If
            Case CellType.String
                celula.SetCellValue(parValor.ToString())
            Case CellType.Blank
                If Decimal.TryParse(parValor, valor) Then
                    celula.SetCellValue(valor)
                Else
                    celula.SetCellValue(parValor.ToString())
                End If
            Case CellType.Formula
                If Decimal.TryParse(parValor, valor) Then
                    celula.SetCellValue(valor)
                Else
                    celula.SetCellValue(parValor.ToString())
                End If
            Case CellType.Error
                sugRepassaMensagemExcecao("Tentando setar valor em célula com erro")
            Case Else
                sugRepassaMensagemExcecao("Tipo de célula não tratado")
        End Select
    End Sub

    Public ReadOnly Property TotalAbas As Integer Implements IManipulacaoPlanilhasServico.TotalAbas
        Get
            Return glfXLW.NumberOfSheets
        End Get
    End Property

    Public Sub PosicionarAba(ByVal parAbaPlanilha As Short) Implements IManipulacaoPlanilhasServico.PosicionarAba
        ' Sheet 1 becomes active index 0; ObterCelula and AtualizarCelula then read and write that
        ' sheet.
        glfXLW.SetActiveSheet(parAbaPlanilha - 1)
    End Sub

    Public Function Abrir(ByVal parCaminho As String, ByRef parMensagem As String) As Boolean _
        Implements IManipulacaoPlanilhasServico.Abrir
        Try
            ' Only the first call opens a file; a second call made while a workbook is open
            ' returns True without touching parCaminho.
            If glfXLW Is Nothing Then
                glPath = parCaminho
                glFile = New FileStream(parCaminho, FileMode.Open, FileAccess.ReadWrite)
                ' EndsWith is case-sensitive here, so a name ending in ".XLS" returns False
                ' without setting parMensagem. A name ending in ".xlsx" does not end with ".xls",
                ' so the two checks do not overlap.
                If parCaminho.EndsWith(".xls") Then
                    glfXLW = New HSSFWorkbook(glFile)
                    glTipoArquivo = 1
                ElseIf parCaminho.EndsWith(".xlsx") Then
                    glfXLW = New XSSFWorkbook(glFile)
                    glTipoArquivo = 2
                Else
                    Return False
                End If
                ' Makes the first sheet active so the cell members start there.
                glfXLW.SetActiveSheet(0)
            End If
            Return True
        Catch ex As Exception
            parMensagem = "Não foi possível abrir o arquivo " & parCaminho & vbNewLine & vbNewLine
            parMensagem = parMensagem & "Verifique se o arquivo existe ou está aberto e sendo utilizado. "
            Return False
        End Try
    End Function

    Public Function Fechar(ByVal parSalvarAlteracoes As Boolean) As Boolean Implements IManipulacaoPlanilhasServico.Fechar
        Try
            If glfXLW IsNot Nothing Then
                If parSalvarAlteracoes Then
                    ' Recalculation is flagged before writing so that formulas depending on
                    ' changed cells are recomputed when the file is next opened.
                    subRecalcularFormulas()
                    ' If the stream reports that it cannot be written, as a closed FileStream
                    ' does, the file at glPath is recreated and the workbook is written there.
                    ' Otherwise the workbook is written to the open stream.
                    If Not glFile.CanWrite Then
                        Using f As New FileStream(glPath, FileMode.Create, FileAccess.ReadWrite)
                            glfXLW.Write(f)
                        End Using
                    Else
                        glfXLW.Write(glFile)
                    End If
                End If
                ' Closes the workbook and then the stream, and clears glfXLW so that a later Abrir
                ' can open another file.
                glfXLW.Close()
                glFile.Dispose()
                glfXLW = Nothing
            End If
            GC.Collect()
            GC.WaitForPendingFinalizers()
            Return True
        Catch ex As Exception
            sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For example, an unlocked numeric cell is editable, while an unlocked formula cell is not.
    ''' </summary>
    Private Function Editavel(ByVal parCelula As ICell) As Boolean
        Return parCelula.CellType <> CellType.Formula AndAlso Not parCelula.CellStyle.IsLocked
    End Function

    Private Sub subRecalcularFormulas()
        ' The two workbook formats expose the recalculation flag differently: XSSF uses a method
        ' and HSSF uses a property.
        If TypeOf (glfXLW) Is XSSFWorkbook Then
            DirectCast(glfXLW, XSSFWorkbook).SetForceFormulaRecalculation(True)
        Else
            DirectCast(glfXLW, HSSFWorkbook).ForceFormulaRecalculation = True
        End If
    End Sub

    Private Sub subRecriarCelula(ByRef parRow As IRow, ByVal parColuna As Integer, ByVal parCelulaAntiga As ICell)
        Dim styleCelula As ICellStyle = parCelulaAntiga.CellStyle
        ' CreateCell at an occupied column replaces that cell, so the content is dropped while the
        ' original type and style are kept.
        Dim newCell As ICell = parRow.CreateCell(parColuna - 1, parCelulaAntiga.CellType)
        newCell.CellStyle = styleCelula
    End Sub
End Class
