Imports System.Drawing
Imports System.Windows.Forms

''' <summary>The picture a progress window shows beside its messages.</summary>
Public Enum enuImagemProgresso
    enuAguarde = 0
    enuAmpulheta = enuAguarde
    Relogio = enuAguarde
    siAmpulheta = enuAguarde
    siTrocaDisco = enuAguarde
    Ampulheta = enuAguarde
    ''' <summary>A process running (with its bar).</summary>
    Progresso = 1
    integraImagem = Progresso
    ''' <summary>The personnel system's picture, large (the work's progress shown).</summary>
    enuGESTAOPESSOAGrande = Progresso
    ExpressoMP = 2
    AS_img_preto_branco = 3
    ''' <summary>No picture.</summary>
    siSemImagem = 4
End Enum

''' <summary>
''' The framework's progress window: a title, numbered message lines, a bar from ValorMinimo to
''' ValorMaximo at Valor, and a Cancel button (BotaoCancela) that sets Cancelado. MostraJanela
''' shows it without stopping the caller; EscondeJanela closes it.
''' </summary>
Public Class clsProgresso

    Private ReadOnly _mensagens As New SortedDictionary(Of Integer, String)
    Private _janela As Form
    Private _rotulo As Label
    Private _barra As ProgressBar
    Private _valor As Short
    Private _minimo As Short
    Private _maximo As Short = 100

    Public Property BarraProgressoVisivel As Boolean = True
    Public Property BotaoCancela As Boolean
    Public Property TipoImagem As enuImagemProgresso = enuImagemProgresso.enuAguarde
    Public Property Titulo As String = ""

    ''' <summary>True once the user pressed Cancel.</summary>
    Public ReadOnly Property Cancelado As Boolean

    ''' <summary>Message line parLinha (1, 2...).</summary>
    Public Property Mensagem(ByVal parLinha As Integer) As String
        Get
            Dim texto As String = Nothing
            Return If(_mensagens.TryGetValue(parLinha, texto), texto, "")
        End Get
        Set(value As String)
            _mensagens(parLinha) = If(value, "")
            Atualiza()
        End Set
    End Property

    Public Property ValorMinimo As Short
        Get
            Return _minimo
        End Get
        Set(value As Short)
            _minimo = value
            Atualiza()
        End Set
    End Property

    Public Property ValorMaximo As Short
        Get
            Return _maximo
        End Get
        Set(value As Short)
            _maximo = value
            Atualiza()
        End Set
    End Property

    ''' <summary>Position of the bar, kept between ValorMinimo and ValorMaximo.</summary>
    Public Property Valor As Short
        Get
            Return _valor
        End Get
        Set(value As Short)
            _valor = Math.Max(_minimo, Math.Min(_maximo, value))
            Atualiza()
        End Set
    End Property

    Public Sub MostraJanela()
        If _janela Is Nothing OrElse _janela.IsDisposed Then
            _janela = New Form With {.FormBorderStyle = FormBorderStyle.FixedDialog, .ControlBox = False, .StartPosition = FormStartPosition.CenterScreen,
                                     .ShowInTaskbar = False, .TopMost = True, .ClientSize = New Size(380, 120)}
            _rotulo = New Label With {.Location = New Point(12, 10), .Size = New Size(356, 50)}
            _barra = New ProgressBar With {.Location = New Point(12, 62), .Size = New Size(356, 18)}
            _janela.Controls.Add(_rotulo)
            _janela.Controls.Add(_barra)
            If BotaoCancela Then
                Dim cancela As New Button With {.Text = "Cancelar", .Location = New Point(150, 88), .Size = New Size(80, 24)}
                AddHandler cancela.Click, Sub() _Cancelado = True
                _janela.Controls.Add(cancela)
            End If
        End If
        Atualiza()
        _janela.Show()
        Application.DoEvents()
    End Sub

    Public Sub EscondeJanela()
        If _janela IsNot Nothing AndAlso Not _janela.IsDisposed Then
            _janela.Close()
            _janela.Dispose()
        End If
        _janela = Nothing
    End Sub

    Private Sub Atualiza()
        If _janela Is Nothing OrElse _janela.IsDisposed Then Exit Sub
        _janela.Text = Titulo
        _rotulo.Text = String.Join(vbCrLf, _mensagens.Values)
        _barra.Visible = BarraProgressoVisivel
        _barra.Minimum = _minimo
        _barra.Maximum = Math.Max(_minimo, _maximo)
        _barra.Value = Math.Max(_barra.Minimum, Math.Min(_barra.Maximum, CInt(_valor)))
        _janela.Refresh()
    End Sub

End Class
