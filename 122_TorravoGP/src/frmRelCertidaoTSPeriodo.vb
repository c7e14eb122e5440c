''' <summary>
''' Acts as a thin view for a period time-service certificate report. Each event from its reference
''' date, time-range field, query button, history grid and button bar is forwarded unchanged to a
''' single clrRelCertidaoTSPeriodo controller, which holds the behaviour. That controller is built
''' on the first read of Controlador. Every handler goes through that property, so none of them
''' depends on Form_Load having run first.
''' </summary>
Public Class frmRelCertidaoTSPeriodo
    Implements SULibrary.ISUFormControlado(Of clrRelCertidaoTSPeriodo)

    ''' <summary>
    ''' Backing field for the controller; stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrRelCertidaoTSPeriodo

    Public ReadOnly Property Controlador As clrRelCertidaoTSPeriodo Implements SULibrary.ISUFormControlado(Of clrRelCertidaoTSPeriodo).Controlador
        Get
            ' Without this Nothing check, each event would get a new controller, and nothing
            ' stored between events would carry over.
            If glfControlador Is Nothing Then Me.glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrRelCertidaoTSPeriodo Implements ISUFormControlado(Of clrRelCertidaoTSPeriodo).CriaAssociaControlador
        ' The controller receives the form through its constructor and these exact control
        ' instances through the initializer, so it works on the live controls. Any control the
        ' controller must reach has to be assigned here.
        Return New clrRelCertidaoTSPeriodo(Me) With {.mskFaixaTempo = Me.mskFaixaTempo,
                                                     .mskDtReferencia = Me.mskDtReferencia,
                                                     .mskSqContrato = Me.mskSqContrato,
                                                     .txtCdMatricula = Me.txtCdMatricula,
                                                     .txtNmFuncionario = Me.txtNmFuncionario,
                                                     .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica,
                                                     .trgHistFaixaTempo = Me.trgHistFaixaTempo,
                                                     .sbbButtonBar = Me.sbbButtonBar,
                                                     .picChecked = Me.picChecked,
                                                     .picUnChecked = Me.picUnChecked}
    End Function

#Region "Tratamento de Eventos"


    Private Sub mskDtReferencia_ButtonClick() Handles mskDtReferencia.ButtonClick
        Me.Controlador.mskDtReferencia_ButtonClick()
    End Sub

    Private Sub mskDtReferencia_Leave() Handles mskDtReferencia.Leave
        Me.Controlador.mskDtReferencia_Leave()
    End Sub

    Private Sub mskFaixaTempo_ButtonClick() Handles mskFaixaTempo.ButtonClick
        Me.Controlador.mskFaixaTempo_ButtonClick()
    End Sub

    Private Sub mskFaixaTempo_Leave() Handles mskFaixaTempo.Leave
        Me.Controlador.mskFaixaTempo_Leave()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Me.Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub trgHistFaixaTempo_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean) Handles trgHistFaixaTempo.ClickOnPoint
        ' Cancel is ByRef and passed straight through, so a value the controller sets reaches the
        ' grid's click handling.
        Me.Controlador.trgHistFaixaTempo_ClickOnPoint(Row, col, Botao, Cancel)
    End Sub

    Private Sub trgHistFaixaTempo_FetchPicture(Row As Integer, col As Short, ByRef wPicture As Image) Handles trgHistFaixaTempo.FetchPicture
        ' wPicture is ByRef, so the image the controller assigns becomes the picture the grid
        ' shows for the cell at Row and col.
        Me.Controlador.trgHistFaixaTempo_FetchPicture(Row, col, wPicture)
    End Sub

    Private Sub trgHistFaixaTempo_keyPress(ByRef KeyAscii As Short) Handles trgHistFaixaTempo.KeyPress
        ' KeyAscii is ByRef, so the controller can replace the key code the grid goes on to
        ' process.
        Me.Controlador.trgHistFaixaTempo_keyPress(KeyAscii)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Controlador.Form_Load()
    End Sub

    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As System.Object, e As System.EventArgs)
        ' Passes sender and e to the controller unchanged.
        Me.Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
