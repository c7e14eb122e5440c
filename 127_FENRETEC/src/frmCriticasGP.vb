' Shows a list of Critica records in a grid and turns the same records into plain text for export
' to a file or for printing. GetText builds that text each time it is called, so the file, the
' preview and the printed pages reflect the list at that moment. Printing runs through shared
' fields: BeginPrint rebuilds the text and the reader, and each PrintPage call keeps reading lines
' from that reader where the previous page stopped.
Imports System.IO

Public Class frmCriticasGP
    Public listaCritica As New List(Of Critica.Critica)

    Private Sub frmCriticasGP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With an empty list the grid stays unbound and the window keeps its normal size.
        If listaCritica.Count > 0 Then
            grdCritica.DataSource = listaCritica
            grdCritica.AutoGenerateColumns = False
            Me.WindowState = FormWindowState.Maximized
            Me.Icon = Me.Icon
        End If
    End Sub

    Public Sub ImprimeRelatorio()
        grdCritica.DataSource = listaCritica
        Me.Text = "Relatório de Críticas"
    End Sub

    ''' <summary>
    ''' Shared with the print handlers; the reader's position carries over from one page to the next
    ''' within a single run.
    ''' </summary>
    Dim textToPrint As String
    Dim reader As StringReader

    ''' <summary>
    ''' Returns an empty builder for a null or empty list, so an export then writes an empty file;
    ''' otherwise it gives a title, two blank lines and one line per record with its file and
    ''' message.
    ''' </summary>
    Private Function GetText() As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder
        If listaCritica IsNot Nothing AndAlso listaCritica.Count > 0 Then
            sb.AppendLine("Relatório de Críticas.")
            sb.AppendLine(" ")
            sb.AppendLine(" ")
            For Each item In listaCritica
                Dim bloco = String.Format("ARQUIVO : {0}  CRÍTICA : {1}", item.Arquivo, item.Mensagem)
                sb.AppendLine(bloco)
            Next
        End If
        Return sb
    End Function

    Private Sub ExportarParaTXT(ByVal diretorio As String)
        ' WriteAllText replaces any existing file at that path.
        System.IO.File.WriteAllText(diretorio, GetText.ToString)
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Dim folderDiag As New FolderBrowserDialog()
        ' Cancelling the folder dialog writes nothing.
        If folderDiag.ShowDialog() <> DialogResult.OK Then Return

        Dim diretorio = folderDiag.SelectedPath + "\\RelatorioCritica.txt"
        ExportarParaTXT(diretorio)

    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        textToPrint = GetText.ToString
        reader = New StringReader(textToPrint)
        PrintDocument1.DocumentName = "Relatório de Críticas"
        If MessageBox.Show("Deseja imprimir?", "Questionamento", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then


            Dim printDiag As New MyPrintPreviewDialog

            printDiag.WindowState = FormWindowState.Maximized
            printDiag.ShowIcon = False
            printDiag.Document = PrintDocument1
            ' Landscape is set on both the document's and the printer's default page settings.
            printDiag.Document.DefaultPageSettings.Landscape = True
            printDiag.Document.PrinterSettings.DefaultPageSettings.Landscape = True
            printDiag.ShowDialog()
        End If
    End Sub
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As Printing.PrintEventArgs) Handles _
PrintDocument1.BeginPrint
        ' Rebuilding the reader here makes every preview or print run start again from the first
        ' line.
        PrintDocument1.OriginAtMargins = False
        textToPrint = GetText.ToString
        reader = New StringReader(textToPrint)
    End Sub

    Private Sub PrintDocument1_PrintPage_1(sender As Object, e As Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim BaseLine As Single = 0
        Dim YPosition As Single = 0
        Dim count As Integer = 0
        '''' Add the Left margin to the LeftMargin variable to 
        '''' set it to the position of the page's left margin.
        Dim LeftMargin As Single = e.MarginBounds.Left
        Dim TopMargin As Single = e.MarginBounds.Top
        Dim line As String = Nothing

        Dim printFont As New Font("Courier New", 7)
        Dim myBrush As New SolidBrush(System.Drawing.Color.Black)

        '''' Each line block is the current FontHeight multiplied by 
        '''' the number of the current line in the message.
        BaseLine = e.MarginBounds.Height / printFont.GetHeight(e.Graphics)
        YPosition = TopMargin + (count * printFont.GetHeight(e.Graphics))

        Do While count < BaseLine
            line = reader.ReadLine
            Dim r As New RectangleF(New PointF(LeftMargin, YPosition), New SizeF(e.MarginBounds.Right - e.MarginBounds.Left, System.Convert.ToInt32(e.Graphics.MeasureString(line, printFont).Height)))
            YPosition += System.Convert.ToInt32(e.Graphics.MeasureString(line, printFont).Height)
            Dim newSize As New SizeF
            newSize = e.Graphics.MeasureString(line, printFont, CInt(r.Width))
            Dim ulcPoint As New PointF(r.X, r.Y)
            e.Graphics.DrawString(line, printFont, myBrush, New RectangleF(ulcPoint, newSize), StringFormat.GenericTypographic)

            YPosition += newSize.Height
            count += 1
        Loop
        ' Once the reader is exhausted, ReadLine gives Nothing and the document ends; otherwise
        ' another page is requested, which continues from the reader's current position.
        If line IsNot Nothing Then e.HasMorePages = True Else e.HasMorePages = False
        myBrush.Dispose()
    End Sub

End Class
