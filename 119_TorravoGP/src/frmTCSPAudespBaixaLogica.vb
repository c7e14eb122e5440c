' Works as a thin view: each event handler does no work of its own and passes its arguments to the
' method of the same name on a clrTCSPAudespBaixaLogica controller reached through Controlador.
' That controller is created on first access. It receives this form and references to
' cmdBotaoConsultaEspecifica, mskdtCompetencia, trgGrade, sbbButtonBar and picParametrizacao, so
' its logic acts on the controls the designer built.
Partial Public Class frmTCSPAudespBaixaLogica
    Implements SULibrary.ISUFormControlado(Of clrTCSPAudespBaixaLogica)

    ''' <summary>
    ''' Holds the controller. It stays Nothing until Controlador is first read, and after that one
    ''' instance serves every forwarded call.
    ''' </summary>
    Private glfControlador As clrTCSPAudespBaixaLogica
    Public ReadOnly Property Controlador() As clrTCSPAudespBaixaLogica Implements SULibrary.ISUFormControlado(Of clrTCSPAudespBaixaLogica).Controlador
        Get
            ' The controller is created only on demand, so no handler needs it to exist
            ' beforehand. Once the field is set, later reads skip creation.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCSPAudespBaixaLogica Implements ISUFormControlado(Of clrTCSPAudespBaixaLogica).CriaAssociaControlador
        ' The controller receives the form through its constructor, and the With block then copies
        ' in the five control references it works with.
        CriaAssociaControlador = New clrTCSPAudespBaixaLogica(Me)
        With CriaAssociaControlador
            .cmdBotaoConsultaEspecifica = cmdBotaoConsultaEspecifica
            .mskdtCompetencia = mskdtCompetencia
            .trgGrade = trgGrade
            .sbbButtonBar = sbbButtonBar
            .picParametrizacao = Me.picParametrizacao
        End With
    End Function

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles cmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskdtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick
        Controlador.mskdtCompetencia_ButtonClick()
    End Sub

    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave
        Controlador.mskdtCompetencia_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub trgGrade_ClickExt(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short) Handles trgGrade.ClickExt
        Controlador.trgGrade_ClickExt(Row, col, Botao)
    End Sub

    ''' <summary>
    ''' ThePicture is ByRef, so the image the controller assigns is the one returned to the grid for
    ''' the cell at Row and col.
    ''' </summary>
    Private Sub trgGrade_FetchPicture(ByVal Row As Integer, ByVal col As Short, ByRef ThePicture As System.Drawing.Image) Handles trgGrade.FetchPicture
        Controlador.trgGrade_FetchPicture(Row, col, ThePicture)
    End Sub

    ''' <summary>
    ''' KeyAscii stays ByRef through the forward, so any change the controller makes to the key
    ''' reaches the grid's KeyPress event.
    ''' </summary>
    Private Sub trgGrade_keyPress(ByRef KeyAscii As Short) Handles trgGrade.KeyPress
        Controlador.trgGrade_keyPress(KeyAscii)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
