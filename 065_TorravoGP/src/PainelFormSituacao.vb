''' <summary>
''' Side panel titled "Situação" that lists the situation entries for one matricula and contrato
''' over a date range. AdicionarControles builds a borderless list box that fills the object panel,
''' adds an "Atualizar" button to the title bar, and starts a one-second timer that minimizes the
''' panel after about ten seconds. AtualizarSituacao resolves the dates and stores matricula,
''' contrato and both dates. It then calls VerificaSituacao, refills the list from GlbSituacao and
''' makes the panel visible. The refresh button repeats that call with the stored values.
''' </summary>
Public Class PainelFormSituacao
    Inherits PainelFormBase

    Private matricula As Integer
    Private contrato As Integer
    Private dataDe As String
    Private dataAte As String
    Private lstSituacao As SUControls.SUListBox

    Private TimerParaMinimizar As System.Windows.Forms.Timer
    Private horaInicio As Date

    Public Sub New(ByVal parentForm As VBLibrary.VB6Form, ByVal dataDe As String, ByVal dataAte As String, Optional ByVal posicaoNoForm As Enums.PosicaoPainelForm = Enums.PosicaoPainelForm.LadoDireitoAntesBotoesPosicaoButtonBar, Optional ByVal width As Integer = 343, Optional ByVal height As Integer = 608)
        MyBase.New(parentForm, "Situação", True, posicaoNoForm, width, height)
        Me.dataDe = dataDe
        Me.dataAte = dataAte
    End Sub

    Protected Overrides Sub AdicionarControles()
        ' lstSituacao
        Me.lstSituacao = New SUControls.SUListBox()
        Me.lstSituacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstSituacao.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lstSituacao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BSNone
        Me.lstSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSituacao.IntegralHeight = False
        Me.lstSituacao.Location = New System.Drawing.Point(0, 0)
        Me.lstSituacao.Name = "lstSituacao"
        Me.lstSituacao.Size = New System.Drawing.Size(Me.PainelDeObjetos.Size.Width, Me.PainelDeObjetos.Size.Height)
        Me.lstSituacao.TabIndex = 15
        Me.lstSituacao.TabStop = False
        Me.PainelDeObjetos.Controls.Add(Me.lstSituacao)

        Me.AdicionarBotaoNaBarraDeTitulo("Atualizar", My.Resources.atualizar, AddressOf Me.AtualizarClick)

        'Timer para minimizar o painel após alguns segundos
        Me.TimerParaMinimizar = New System.Windows.Forms.Timer
        ' The timer ticks once a second from the moment the controls are built, and horaInicio
        ' marks when the ten-second countdown starts.
        Me.TimerParaMinimizar.Interval = 1000
        Me.TimerParaMinimizar.Enabled = True
        Me.horaInicio = Now
        AddHandler Me.TimerParaMinimizar.Tick, AddressOf TimerParaFechar_Tick

    End Sub

    Public Overrides Sub Finalizar()
        ' The timer is disposed before the base class finalizes, so no tick can reach a panel that
        ' is already finalized.
        Me.TimerParaMinimizar.Dispose()
        MyBase.Finalizar()
    End Sub

    Private Sub AtualizarClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This reuses the last matricula and contrato passed to AtualizarSituacao; before any such
        ' call, both are 0.
        AtualizarSituacao(Me.matricula, Me.contrato, Me.dataDe, Me.dataAte)
    End Sub

    Private Sub TimerParaFechar_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' If the user has already minimized the panel, the timer simply stops.
        If EstadoPainel = PainelFormBase.Estado.Minimizado Then
            TimerParaMinimizar.Enabled = False
        End If

        ' This compares the seconds part of the elapsed time since horaInicio. For example, on the
        ' tick 11 seconds after AdicionarControles it is above 10, so the panel is minimized and
        ' the timer is turned off.
        If Now.Subtract(Me.horaInicio).Seconds > 10 Then
            Minimizar()
            TimerParaMinimizar.Enabled = False
        End If
    End Sub

    Public Sub AtualizarSituacao(ByVal matricula As Integer, ByVal contrato As Integer, Optional ByVal DataDe As String = "", Optional ByVal DataAte As String = "")
        ' A null or empty date falls back to the stored date, and the result is stored again on
        ' the next lines, so later refreshes reuse it.
        If String.IsNullOrEmpty(DataDe) Then
            DataDe = Me.dataDe
        End If
        If String.IsNullOrEmpty(DataAte) Then
            DataAte = Me.dataAte
        End If

        Me.dataDe = DataDe
        Me.dataAte = DataAte


        Dim GlbInicio As String = DataDe
        Dim GlbFim As String = DataAte

        ' If the stored or passed start date does not parse as a date, the start falls back to the
        ' reference date modComum.glbDtRef.
        If Not VBLibrary.VB6Methods.IsDate6(GlbInicio) Then
            GlbInicio = modComum.glbDtRef
        End If

        If Not VBLibrary.VB6Methods.IsDate6(GlbFim) Then
            ' The end becomes glbDtRef plus one month minus one day. For a glbDtRef of 1 March,
            ' that gives 31 March.
            GlbFim = CStr(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, modComum.glbDtRef))) 'último dia do mês
        End If

        Me.matricula = matricula
        Me.contrato = contrato
        Call VerificaSituacao(matricula.ToString, contrato.ToString, GlbInicio, GlbFim)

        ' The list is rebuilt from scratch from GlbSituacao, read from index 1 up to its upper
        ' bound.
        lstSituacao.Clear()
        For I As Integer = 1 To VBLibrary.VB6ArrayMethods.UBound6(GlbSituacao, 1)
            lstSituacao.AddItem(GlbSituacao(I), -1)
        Next
        Visible = True
    End Sub
End Class
