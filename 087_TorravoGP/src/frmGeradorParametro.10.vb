' Keeps the field-layout form's grid in step with the screen: the first paint builds the field bar
' panel once, and arrow keys on the trailer area move the selected trailer label by grid steps.
' Delete, after confirmation, removes that label instead. Grid helpers convert between pixels and
' 1-based columns or 0-based rows, and label lookups map an index to a panel in the header, detail
' or trailer control array. A helper appends a repetition record to a container, and disposal
' releases designer components.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Partial Public Class frmGeradorParametro
    Inherits frmBase

#Region "Variaveis"
#End Region

    'Exigido pelo Windows Form Designer

#Region "Controles"

#End Region

#Region "Eventos Controles"
    Private Sub frmGeradorParametro_Paint()

        ' The Tag marker is a one-shot flag: it is cleared before the panel is built, so later
        ' paints skip creation.
        If CStr(Me.Tag) = "#PRIMEIRAVEZ#" Then
            Me.Tag = String.Empty
            geradorBarraCampos = New PainelFormGeradorBarraCampos(Me)
        End If
    End Sub

    Private Sub picTrailer_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles picTrailer.KeyUp
        Try

            ' After a confirmed deletion the handler exits. If the user declines, the code falls
            ' through, but Delete matches no arrow code, so nothing moves.
            If keyCode = 46 Then
                'Select Delete
                If lblnmCampoTrailer.Visible Then
                    If supFMsgBox("Confirma exclusão do campo '" & Trim(lblnmCampoTrailer.Caption) & "' ?", VbMsgBoxStyle.YesNo Or VbMsgBoxStyle.Question, 0) = VbMsgBoxResult.Yes Then
                        Call ExcluirLabelTrailer(locIndexAnterior)
                        Exit Sub
                    End If
                End If
            End If

            Dim moverX As Integer = Me.LarguraDaColuna
            Dim moverY As Integer = Me.AlturaDaLinha
            Dim incremetoX As Integer = 0
            Dim incremetoY As Integer = 0

            ' The current modifier state is read directly rather than from the shift argument.
            ' Holding Ctrl adds twice the row height to both steps, including the horizontal one.
            ' For example, with column width 10 and row height 15, Right moves 10 pixels and
            ' Ctrl+Right moves 40.
            If Control.ModifierKeys.HasFlag(Keys.Control) Then
                incremetoX = Me.AlturaDaLinha * 2
                incremetoY = Me.AlturaDaLinha * 2
            End If

            ' The lookup gives Nothing for an index above the array's upper bound, and then no
            ' move happens.
            Dim lblControle As SUControls.SUSSPanel = Me.ObterLabelTrailerPorIndice(Me.locIndexAnterior)

            moverX = moverX + incremetoX
            moverY = moverY + incremetoY

            If lblControle IsNot Nothing Then
                Dim posAtualX As Single = lblControle.Left
                Dim posAtualY As Single = lblControle.Top

                If keyCode = 37 Then
                    'Left
                    Call Me.MoverLabelTrailer(Me.locIndexAnterior, posAtualX + (-moverX), posAtualY)
                End If

                If keyCode = 39 Then
                    'Right
                    Call Me.MoverLabelTrailer(Me.locIndexAnterior, posAtualX + moverX, posAtualY)
                End If
                If keyCode = 38 Then
                    'Up
                    Call Me.MoverLabelTrailer(Me.locIndexAnterior, posAtualX, posAtualY + (-moverY))
                End If

                If keyCode = 40 Then
                    'down
                    Call Me.MoverLabelTrailer(Me.locIndexAnterior, posAtualX, posAtualY + moverY)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Propriedades Somente leitura"
    ''' <summary>
    ''' Columns are 1-based, and one column width is added before rounding up. With width 10, x=0
    ''' gives 1, x=5 gives 2 and x=20 gives 3. Results of 0 or less become 1. On an error the
    ''' function returns 0.
    ''' </summary>
    Private Function ObterColunaFromPixel(ByVal posDestinoX As Integer) As Integer
        Try
            posDestinoX = posDestinoX + Me.LarguraDaColuna
            Dim numColuna As Integer = Math.Ceiling(posDestinoX / Me.LarguraDaColuna)
            If numColuna <= 0 Then numColuna = 1
            Return numColuna
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Rows are 0-based and rounded down. With height 15, y=29 gives row 1. A negative y gives a
    ''' negative row, which ObterPixelFromLinha later clamps to 0.
    ''' </summary>
    Private Function ObterLinhaFromPixel(ByVal posDestinoY As Integer) As Integer
        Try
            Return Math.Floor(posDestinoY / Me.AlturaDaLinha)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' This is the inverse of ObterColunaFromPixel: (column-1)*width, with anything below one width
    ''' forced to 0. Round trip with width 10: x=25 gives column 4, which gives 30, so positions
    ''' snap up to the next column edge.
    ''' </summary>
    Private Function ObterPixelFromColuna(ByVal numColuna As Integer) As Integer
        Try
            Dim novaPosicaoHorizontal As Integer = numColuna * Me.LarguraDaColuna
            novaPosicaoHorizontal = novaPosicaoHorizontal - Me.LarguraDaColuna
            If novaPosicaoHorizontal < Me.LarguraDaColuna Then novaPosicaoHorizontal = 0
            Return novaPosicaoHorizontal
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Function

    Private Function ObterPixelFromLinha(ByVal numLinha As Integer) As Integer
        Try
            Dim novoTop As Integer = numLinha * Me.AlturaDaLinha
            If novoTop < 0 Then novoTop = 0
            Return novoTop
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Function

    Private Function ObterLabelHeaderPorIndice(ByVal index As Integer) As SUControls.SUSSPanel
        Return Me.ObterLabelPorIndice(index, lbldsCampoHeader)
    End Function

    Private Function ObterLabelDetalhePorIndice(ByVal index As Integer) As SUControls.SUSSPanel
        Return Me.ObterLabelPorIndice(index, lbldsCampoDetalhe)
    End Function

    Private Function ObterLabelTrailerPorIndice(ByVal index As Integer) As SUControls.SUSSPanel
        Return Me.ObterLabelPorIndice(index, lbldsCampoTrailer)
    End Function

    Private Function ObterLabelPorIndice(ByVal index As Integer, ByVal arrayProcurar As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)) As SUControls.SUSSPanel
        Try
            Dim controleRetorno As SUControls.SUSSPanel = Nothing

            ' Only the upper bound is checked, and an index past it yields Nothing.
            If arrayProcurar.UBound >= index Then
                controleRetorno = arrayProcurar(index)
            End If

            Return controleRetorno
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Function
#End Region

#Region "Metodos públicos e privados"
    Private Sub AdicionaItemRepeticao(ByRef parContainer As SULibrary.clsContainer, ByVal parIndicePai As Integer, ByVal parTipoRegistro As Integer, ByVal parIndice As Integer)

        ' The three field assignments come after Insert, so they fill in the record it adds.
        parContainer.Insert()
        parContainer.FieldByName("IndicePai").AsInteger = parIndicePai
        parContainer.FieldByName("TipoRegistro").AsInteger = parTipoRegistro
        parContainer.FieldByName("Indice").AsInteger = parIndice

    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lblRepeticoesHeader = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lblRepeticoesHeader_000})
        lbldsCampoHeader = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lbldsCampoHeader_000})
        lblRepeticoesDetalhe = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lblRepeticoesDetalhe_000})
        lbldsCampoDetalhe = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lbldsCampoDetalhe_000})
        lblRepeticoesTrailer = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lblRepeticoesTrailer_000})
        lbldsCampoTrailer = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {lbldsCampoTrailer_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose runs even if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
