' Drives a running Microsoft Excel instance through late-bound COM automation to read and write
' cells of a workbook. Abrir creates the Excel application and opens the workbook once, and the
' other members then act on glfXLW. Cell access goes through Application.Cells, which means the
' sheet currently active in Excel, so PosicionarAba must be called first to target a given sheet.
' Fechar closes the workbook, quits Excel and releases both COM references so that the Excel
' process can end.
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports System.Runtime.InteropServices

Public Class ManipulacaoPlanilhasExcelServico
    Implements IManipulacaoPlanilhasServico

    ''' <summary>
    ''' Late-bound Excel Application and Workbook objects; both are Nothing until Abrir runs and are
    ''' set back to Nothing by Fechar.
    ''' </summary>
    Private glfXL As Object
    Private glfXLW As Object

    ''' <summary>
    ''' Releases no COM objects; Excel stays open until Fechar is called.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Sheets are addressed by Excel's 1-based index; the view model carries the sheet's name,
    ''' index and visibility.
    ''' </summary>
    Public ReadOnly Property Aba(ByVal parAba As Short) As AbaPlanilhaViewModel
        Get
            Return New AbaPlanilhaViewModel(glfXLW.Sheets.Item(parAba).Name,
                         glfXLW.Sheets.Item(parAba).Index,
                         CBool(glfXLW.Sheets.Item(parAba).Visible))
        End Get
    End Property

    ''' <summary>
    ''' A cell counts as editable only when it has no formula and is not locked. For example, a
    ''' locked constant cell yields False.
    ''' </summary>
    Public Function ObterCelula(ByVal parLinha As Int32, ByVal parColuna As Int32) As CelulaPlanilhaViewModel _
        Implements IManipulacaoPlanilhasServico.ObterCelula
        Return New CelulaPlanilhaViewModel(glfXLW.Application.Cells(parLinha, parColuna),
             CBool(Not glfXLW.Application.Cells(parLinha, parColuna).HasFormula AndAlso
                   Not glfXLW.Application.Cells(parLinha, parColuna).Locked))
    End Function

    Public Sub AtualizarCelula(ByVal parLinha As Int32, ByVal parColuna As Int32, ByVal parValor As Object) _
        Implements IManipulacaoPlanilhasServico.AtualizarCelula
        ' Writes to the cell on whichever sheet is active in Excel.
        glfXLW.Application.Cells(parLinha, parColuna).Value = parValor
    End Sub

    Public ReadOnly Property TotalAbas As Integer Implements IManipulacaoPlanilhasServico.TotalAbas
        Get
            Return glfXLW.Sheets.Count
        End Get
    End Property

    Public Sub PosicionarAba(ByVal parAbaPlanilha As Short) Implements IManipulacaoPlanilhasServico.PosicionarAba
        glfXLW.Sheets(parAbaPlanilha).Select()
    End Sub

    ''' <summary>
    ''' ReleaseComObject returns the remaining reference count, so the loop repeats until that count
    ''' reaches zero; any exception is swallowed.
    ''' </summary>
    Private Sub NAR(ByVal o As Object)
        Dim gcMemoryCollected As Int64
        Try
            Do
                gcMemoryCollected = Marshal.ReleaseComObject(o)
            Loop While (gcMemoryCollected > 0)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

    Public Function Abrir(ByVal parCaminho As String, ByRef parMensagem As String) As Boolean _
        Implements IManipulacaoPlanilhasServico.Abrir

        Try
            ' Only the first call opens a file; later calls made while a workbook is open return
            ' True without opening parCaminho.
            If glfXL Is Nothing Then
                glfXL = VB6Methods.CreateObject6("Excel.Application", "")
                glfXLW = glfXL.Workbooks.Add
                Me.glfXLW = glfXL.Workbooks.Open(parCaminho)
                ' Selects the first sheet so the cell members start on it.
                glfXLW.Sheets(1).Select()
            End If
            Return True
        Catch ex As Exception
            parMensagem = "Não foi possível abrir o arquivo " & parCaminho & vbNewLine & vbNewLine
            parMensagem = parMensagem &
                          "Verifique se o Microsoft Excel está instalado e se o seu usuário possui permissão de acesso a esse diretório/arquivo."
            Return False
        End Try
    End Function

    Public Function Fechar(ByVal parSalvarAlteracoes As Boolean) As Boolean Implements IManipulacaoPlanilhasServico.Fechar

        Try
            If glfXLW IsNot Nothing Then
                ' The workbook is closed and released before Excel is told to quit.
                glfXLW.Close(parSalvarAlteracoes)
                NAR(glfXLW)
                glfXLW = Nothing
            End If
            If glfXL IsNot Nothing Then
                glfXL.Quit
                NAR(glfXL)
                glfXL = Nothing
            End If
            ' Forcing a collection and waiting for finalizers lets the remaining runtime callable
            ' wrappers release Excel.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            Return True
        Catch ex As Exception
            sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

End Class
