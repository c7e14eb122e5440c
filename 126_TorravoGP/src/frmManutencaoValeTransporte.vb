''' <summary>
''' A maintenance form for transport-voucher records that keeps almost no logic of its own: it
''' passes each control event on to a single controller object. The Controlador property creates
''' that controller the first time it is read and then returns the same one, so every handler works
''' on one shared controller state. On creation, the controller gets references to the form's own
''' controls, and it reads and changes them directly. Only two handlers do any work before passing
''' the event on: the print handler shows and centres the print panel, and the grid column-change
''' handler sets the grid's help context.
''' </summary>
Public Class frmManutencaoValeTransporte

    ''' <summary>
    ''' Holds Nothing until Controlador is first read; after that it holds the one controller the
    ''' property returns.
    ''' </summary>
    Private glfControlador As clrManutencaoValeTransporte
    Public ReadOnly Property Controlador As clrManutencaoValeTransporte Implements SULibrary.ISUFormControlado(Of clrManutencaoValeTransporte).Controlador
        Get
            ' The first read creates and wires the controller, whether that read comes from an
            ' event handler or from any other caller; every later read returns the stored
            ' instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Builds the controller with this form as its owner, then gives it the form's actual control
    ''' instances, so any change the controller makes appears on screen. A direct call outside the
    ''' Controlador getter makes a second controller that is not stored in the field.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrManutencaoValeTransporte Implements ISUFormControlado(Of clrManutencaoValeTransporte).CriaAssociaControlador
        Dim objControlador As New clrManutencaoValeTransporte(Me)
        With objControlador
            .lblCdLotacao = Me.lblCdLotacao
            .chkEmDias = Me.chkEmDias
            .chkExtra = Me.chkExtra
            .chkMensal = Me.chkMensal
            .sbbButtonBar = Me.sbbButtonBar
            .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica
            .mskDtRefDesconto = Me.mskDtRefDesconto
            .txtCdMatricula = Me.txtCdMatricula
            .mskSqContrato = Me.mskSqContrato
            .trgMovimento = Me.trgMovimento
            .txtNmFuncionario = Me.txtNmFuncionario
            .panImpressao = Me.panImpressao
            .mskDtDescIni = Me.mskDtDescIni
            .cmdOK = Me.cmdOK
            .mskDtDescFim = Me.mskDtDescFim
            .cmdMesProximo = Me.cmdMesProximo
            .cmdMesAntes = Me.cmdMesAntes
            .lblnrCartao = Me.lblnrCartao
            .lblDiasPeriodo = Me.lblDiasPeriodo
            .lbldtApuracao = Me.lbldtApuracao
            .lblDias = Me.lblDias
        End With
        Return objControlador
    End Function

    ''' <summary>
    ''' Every handler from here on calls through Controlador, so whichever event fires first creates
    ''' the controller if nothing has read the property yet.
    ''' </summary>
    Private Sub chkEmDias_Leave() Handles chkEmDias.Leave
        Controlador.chkEmDias_Leave()
    End Sub
    Private Sub chkExtra_Leave() Handles chkExtra.Leave
        Controlador.chkExtra_Leave()
    End Sub
    Private Sub chkMensal_Leave() Handles chkMensal.Leave
        Controlador.chkMensal_Leave()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub
    Private Sub mskDtRefDesconto_ButtonClick() Handles mskDtRefDesconto.ButtonClick
        Controlador.mskDtRefDesconto_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' Centres the panel in the form's client area: a ScaleHeight of 600 and a panel Height of
        ' 200 give Top = (600 - 200) / 2 = 200, and Left works the same way from the widths.
        panImpressao.Top = (ScaleHeight - panImpressao.Height) / 2
        panImpressao.Left = (ScaleWidth - panImpressao.Width) / 2
        panImpressao.Visible = True
        'parece que algumas versões não estão tornando o panel de impressão
        'visível ao ser impresso, dagura de manseira coata, se faz isso.
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub cmdMesProximo_Click() Handles cmdMesProximo.Click
        Controlador.cmdMesProximo_Click()
    End Sub
    Private Sub cmdMesAntes_Click() Handles cmdMesAntes.Click
        Controlador.cmdMesAntes_Click()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    Private Sub mskDtDescFim_Enter() Handles mskDtDescFim.Enter
        Controlador.mskDtDescFim_Enter()
    End Sub
    Private Sub mskDtDescFim_Leave() Handles mskDtDescFim.Leave
        Controlador.mskDtDescFim_Leave()
    End Sub
    Private Sub mskDtDescIni_Enter() Handles mskDtDescIni.Enter
        Controlador.mskDtDescIni_Enter()
    End Sub
    Private Sub mskDtDescIni_Leave() Handles mskDtDescIni.Leave
        Controlador.mskDtDescIni_Leave()
    End Sub
    Private Sub mskDtRefDesconto_Leave() Handles mskDtRefDesconto.Leave
        Controlador.mskDtRefDesconto_Leave()
    End Sub
    Private Sub trgMovimento_CellChange() Handles trgMovimento.CellChange
        Controlador.trgMovimento_CellChange()
    End Sub
    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Controlador.trgMovimento_Click()
    End Sub
    Private Sub trgMovimento_ColumnChange() Handles trgMovimento.ColumnChange
        ' Only columns 7, 18, 19, 22 and 23 change the help context. Columns 20 and 21, and every
        ' unlisted column, leave HelpContextID at whatever value it already held, which is usually
        ' the one set for the last matched column.
        Select Case Me.trgMovimento.ColumnIndex
            Case 7
                Me.trgMovimento.HelpContextID = 11293
            Case 18
                Me.trgMovimento.HelpContextID = 11294
            Case 19
                Me.trgMovimento.HelpContextID = 11295
            Case 22
                Me.trgMovimento.HelpContextID = 112290
            Case 23
                Me.trgMovimento.HelpContextID = 112291
            Case 20
            Case 21
        End Select
        ' Runs after the switch, so the controller already sees the updated HelpContextID.
        Controlador.trgMovimento_ColumnChange()

    End Sub
    ''' <summary>
    ''' The parameters are passed ByRef, so a Value the controller sets goes back to the grid as the
    ''' text shown for that cell.
    ''' </summary>
    Private Sub trgMovimento_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgMovimento.Fetch
        Controlador.trgMovimento_fetch(Row, Col, Value)
    End Sub
    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Controlador.trgMovimento_Enter()
    End Sub
    Private Sub trgMovimento_RowDelete(Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' Because Cancel is passed ByRef, the controller can set it to reject the edited cell value.
    ''' </summary>
    Private Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate
        Controlador.trgMovimento_CellValidate(Row, Col, Value, Cancel)
    End Sub
    ''' <summary>
    ''' This method has no Handles clause, so it runs only when code calls it directly or attaches
    ''' it to an event with AddHandler.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		ObjectIsInitializing = True
		InitializeComponent()
		ObjectIsInitializing = False
	End Sub

End Class
