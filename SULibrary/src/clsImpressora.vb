Imports System.Drawing
Imports System.Drawing.Printing

''' <summary>
''' The printer as VB6 code drew on it (Printer), under the framework's name Impressora: texts,
''' lines, boxes and pictures placed at CurrentX/CurrentY in ScaleMode's units (twips unless
''' set), kept for the page and sent to the default printer by EndDoc (a PrintDocument; with no
''' printer, EndDoc raises the printing's error).
''' </summary>
Public Class clsImpressora

    Private ReadOnly _pagina As New List(Of Action(Of Graphics))
    Private _scaleMode As Short = 1

    ''' <summary>VB6 ScaleMode: 1 twips, 2 points, 3 pixels, 5 inches, 6 millimetres, 7 centimetres.</summary>
    Public Property ScaleMode As Short
        Get
            Return _scaleMode
        End Get
        Set(value As Short)
            Dim fator = EmPontos(1)
            _scaleMode = value
            CurrentX = CurrentX * fator / EmPontos(1)
            CurrentY = CurrentY * fator / EmPontos(1)
        End Set
    End Property

    Public Property CurrentX As Single
    Public Property CurrentY As Single
    Public Property FontName As String = "Arial"
    Public Property FontSize As Single = 8.25
    Public Property FontBold As Boolean

    ''' <summary>The default printer's name ("" when there is none).</summary>
    Public ReadOnly Property DeviceName As String
        Get
            Try
                Return New PrinterSettings().PrinterName
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>The printable width in ScaleMode's units (an A4 page when no printer says otherwise).</summary>
    Public ReadOnly Property ScaleWidth As Single
        Get
            Return DaPagina(Function(p) p.Width, 827) * 0.72F / EmPontos(1)
        End Get
    End Property

    Public ReadOnly Property ScaleHeight As Single
        Get
            Return DaPagina(Function(p) p.Height, 1169) * 0.72F / EmPontos(1)
        End Get
    End Property

    ' A length of the page's bounds (hundredths of an inch), or the default.
    Private Shared Function DaPagina(ByVal parte As Func(Of Rectangle, Integer), ByVal padrao As Integer) As Integer
        Try
            Return parte(New PrinterSettings().DefaultPageSettings.Bounds)
        Catch ex As Exception
            Return padrao
        End Try
    End Function

    ''' <summary>Points in one unit of ScaleMode (pixels at 96 per inch).</summary>
    Private Function EmPontos(ByVal valor As Single) As Single
        Select Case _scaleMode
            Case 2 : Return valor
            Case 3 : Return valor * 0.75F
            Case 5 : Return valor * 72.0F
            Case 6 : Return valor * 72.0F / 25.4F
            Case 7 : Return valor * 720.0F / 25.4F
            Case Else : Return valor / 20.0F
        End Select
    End Function

    Private Function Fonte() As Font
        Return New Font(FontName, If(FontSize > 0, FontSize, 8.25F), If(FontBold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Point)
    End Function

    ''' <summary>VB6 Print: the text at CurrentX/CurrentY; then the next line's start (parNovaLinha)
    ''' or the end of the text.</summary>
    Public Sub Imprime(ByVal parTexto As String, Optional ByVal parNovaLinha As Boolean = True)
        Dim texto = If(parTexto, "")
        Dim x = EmPontos(CurrentX), y = EmPontos(CurrentY)
        Dim fonte = Me.Fonte()
        _pagina.Add(Sub(g) g.DrawString(texto, fonte, Brushes.Black, x, y, StringFormat.GenericTypographic))
        Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
            g.PageUnit = GraphicsUnit.Point
            Dim tamanho = g.MeasureString(If(texto = "", " ", texto), fonte, PointF.Empty, StringFormat.GenericTypographic)
            If parNovaLinha Then
                CurrentX = 0
                CurrentY += fonte.GetHeight(g) / EmPontos(1)
            Else
                CurrentX += If(texto = "", 0, tamanho.Width) / EmPontos(1)
            End If
        End Using
    End Sub

    ''' <summary>VB6 Line: from (x1, y1) to (x2, y2) — each relative (Step) when its flag says so,
    ''' the first to CurrentX/CurrentY, the second to the first —, in the colour (Integer.MinValue
    ''' for black), as a box (filled when parCheia); CurrentX/CurrentY go to the end.</summary>
    Public Sub Linha(ByVal parPasso1 As Boolean, ByVal parX1 As Single, ByVal parY1 As Single, ByVal parPasso2 As Boolean, ByVal parX2 As Single, ByVal parY2 As Single,
                     Optional ByVal parCor As Integer = Integer.MinValue, Optional ByVal parCaixa As Boolean = False, Optional ByVal parCheia As Boolean = False)
        If parPasso1 Then parX1 += CurrentX : parY1 += CurrentY
        If parPasso2 Then parX2 += parX1 : parY2 += parY1
        Dim cor = If(parCor = Integer.MinValue, Color.Black, ColorTranslator.FromOle(parCor))
        Dim a As New PointF(EmPontos(parX1), EmPontos(parY1)), b As New PointF(EmPontos(parX2), EmPontos(parY2))
        Dim caixa = parCaixa, cheia = parCheia
        _pagina.Add(Sub(g)
                        Dim r = RectangleF.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y))
                        If caixa AndAlso cheia Then
                            Using pincel As New SolidBrush(cor)
                                g.FillRectangle(pincel, r)
                            End Using
                        Else
                            Using caneta As New Pen(cor, 0.5F)
                                If caixa Then g.DrawRectangle(caneta, r.X, r.Y, r.Width, r.Height) Else g.DrawLine(caneta, a, b)
                            End Using
                        End If
                    End Sub)
        CurrentX = parX2
        CurrentY = parY2
    End Sub

    ''' <summary>VB6 PaintPicture: the picture (an Image, or a control's Picture/Image) at (x, y),
    ''' in the width and height given (its own size when 0).</summary>
    Public Sub PaintPicture(ByVal parImagem As Object, ByVal parX As Single, ByVal parY As Single, Optional ByVal parLargura As Single = 0, Optional ByVal parAltura As Single = 0)
        Dim imagem = ImagemDe(parImagem)
        If imagem Is Nothing Then Exit Sub
        Dim copia = CType(imagem.Clone(), Image)
        Dim x = EmPontos(parX), y = EmPontos(parY)
        Dim largura = If(parLargura > 0, EmPontos(parLargura), copia.Width * 0.75F)
        Dim altura = If(parAltura > 0, EmPontos(parAltura), copia.Height * 0.75F)
        _pagina.Add(Sub(g) g.DrawImage(copia, x, y, largura, altura))
    End Sub

    ''' <summary>The picture of an Image, or of a control's Picture (else Image) property.</summary>
    Friend Shared Function ImagemDe(ByVal parOrigem As Object) As Image
        If parOrigem Is Nothing OrElse TypeOf parOrigem Is Image Then Return TryCast(parOrigem, Image)
        For Each nome In {"Picture", "Image"}
            Dim propriedade = parOrigem.GetType().GetProperty(nome, GetType(Image))
            If propriedade IsNot Nothing Then
                Dim imagem = TryCast(propriedade.GetValue(parOrigem), Image)
                If imagem IsNot Nothing Then Return imagem
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>VB6 EndDoc: the page drawn goes to the default printer; the next drawing starts a
    ''' new document at the top.</summary>
    Public Sub EndDoc()
        Dim pagina = _pagina.ToList()
        _pagina.Clear()
        CurrentX = 0
        CurrentY = 0
        If pagina.Count = 0 Then Exit Sub
        Using documento As New PrintDocument()
            AddHandler documento.PrintPage, Sub(s, e)
                                                e.Graphics.PageUnit = GraphicsUnit.Point
                                                For Each passo In pagina
                                                    passo(e.Graphics)
                                                Next
                                            End Sub
            documento.Print()
        End Using
    End Sub
End Class
