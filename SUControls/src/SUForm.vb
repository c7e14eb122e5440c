' Exposes the framework's forms and labels through small interfaces, so code can hold a form as an
' ISUForm or an ISUControl and a label as an ISULabel. Each interface member is a private explicit
' implementation that forwards to the member the class already has, such as Text, Name, Enabled,
' Visible, Tag, Focus, Close or Caption. PrintForm adds a print of the window's image on the
' default printer.
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' The least a caller needs from a form: its caption and a way to close it.
''' </summary>
Public Interface ISUForm
    Property Text As String
    Sub Close()
End Interface

Public Interface ISULabel
    Property Caption As String
End Interface

''' <summary>The framework's form (a VB6 form); a controller may also hold it as a control (its Tag).</summary>
Partial Public Class SUForm
    Inherits VB6Form
    Implements ISUForm, ISUControl

    ''' <summary>
    ''' One private property implements both ISUForm.Text and ISUControl.Text, so a form reached
    ''' through either interface reads and writes the same caption.
    ''' </summary>
    Private Property ISUForm_Text As String Implements ISUForm.Text, ISUControl.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Private Sub ISUForm_Close() Implements ISUForm.Close
        Close()
    End Sub

    Private Property ISUC_Name As String Implements ISUControl.Name
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    Private Property ISUC_Enabled As Boolean Implements ISUControl.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISUC_Visible As Boolean Implements ISUControl.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Property ISUC_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property

    Private Function ISUC_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function

    ''' <summary>VB6 PrintForm: the window's image to the default printer; with no printer, error 482 as VB6 gives.</summary>
    Public Sub PrintForm()
        ' Settings created without a printer name refer to the default printer, and IsValid tells
        ' whether that printer exists.
        Dim configuracao As New Drawing.Printing.PrinterSettings()
        If Not configuracao.IsValid Then Err.Raise(482, Name, "Erro de impressora")
        ' The bitmap takes the size of Bounds, the whole window with its frame, and DrawToBitmap
        ' renders the window into it at that size.
        Using imagem As New Drawing.Bitmap(Bounds.Width, Bounds.Height)
            DrawToBitmap(imagem, New Drawing.Rectangle(Drawing.Point.Empty, Bounds.Size))
            Using documento As New Drawing.Printing.PrintDocument With {.PrinterSettings = configuracao}
                ' The page handler draws the picture at its own size, starting at the top-left
                ' corner of the page margins, and asks for no more pages, so the print is one
                ' page.
                AddHandler documento.PrintPage, Sub(s, e) e.Graphics.DrawImage(imagem, e.MarginBounds.Location)
                documento.Print()
            End Using
        End Using
    End Sub
End Class

Partial Public Class SULabel
    Implements ISULabel

    ''' <summary>
    ''' SULabel gets ISULabel by forwarding Caption to the label's own Caption.
    ''' </summary>
    Private Property ISULabel_Caption As String Implements ISULabel.Caption
        Get
            Return Caption
        End Get
        Set(value As String)
            Caption = value
        End Set
    End Property
End Class
