' A record-maintenance form for contract situations that keeps no logic of its own: every handler
' forwards to a clrSituacaoContrato controller. The controller is created lazily on first use and
' handed references to the form's controls. From then on, that single instance serves all events,
' so any state it holds lasts for the life of the form. InitializeComponents raises
' ObjectIsInitializing only while the designer code runs.
Imports SULibrary

Public Class frmSituacaoContrato
    Implements SULibrary.ISUFormControlado(Of clrSituacaoContrato)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        Me.InitializeComponent()
        ObjectIsInitializing = False

    End Sub

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first read, and that one instance
    ''' is reused afterwards.
    ''' </summary>
    Private glfControlador As Torravo.GP.clrSituacaoContrato
    Public ReadOnly Property Controlador() As clrSituacaoContrato Implements SULibrary.ISUFormControlado(Of clrSituacaoContrato).Controlador
        Get
            ' The controller is built on first access, so it receives the control references as
            ' they exist at that moment; reading it before the controls are created would pass
            ' Nothing.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSituacaoContrato Implements ISUFormControlado(Of clrSituacaoContrato).CriaAssociaControlador
        ' The form itself and each control are assigned into the controller, so it reads and
        ' changes the same control instances shown to the user.
        Return New clrSituacaoContrato(Me) With {
            .mskcdSituacaoContrato = Me.mskcdSituacaoContrato,
            .txtdsSituacaoContrato = Me.txtdsSituacaoContrato,
            .sbbButtonBar = Me.sbbButtonBar,
            .chkSubstitui = Me.chkSubstitui,
            .chkLiberaVaga = Me.chkLiberaVaga,
            .cmdPrimeiroSituacaoContrato = Me.cmdPrimeiroSituacaoContrato,
            .cmdProximoSituacaoContrato = Me.cmdProximoSituacaoContrato,
            .cmdSituacaoContratoAnterior = Me.cmdSituacaoContratoAnterior,
            .cmdUltimoSituacaoContrato = Me.cmdUltimoSituacaoContrato
        }
    End Function

    ''' <summary>
    ''' This handler and the ones below only forward to the controller method of the same name, so
    ''' behaviour changes belong in the controller.
    ''' </summary>
    Private Sub mskcdSituacaoContrato_ButtonClick() Handles mskcdSituacaoContrato.ButtonClick
        Controlador.mskcdSituacaoContrato_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroSituacaoContrato_Click() Handles cmdPrimeiroSituacaoContrato.Click
        Controlador.cmdPrimeiroSituacaoContrato_Click()
    End Sub

    Private Sub cmdProximoSituacaoContrato_Click() Handles cmdProximoSituacaoContrato.Click
        Controlador.cmdProximoSituacaoContrato_Click()
    End Sub

    Private Sub cmdSituacaoContratoAnterior_Click() Handles cmdSituacaoContratoAnterior.Click
        Controlador.cmdSituacaoContratoAnterior_Click()
    End Sub

    Private Sub cmdUltimoSituacaoContrato_Click() Handles cmdUltimoSituacaoContrato.Click
        Controlador.cmdUltimoSituacaoContrato_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)

    End Sub

    Private Sub mskcdSituacaoContrato_Leave() Handles mskcdSituacaoContrato.Leave
        Controlador.mskcdSituacaoContrato_Leave()

    End Sub

    Private Sub txtDsSituacaoContrato_Leave() Handles txtdsSituacaoContrato.Leave
        Controlador.txtDsSituacaoContrato_Leave()
    End Sub

End Class
