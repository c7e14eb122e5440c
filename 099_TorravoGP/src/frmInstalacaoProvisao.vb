''' <summary>
''' Windows form whose event handlers hold no logic of their own and pass every event to a
''' clrInstalacaoProvisao controller. The controller is created lazily on first use and is given
''' references to the form's twelve masked code fields, the button bar, the start-date field and the
''' checkbox, so it can read and change them directly. Load, save, clear and the field events all
''' reach the controller through the Controlador property, which keeps one shared instance per form.
''' </summary>
Public Class frmInstalacaoProvisao
    Implements SULibrary.ISUFormControlado(Of Global.Torravo.GP.clrInstalacaoProvisao)

    ''' <summary>
    ''' The first access creates the controller and caches it, so later events reuse the same
    ''' instance and any state it holds.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrInstalacaoProvisao Implements SULibrary.ISUFormControlado(Of clrInstalacaoProvisao).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until Controlador is first read. Only the Controlador getter assigns it.
    ''' </summary>
    Private glfControlador As clrInstalacaoProvisao

    ''' <summary>
    ''' Wires the form's controls into a new controller bound to this form. A direct call yields a
    ''' separate controller that is not cached in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrInstalacaoProvisao Implements SULibrary.ISUFormControlado(Of clrInstalacaoProvisao).CriaAssociaControlador
        Dim ctl As New clrInstalacaoProvisao(Me)
        With ctl
            .mskcdVerbaProv13sSuple = mskcdVerbaProv13sSuple
            .mskcdVerbaProv13s = mskcdVerbaProv13s
            .mskcdVerbaProv13sEncargos = mskcdVerbaProv13sEncargos
            .mskcdVerbaProvFerSuple = mskcdVerbaProvFerSuple
            .mskcdVerbaProvFer = mskcdVerbaProvFer
            .mskcdVerbaProvFerEncargos = mskcdVerbaProvFerEncargos
            .mskcdVerbaRever13sSuple = mskcdVerbaRever13sSuple
            .mskcdVerbaRever13s = mskcdVerbaRever13s
            .mskcdVerbaRever13sEncargos = mskcdVerbaRever13sEncargos
            .mskcdVerbaReverFerSuple = mskcdVerbaReverFerSuple
            .mskcdVerbaReverFer = mskcdVerbaReverFer
            .mskcdVerbaReverFerEncargos = mskcdVerbaReverFerEncargos
            .sbbButtonBar = sbbButtonBar
            .mskDtInicioProv = mskDtInicioProv
            .chkNaoConsideraMesFerias = chkNaoConsideraMesFerias
        End With
        Return ctl
    End Function

    ''' <summary>
    ''' One handler serves the button clicks of all twelve code fields. No sender is passed, so the
    ''' controller receives no indication of which field raised the click.
    ''' </summary>
    Private Sub mskcdVerba_ButtonClick() Handles mskcdVerbaReverFerSuple.ButtonClick,
                mskcdVerbaRever13sSuple.ButtonClick, mskcdVerbaReverFerEncargos.ButtonClick, mskcdVerbaRever13sEncargos.ButtonClick,
                mskcdVerbaReverFer.ButtonClick, mskcdVerbaRever13s.ButtonClick, mskcdVerbaProvFerSuple.ButtonClick,
                mskcdVerbaProvFer.ButtonClick, mskcdVerbaProvFerEncargos.ButtonClick, mskcdVerbaProv13sSuple.ButtonClick, mskcdVerbaProv13sEncargos.ButtonClick, mskcdVerbaProv13s.ButtonClick
        Controlador.mskcdVerba_ButtonClick()
    End Sub

    ''' <summary>
    ''' Shared Enter handler for the twelve code fields. It forwards sender so the controller can
    ''' act on the specific field being entered.
    ''' </summary>
    Private Sub mskcdVerbaProvFer_Enter(ByVal sender As Object, e As System.EventArgs) Handles mskcdVerbaReverFerSuple.Enter,
                mskcdVerbaRever13sSuple.Enter, mskcdVerbaReverFerEncargos.Enter, mskcdVerbaRever13sEncargos.Enter,
                mskcdVerbaReverFer.Enter, mskcdVerbaRever13s.Enter, mskcdVerbaProvFerSuple.Enter, mskcdVerbaProvFer.Enter,
                mskcdVerbaProvFerEncargos.Enter, mskcdVerbaProv13sSuple.Enter, mskcdVerbaProv13sEncargos.Enter, mskcdVerbaProv13s.Enter
        Controlador.mskcdVerbaProvFer_Enter(sender, e)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Shared Leave handler for the same twelve fields. It forwards sender and the event arguments
    ''' unchanged.
    ''' </summary>
    Private Sub mskcdVerba_Leave(ByVal sender As Object, e As System.EventArgs) Handles mskcdVerbaReverFerSuple.Leave,
        mskcdVerbaRever13sSuple.Leave, mskcdVerbaReverFerEncargos.Leave, mskcdVerbaRever13sEncargos.Leave,
        mskcdVerbaReverFer.Leave, mskcdVerbaRever13s.Leave, mskcdVerbaProvFerSuple.Leave, mskcdVerbaProvFer.Leave,
        mskcdVerbaProvFerEncargos.Leave, mskcdVerbaProv13sSuple.Leave, mskcdVerbaProv13sEncargos.Leave, mskcdVerbaProv13s.Leave
        Controlador.mskcdVerba_Leave(sender, e)
    End Sub
    Private Sub mskDtInicioProv_Leave() Handles mskDtInicioProv.Leave
        Controlador.mskDtInicioProv_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
