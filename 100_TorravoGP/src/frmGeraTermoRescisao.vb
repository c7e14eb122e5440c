' Routes every user action on this form to a single controller, which does the actual work of the
' rescission term screen. The controller is created on first use and given references to the form
' and its controls. Each handler here calls the controller method of the same name, and the unload
' handler passes its cancel flag straight through. The controller takes those control references
' at the moment it is created, so it must not be accessed before the controls exist.
Partial Public Class frmGeraTermoRescisao
    Implements SULibrary.ISUFormControlado(Of clrGeraTermoRescisao)

    ''' <summary>
    ''' Creates the controller on first access and reuses it afterwards, so all handlers share one
    ''' instance and its state.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrGeraTermoRescisao Implements ISUFormControlado(Of clrGeraTermoRescisao).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrGeraTermoRescisao
    Function CriaAssociaControlador() As clrGeraTermoRescisao Implements ISUFormControlado(Of clrGeraTermoRescisao).CriaAssociaControlador
            ' Hands over the control instances that exist at this moment, so creating the
            ' controller before InitializeComponent would give it Nothing for each control.
            Return New clrGeraTermoRescisao(Me) With {.CboTipoCalculo = CboTipoCalculo, .sbbButtonBar = sbbButtonBar, .ChkTermoHomo = ChkTermoHomo, .chkUtilizarStimulsoft = chkUtilizarStimulsoft, .mskNrViasHomo = mskNrViasHomo, .ChkTermoQuitacao = ChkTermoQuitacao, .mskNrViasQuitacao = mskNrViasQuitacao, .ChkTermoRescisao = ChkTermoRescisao, .mskNrViasTRCT = mskNrViasTRCT, .chkImprimeTudo = chkImprimeTudo, .trgDataControl = trgDataControl, .trgmatricula = trgmatricula}
    End Function
    Private Sub cboTipoCalculo_Leave() Handles CboTipoCalculo.Leave
        Call Controlador.cboTipoCalculo_Leave()
    End Sub

    Private Sub ChkTermoHomo_Click() Handles ChkTermoHomo.Click
        Call Controlador.ChkTermoHomo_Click()
    End Sub


    Private Sub ChkTermoQuitacao_Click() Handles ChkTermoQuitacao.Click
        Call Controlador.ChkTermoQuitacao_Click()
    End Sub

    Private Sub ChkTermoRescisao_Click() Handles ChkTermoRescisao.Click
        Call Controlador.ChkTermoRescisao_Click()
    End Sub


    Private Sub chkUtilizarStimulsoft_Click() Handles chkUtilizarStimulsoft.Click
        Call Controlador.chkUtilizarStimulsoft_Click()
    End Sub
    Private Sub mskNrViasHomo_Enter() Handles mskNrViasHomo.Enter
        Call Controlador.mskNrViasHomo_Enter()
    End Sub


    Private Sub mskNrViasHomo_Leave() Handles mskNrViasHomo.Leave
        Call Controlador.mskNrViasHomo_Leave()
    End Sub


    Private Sub mskNrViasQuitacao_Enter() Handles mskNrViasQuitacao.Enter
        Call Controlador.mskNrViasQuitacao_Enter()
    End Sub


    Private Sub mskNrViasQuitacao_Leave() Handles mskNrViasQuitacao.Leave
        Call Controlador.mskNrViasQuitacao_Leave()
    End Sub


    ''' <summary>
    ''' Passes the button bar's event name unchanged, so the controller decides what each name
    ''' means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Call Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Call Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call Controlador.sbbButtonBar_Limpa()
    End Sub


    Private Sub Form_Load() Handles Me.Load
        Call Controlador.Form_Load()
    End Sub


    ''' <summary>
    ''' Cancel is ByRef, so a value the controller sets is returned to whoever raised Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Call Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskNrViasTRCT_Enter() Handles mskNrViasTRCT.Enter
        Call Controlador.mskNrViasTRCT_Enter()
    End Sub


    Private Sub mskNrViasTRCT_Leave() Handles mskNrViasTRCT.Leave
        Call Controlador.mskNrViasTRCT_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
