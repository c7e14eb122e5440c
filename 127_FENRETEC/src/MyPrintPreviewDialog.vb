' Replaces the stock print button of the print preview dialog with one that sets A4 paper and asks
' for a printer before printing. The constructor reads the base dialog's private tool strip and
' print button through reflection, hides the stock button and rebuilds the strip so the new button
' comes first. One ItemClicked handler on the strip then acts only when the new button is the
' clicked item.
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Linq

Partial Public Class MyPrintPreviewDialog
    Inherits PrintPreviewDialog

    Private myPrintButton As ToolStripButton
    Public Sub New()

        Dim dialogType = GetType(PrintPreviewDialog)
        ' Both lookups go by field name, so they depend on the base class having fields with
        ' exactly these names. If either is absent, GetField returns Nothing and the GetValue
        ' calls below fail.
        Dim toolBar1Field = dialogType.GetField("toolStrip1", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim printButtonField = dialogType.GetField("printToolStripButton", BindingFlags.NonPublic Or BindingFlags.Instance)

        Dim toolStrip = DirectCast(toolBar1Field.GetValue(Me), ToolStrip)
        Dim printButton = DirectCast(printButtonField.GetValue(Me), ToolStripButton)

        printButton.Visible = False

        myPrintButton = New ToolStripButton()
        myPrintButton.ToolTipText = printButton.ToolTipText
        myPrintButton.ImageIndex = 0

        ' The items are copied out before Clear so the stock items can be added back after the new
        ' button, which puts that button at index 0.
        Dim array(toolStrip.Items.Count - 1) As ToolStripItem

        For i As Integer = 0 To array.Length - 1

            array(i) = toolStrip.Items(i)

        Next

        toolStrip.Items.Clear()

        toolStrip.Items.Add(myPrintButton)

        For i As Integer = 0 To array.Length - 1

            toolStrip.Items.Add(array(i))

        Next

        AddHandler toolStrip.ItemClicked, New ToolStripItemClickedEventHandler(AddressOf toolBar1_Click)

    End Sub

    Private Sub toolBar1_Click(ByVal sender As Object, ByVal eventargs As ToolStripItemClickedEventArgs)

        If eventargs.ClickedItem Is myPrintButton Then

            Dim printDialog As New PrintDialog()
            Dim printVar As New PrinterSettings()
            ' First throws if the default printer lists no A4 paper size.
            Dim tamanhoPaginaA4 = printVar.PaperSizes.Cast(Of PaperSize)().First(Function(size) size.Kind = PaperKind.A4)
            Document.DefaultPageSettings.PaperSize = tamanhoPaginaA4
            printDialog.Document = Document

            If printDialog.ShowDialog() = DialogResult.OK Then

                Document.Print()

            End If
        End If

    End Sub
End Class
