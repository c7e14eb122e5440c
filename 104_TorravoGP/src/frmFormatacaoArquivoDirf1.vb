' Code-behind for a form where a fixed record size is entered and header, detail and trailer
' layouts are shown on rulers. Leaving the size field validates it, sizes the horizontal
' scrollbars, redraws the three horizontal scales and calls TrocaTab. Vertical scrollbars move
' each layout panel together with its vertical ruler. Tab changes go through ValidaTab first.
' InitializeComponents groups the designer's indexed labels into control arrays.
#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.SPEDEFD.ISPEDEnums
Imports GP.SPEDEFD.ISPEDFormatacaoArquivoCodigos

#End Region

Partial Public Class frmFormatacaoArquivoDirf
    Inherits frmBase

#Region "Variaveis locais"
#End Region

    'Necessário para o Windows Form Designer

    Private Sub txtNrTamanhoRegistro_Leave() Handles txtNrTamanhoRegistro.Leave
        Try

            ' A failed validation or an empty field leaves the form as it was, with no scales
            ' redrawn.
            If supValidaCampo(txtNrTamanhoRegistro) = False Then Exit Sub

            If supCampoPreenchido(txtNrTamanhoRegistro) = False Then Exit Sub

            ' CShort throws for text above 32767. The Catch below sends that to supTrataErro.
            LocnrTamanhoRegistro = CShort(txtNrTamanhoRegistro.Text)

            ' Sizes over 2000 are rejected before any scrollbar or scale changes. supVoltaCampo is
            ' called on the field before leaving.
            If LocnrTamanhoRegistro > 2000 Then
                supSMsgBox("O tamanho do registro pode ser no máximo 2000!", vbExclamation)
                supVoltaCampo(txtNrTamanhoRegistro)
                Exit Sub

            ElseIf LocnrTamanhoRegistro > 65 Then ' rotina para definir a propriedade Max,LargeChange, SmallChange dos scrollBars horizontais
                ' caso o usuario digite um tamanho de registro maior que 65
                hsbHeader.Visible = True
                ' Scrollbars are set up only above 65. For a size of 300: Max 300, LargeChange 30,
                ' SmallChange 3, Value 65. CInt rounds, so a size of 70 gives SmallChange 1.
                hsbHeader.Max = LocnrTamanhoRegistro
                hsbHeader.LargeChange = CInt(LocnrTamanhoRegistro / 10)
                hsbHeader.SmallChange = CInt(LocnrTamanhoRegistro / 100)
                ' Inside this branch the size is above 65, so Value is set to 65.
                hsbHeader.Value = If(LocnrTamanhoRegistro <= 65, LocnrTamanhoRegistro, 65)

                hsbDetalhe.Visible = True
                hsbDetalhe.Max = LocnrTamanhoRegistro
                hsbDetalhe.LargeChange = CInt(LocnrTamanhoRegistro / 10)
                hsbDetalhe.SmallChange = CInt(LocnrTamanhoRegistro / 100)
                hsbDetalhe.Value = If(LocnrTamanhoRegistro <= 65, LocnrTamanhoRegistro, 65)

                hsbTrailer.Visible = True
                hsbTrailer.Max = LocnrTamanhoRegistro
                hsbTrailer.LargeChange = CInt(LocnrTamanhoRegistro / 10)
                hsbTrailer.SmallChange = CInt(LocnrTamanhoRegistro / 100)
                hsbTrailer.Value = If(LocnrTamanhoRegistro <= 65, LocnrTamanhoRegistro, 65)
            End If
            ' The three panels are shown for every accepted size, including sizes of 65 or less.
            panPagina1.Visible = True
            panPagina2.Visible = True
            panPagina3.Visible = True

            'Desenha escala horizontal Header
            picBordaHeader.Width = 120 * locnrMaxColVisivel + 40 ' atualiza a largura do picBordaHeader
            ' The border width grows by 120 per locnrMaxColVisivel plus 40. For example, 10 gives
            ' 1240. The scale control's ScaleWidth is given the same figure.
            picBordaHeader.Height = 900
            picBordaEscalaHeader.ScaleWidth = 120 * locnrMaxColVisivel + 40
            ' The scale is drawn 12.5 to the right of the border's left edge, across the border
            ' width, for LocnrTamanhoRegistro positions.
            subEscalaHorizontal(picBordaHeader.Left + 12.5, 0, picBordaHeader.Width, _
                                picBordaEscalaHeader, picEscalaHeader, LocnrTamanhoRegistro, 1)
            picBordaHeader.Width = 120 * locnrMaxColVisivel + 40

            'Desenha escala horizontal Detalhe
            picBordaDetalhe.Width = 120 * locnrMaxColVisivel + 40 ' atualiza a largura do picBordaDetalhe
            picBordaDetalhe.Height = 900
            picBordaEscalaDetalhe.ScaleWidth = 120 * locnrMaxColVisivel + 40
            ' Unlike the header call, Left and Width are converted with CShort here.
            subEscalaHorizontal(CShort(picBordaDetalhe.Left) + 12.5, 0, CShort(picBordaDetalhe.Width), _
                                picBordaEscalaDetalhe, picEscalaDetalhe, LocnrTamanhoRegistro, 1)
            picBordaDetalhe.Width = 120 * locnrMaxColVisivel + 40

            'Desenha escala horizontal Trailer
            picBordaTrailer.Width = 120 * locnrMaxColVisivel + 40 ' atualiza a largura do picBordaTrailer
            picBordaTrailer.Height = 900
            picBordaEscalaTrailer.ScaleWidth = 120 * locnrMaxColVisivel + 40
            subEscalaHorizontal(CShort(picBordaTrailer.Left) + 12.5, 0, CShort(picBordaTrailer.Width), _
                                picBordaEscalaTrailer, picEscalaTrailer, LocnrTamanhoRegistro, 1)
            picBordaTrailer.Width = 120 * locnrMaxColVisivel + 40

            TrocaTab(picTabs, 0)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' rotinas para movimentar os (12)painéis de
    ' campos visiveis (Detalhe, Header e Trailer)
    Private Sub vsbScrollDetalhe_Change() Handles vsbScrollDetalhe.Change
        Try
            ' Negating the scroll value moves the panel up as the bar moves down. Moving the
            ' vertical ruler by the same amount keeps its marks aligned with the panel rows.
            picDetalhe.Top = -vsbScrollDetalhe.Value
            picEscalaDetalheV.Top = -vsbScrollDetalhe.Value
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub vsbScrollHeader_Change() Handles vsbScrollHeader.Change
        Try
            picHeader.Top = -vsbScrollHeader.Value
            picEscalaHeaderV.Top = -vsbScrollHeader.Value
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub vsbScrollTrailer_Change() Handles vsbScrollTrailer.Change
        Try
            picTrailer.Top = -vsbScrollTrailer.Value
            picEscalaTrailerV.Top = -vsbScrollTrailer.Value
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Try
            ' Setting Cancel keeps the current tab whenever ValidaTab returns False.
            If ValidaTab(Me, picTabs) = False Then
                Cancel = True
            End If
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Call InitializeComponent()
        lbldsCampoDetalhe = New VB6ControlArray(Of SUControls.SUSSPanel)(lbldsCampoDetalhe_000)
        lblRepeticoesDetalhe = New VB6ControlArray(Of SUControls.SUSSPanel)(lblRepeticoesDetalhe_000)
        lbldsCampoTrailer = New VB6ControlArray(Of SUControls.SUSSPanel)(lbldsCampoTrailer_000)
        lblRepeticoesTrailer = New VB6ControlArray(Of SUControls.SUSSPanel)(lblRepeticoesTrailer_000)
        lbldsCampoHeader = New VB6ControlArray(Of SUControls.SUSSPanel)(lbldsCampoHeader_000)
        lblRepeticoesHeader = New VB6ControlArray(Of SUControls.SUSSPanel)(lblRepeticoesHeader_000)
        lblBanco = New VB6ControlArray(Of SUControls.SULabel)(lblBanco_003, lblBanco_002, lblBanco_001, lblBanco_000)
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The ObjectIsInitializing flag is set to True before InitializeComponent and back to False
    ''' after the control arrays are built.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            ' Finally makes the base Dispose run even if disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
