''' <summary>
''' Shows a progress window: the constructor sets the main message and can reveal the cancel button
''' and display the form. SetTotalProgress must run before Progress or IncProgressByOne, since it
''' sets the total, counters and start time they depend on. Progress redraws only after more than a
''' second has passed and then pumps the message loop, which lets a cancel click set Cancelado for
''' the caller's loop to poll.
''' </summary>
Public Class frmASGenericProgress

    Private glfTotalProgress, glfPositionProgress As Long
    Private glfPrgStartTime, glfPrgLastUpdate As Date

    Private _Cancelado As Boolean
    Public ReadOnly Property Cancelado() As Boolean
        Get
            Return _Cancelado
        End Get
    End Property

    Public Sub New(ByVal info As String, Optional ByVal pExibir As Boolean = False, Optional ByVal botaoCancela As Boolean = False)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        LbInfo.Text = info
        LbSubinfo.Text = String.Empty
        If botaoCancela Then cmdCancela.Visible = True
        If pExibir Then Me.Exibir()
    End Sub

    Public Sub Exibir()
        Me.Owner = Form.ActiveForm
        Me.Show()
        Me.Refresh()
    End Sub

    Public Sub Status(ByVal info As String)
        LbSubinfo.Text = info
        Me.Update()
    End Sub

    Public Sub SetTotalProgress(ByVal total As Long)
        glfTotalProgress = total
        glfPositionProgress = 0
        glfPrgStartTime = Now
        ' Starting the redraw timer now means the first redraw waits over a second.
        glfPrgLastUpdate = Now
        pb.Value = 0
        pb.Visible = True
        LbPosicao.Text = String.Empty
        LbPosicao.Visible = True
        LbTempoEstimado.Text = String.Empty
        LbTempoEstimado.Visible = True
        Me.Update()
    End Sub

    Public Sub Progress(ByVal position As Long)
        Dim delta As Double
        Dim restante As Long
        glfPositionProgress = position
        ' The position is stored on every call, so IncProgressByOne keeps counting even between
        ' redraws.
        If (Now - glfPrgLastUpdate).TotalSeconds > 1 Then
            pb.Value = CInt((position / glfTotalProgress) * 100)
            glfPrgLastUpdate = Now
            LbPosicao.Text = String.Format("{0} de {1}", glfPositionProgress, glfTotalProgress)
            If glfPositionProgress >= 1 Then
                delta = (Now - glfPrgStartTime).TotalSeconds
                ' The estimate waits for ten seconds of data. Example: 20 s elapsed at 50 of 200
                ' gives 20/50*150 = 60 s, shown as "01:00".
                If delta > 10 Then
                    restante = CLng(delta / glfPositionProgress * (glfTotalProgress - glfPositionProgress))
                    LbTempoEstimado.Text = "Tempo Estimado: " & Format(restante \ 60, "00") & ":" & Format(restante Mod 60, "00")
                End If
            End If
            ' Processes pending events such as a click on cmdCancela.
            Application.DoEvents()
        End If
    End Sub

    Public Sub IncProgressByOne()
        Me.Progress(glfPositionProgress + 1)
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        _Cancelado = True
    End Sub

    Public Sub EsconderProgress()
        pb.Visible = False
        LbPosicao.Visible = False
        LbTempoEstimado.Visible = False
        Me.Update()
    End Sub

    Public Sub AtualizaInfo(ByVal info As String)
        LbInfo.Text = info
        Me.Update()
    End Sub

End Class
