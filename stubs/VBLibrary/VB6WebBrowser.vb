' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>The VB6 WebBrowser as a plain renderer (no browser engine is had under Mono): Navigate
''' loads a local file ("about:blank" an empty page), Document6.Write adds HTML to the page, and the
''' control shows the page's text (tags left out, line and paragraph breaks kept, the body's
''' background colour used).</summary>
Public Class VB6WebBrowser
    Inherits Control

    Private ReadOnly _documento As VB6HTMLDocument

    Public Sub New()
        _documento = New VB6HTMLDocument(Me)
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        BackColor = Color.White
    End Sub

    ''' <summary>The page shown.</summary>
    Public ReadOnly Property Document6 As VB6HTMLDocument
        Get
            Return _documento
        End Get
    End Property

    Public Property LocationURL As String = ""

    Public Sub Navigate(ByVal URL As String)
        LocationURL = If(URL, "")
        Dim arquivo = If(LocationURL.StartsWith("file:", StringComparison.OrdinalIgnoreCase), New Uri(LocationURL).LocalPath, LocationURL)
        _documento.Html = If(IO.File.Exists(arquivo), IO.File.ReadAllText(arquivo), "")
    End Sub

    Friend Sub Mostra()
        Dim cor = Regex.Match(_documento.Html, "background-color\s*:\s*(#[0-9a-fA-F]{6})")
        If cor.Success Then BackColor = ColorTranslator.FromHtml(cor.Groups(1).Value)
        Invalidate()
    End Sub

    ''' <summary>The page's text: no head, style or script, tags left out, entities read.</summary>
    Public ReadOnly Property TextoPagina As String
        Get
            Dim html = Regex.Replace(_documento.Html, "<(head|style|script)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            html = Regex.Replace(html, "<br\s*/?>|</p\s*>|</div\s*>|</tr\s*>|</li\s*>", vbCrLf, RegexOptions.IgnoreCase)
            html = Regex.Replace(html, "<[^>]*>", "")
            Return Net.WebUtility.HtmlDecode(html).Trim()
        End Get
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        TextRenderer.DrawText(e.Graphics, TextoPagina, Font, ClientRectangle, ForeColor, TextFormatFlags.WordBreak Or TextFormatFlags.Left Or TextFormatFlags.Top)
    End Sub
End Class

''' <summary>The document of a VB6WebBrowser: Write adds HTML to it.</summary>
Public Class VB6HTMLDocument
    Private ReadOnly _navegador As VB6WebBrowser
    Private _html As String = ""

    Friend Sub New(ByVal navegador As VB6WebBrowser)
        _navegador = navegador
    End Sub

    Friend Property Html As String
        Get
            Return _html
        End Get
        Set(value As String)
            _html = value
            _navegador.Mostra()
        End Set
    End Property

    Public Sub Write(ByVal Text As String)
        Html = _html & Text
    End Sub
End Class
