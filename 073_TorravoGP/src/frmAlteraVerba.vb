' Gives the verba change form its behaviour by passing every control event to a clrAlteraVerba
' controller. The controller is built on first use and then cached. It receives the form itself
' and references to the form's mask boxes, checkbox, combos, labels and button bar, so it reads
' and changes those same controls directly. Each event handler only forwards its event to the
' controller method of the same name.
Partial Class frmAlteraVerba
    Implements SULibrary.ISUFormControlado(Of clrAlteraVerba)
    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the one controller that every
    ''' handler shares.
    ''' </summary>
    Private glfControlador As clrAlteraVerba

    Public ReadOnly Property Controlador As clrAlteraVerba Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrAlteraVerba).Controlador
        Get
            ' The controller is created lazily, so all events reuse one instance and any state it
            ' keeps lasts across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAlteraVerba Implements ISUFormControlado(Of clrAlteraVerba).CriaAssociaControlador
        ' The control references are copied only at creation, so the controls must already exist
        ' when Controlador is first read. A control that is still Nothing at that moment stays
        ' Nothing inside the controller.
        Return New clrAlteraVerba(Me) With {
                       .mskCdVerbaDe = Me.mskCdVerbaDe,
                       .mskcdVerbaPara = Me.mskcdVerbaPara,
                       .chkAtualiza = Me.chkAtualiza,
                       .cboTabela = Me.cboTabela,
                       .lblTpCalculo = Me.lblTpCalculo,
                       .cboTpCalculo = Me.cboTpCalculo,
                       .sbbButtonBar = Me.sbbButtonBar,
                       .lblPeriodo = Me.lblPeriodo
                   }
    End Function
    Private Sub cboTabela_Leave() Handles cboTabela.Leave
        Controlador.cboTabela_Leave()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub chkAtualiza_Leave() Handles chkAtualiza.Leave
        Controlador.chkAtualiza_Leave()
    End Sub

    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskCdVerbaDe_ButtonClick() Handles mskCdVerbaDe.ButtonClick
        Controlador.mskCdVerbaDe_ButtonClick()
    End Sub

    Private Sub mskcdVerbaPara_ButtonClick() Handles mskcdVerbaPara.ButtonClick
        Controlador.mskcdVerbaPara_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed on ByRef, so any change the controller makes to them reaches
    ''' the code that raised the event.
    ''' </summary>
    Private Sub mskCdVerbaDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdVerbaDe.KeyDown
        Controlador.mskCdVerbaDe_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskcdVerbaDe_Leave() Handles mskCdVerbaDe.Leave
        Controlador.mskcdVerbaDe_Leave()
    End Sub

    Private Sub mskcdVerbaPara_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdVerbaPara.KeyDown
        Controlador.mskcdVerbaPara_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskcdVerbaPara_Leave() Handles mskcdVerbaPara.Leave
        Controlador.mskcdVerbaPara_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub
End Class
