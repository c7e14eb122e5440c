' Shows help text as HTML in a small modal window with an embedded WebBrowser, placed where the
' caller asks. Every route puts its text on screen through AtualizaTexto, which writes a whole
' HTML page into the browser. The instance routines pass body markup straight in, then set the
' caption and position and open the window modally. The shared ExibeToolTipGenerica creates its
' own instance, can wrap plain text with FormataHtml, and sizes the window to cover its owner
' below a top offset. Errors in the instance routines are shown as a translated message box, while
' the shared route calls ExibeException.
Imports SULibrary.modSULIB
Imports System.Windows.Forms
Imports [AS].Comum.modTrataErrosCompat
Imports VBLibrary

Public Class frmASToolTip

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Opening about:blank first gives an empty page, so the following Write builds the page from
    ''' scratch instead of adding to the previous tooltip's content.
    ''' </summary>
    Public Function AtualizaTexto(parTexto As String) As String
        On Error GoTo TrataErro

        WebBrowser.Navigate("about:blank")
        ' The caller's text goes into the body without escaping, so any tags in it are rendered as
        ' markup.
        WebBrowser.Document6.Write("<html><head><style>body {background-color: #FAFAD2;}</style></head><body>" & parTexto & "</body></html>")

        Exit Function
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function
    ''' <summary>
    ''' Unloads the form when it loses focus, so the tooltip closes as soon as the user moves to
    ''' another control.
    ''' </summary>
    Private Sub Form_Leave()
        On Error GoTo TrataErro

        Call VB6Methods.Unload6(Me)

        Exit Sub
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Private Sub Form_Resize()
        On Error GoTo TrataErro

        ' Keeps the browser inset from the form's edges by fixed margins. For example, a form 4000
        ' wide and 3000 high gives a browser 3780 by 2450. If the form is smaller than the
        ' margins, the negative size raises an error that the handler below reports.
        WebBrowser.Height = Me.Height - 550
        WebBrowser.Width = Me.Width - 220

        Exit Sub
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    ''' <summary>
    ''' Shows fixed help text on the execution type, built as nested HTML lists. The name inserted
    ''' into the first sentence comes from the String.Format argument.
    ''' </summary>
    Public Sub sugExibeToolTipTipoExecucao(parTop As Single, parLeft As Single)
        On Error GoTo TrataErro
        Dim parTexto As String = String.Empty
        parTexto = String.Format("O Tipo de Execução de um lote/item determina como o valor do item será dividido entre as Despesas.  Consequentemente, define como os Pedidos de Empenho, Autorizações de Compra, Ordens de Serviço, Notas de Compras ({0}), Contratos e Termos Aditivos serão emitidos.<br/>", "GARMETIX CM")
        parTexto &= "As opções disponíveis são:<br/>"
        parTexto &= "<ul>"
        parTexto &= "<li>Tipo de Execução Por <b>Quantidade</b>:</li>"
        parTexto &= "<ul>"
        parTexto &= "<li>Neste tipo de execução, o rateio é realizado pela quantidade;</li>"
        parTexto &= "<li>Somente a coluna Quantidade será editável;</li>"
        parTexto &= "<li>Ao informar a quantidade, se o Valor de Cotação do Item for informado, o sistema deverá multiplicar (quantidade x valor) e apresentar o Valor Estimado para a Despesa;</li>"
        parTexto &= "<li>A quantidade total informada para as despesas deverá ser igual à quantidade do item.</li>"
        parTexto &= "</ul>"
        parTexto &= "<li>Tipo de Execução por <b>Valor Fixo</b>:</li>"
        parTexto &= "<ul>"
        parTexto &= "<li> Somente disponível para processos do exercício 2019 e posteriores;"
        parTexto &= "<li>Neste tipo de execução, o rateio é realizado por valor, tendo como base o valor estimado para o lote/item;"
        parTexto &= "<li>Apenas poderá ser utilizado se o Valor de Cotação para o Lote/Item for informado ou caso o processo já tenha sido adjudicado, que neste caso, será utilizado o valor adjudicado para o lote\item como referência da realização do rateio;</li>"
        parTexto &= "<li>Somente a coluna Valor Fixo será editável;</li>"
        parTexto &= "<li>Se o Tipo de Material for ""3 - Obras e Serviços"" e a quantidade for superior à 1 (um), o sistema <b>NÃO</b> deverá permitir a escolha do Tipo de Execução por Valor Fixo;</li>"
        parTexto &= "<li>Para a modalidade de <b>""Concorrência""</b> do tipo <b>""Concessão""</b> <b>NÃO</b> será possível utilizar a opção de Tipo de Execução por <b>""Valor Fixo""</b>;</li>"
        parTexto &= "<li>O rateio do valor independe do tipo de material do lote/item:</li>"
        parTexto &= "<ul>"
        parTexto &= "<li>A quantidade não será relevante para a realização do rateio do valor do lote\item por despesa, não podendo ser alterada;</li>"
        parTexto &= "<li>A distribuição do valor total não terá qualquer reflexo na quantidade cotada ou proposta;</li>"
        parTexto &= "<li>A soma dos valores de rateio de todas as despesas deverá ser igual ao valor total (quantidade x valor cotado/proposto);</li>"
        parTexto &= "</ul>"
        parTexto &= "<li>Os pedidos de empenho deverão ser executados por valor e seu saldo será controlado pelo valor proposto em relação ao valor dos pedidos de empenho);</li>"
        parTexto &= "</ul>"
        parTexto &= "</ul>"
        ' The text and placement are set before Show, because the modal Show does not return until
        ' the window closes.
        Call AtualizaTexto(parTexto)
        Me.Caption = "Tipo de Execução"
        Me.Top = parTop
        Me.Left = parLeft
        Me.Show(vbModal)
        Exit Sub
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub sugExibeToolTipGenerica(parTop As Single, parLeft As Single, parTexto As String, parCaption As String)
        On Error GoTo TrataErro

        Call AtualizaTexto(parTexto)
        Me.Caption = parCaption
        Me.Top = parTop
        Me.Left = parLeft
        Me.Show(vbModal)

        Exit Sub
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Creates and shows a new instance relative to the owner form. Any exception in this sequence
    ''' goes to ExibeException instead of the message box used by the instance routines.
    ''' </summary>
    Public Shared Sub ExibeToolTipGenerica(parTexto As String, parCaption As String, parOwner As Form, parTop As Integer, Optional parReplaceNewLine As Boolean = True, Optional pFormataTexto As Boolean = True)
        Dim oFrmToolTip As New frmASToolTip
        Try
            ' Converting the empty point gives the screen position of the top-left corner of the
            ' owner's client area.
            Dim aPositionForm As Point = parOwner.PointToScreen(Point.Empty)

            Dim aTextoTratado = parTexto
            If pFormataTexto Then
                aTextoTratado = FormataHtml(parTexto, parReplaceNewLine)
            End If

            oFrmToolTip.AtualizaTexto(aTextoTratado)
            oFrmToolTip.Caption = parCaption

            oFrmToolTip.Owner = parOwner
            ' Takes the owner's width and the height left below parTop after removing the caption
            ' and both frame borders. For example, an owner 800 by 600 with parTop 100, caption 23
            ' and border height 4 gives a height of 600 - 100 - 23 - 8 = 469.
            oFrmToolTip.Size = New Size(parOwner.Size.Width, parOwner.Size.Height - parTop - SystemInformation.CaptionHeight - (SystemInformation.FrameBorderSize.Height * 2))
            ' The left edge moves back by two frame border widths, and the top sits parTop below
            ' the owner's client top.
            oFrmToolTip.Location = New Point(aPositionForm.X - SystemInformation.FrameBorderSize.Width * 2, aPositionForm.Y + parTop)
            oFrmToolTip.Show(vbModal)
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Wraps plain text in a page styled with the system tooltip background colour. Newlines are
    ''' converted to br tags first so that line breaks in the text still show. The text itself is
    ''' not HTML-escaped.
    ''' </summary>
    Public Shared Function FormataHtml(aTexto As String, Optional aReplaceNewLine As Boolean = True) As String
        Dim aTextoTratado = aTexto

        Dim aSbHtml As New System.Text.StringBuilder

        If aReplaceNewLine Then
            aTextoTratado = aTextoTratado.Replace(Environment.NewLine, "<br/>")
        End If

        aSbHtml.AppendLine("<html>")

        aSbHtml.AppendLine("<style>")
        aSbHtml.AppendLine("body {")
        aSbHtml.AppendLine("font-family: 'Segoe UI';")
        aSbHtml.AppendLine("font-size: 12px;")
        aSbHtml.AppendLine(String.Format("background-color: {0}", System.Drawing.ColorTranslator.ToHtml(SystemColors.Info)))
        aSbHtml.AppendLine("}")
        aSbHtml.AppendLine("</style>")


        aSbHtml.AppendLine("<body>")
        aSbHtml.AppendLine(aTextoTratado)
        aSbHtml.AppendLine("</body>")

        aSbHtml.AppendLine("</html>")

        Return aSbHtml.ToString
    End Function

End Class
