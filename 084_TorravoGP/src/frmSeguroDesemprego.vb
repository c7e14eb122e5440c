''' <summary>
''' Keeps the screen's behaviour in a clrSeguroDesemprego controller, and the form itself only
''' forwards events to it. The controller is built on first access and handed the form together with
''' its three verba code fields, the CNAE field and the button bar. Each Handles routine calls the
''' controller method of the same name, so the controller's state is shared across all forwarded
''' events.
''' </summary>
Public Class frmSeguroDesemprego
    Implements SULibrary.ISUFormControlado(Of clrSeguroDesemprego)

    Private glfControlador As clrSeguroDesemprego
    Public ReadOnly Property Controlador As clrSeguroDesemprego Implements SULibrary.ISUFormControlado(Of clrSeguroDesemprego).Controlador
        Get
            ' The first read builds the controller and caches it in glfControlador, so later
            ' events reach the same instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSeguroDesemprego Implements SULibrary.ISUFormControlado(Of clrSeguroDesemprego).CriaAssociaControlador
        ' The object initializer assigns the controls after the constructor has run, so the
        ' constructor cannot use them yet.
        Return New clrSeguroDesemprego(Me) With {.mskcdVerbaUltimo = Me.mskcdVerbaUltimo, _
                                                 .mskcdVerbaPenUltimo = Me.mskcdVerbaPenUltimo, _
                                                 .mskcdVerbaAntePenUltimo = Me.mskcdVerbaAntePenUltimo, _
                                                 .mskcdCNAE = mskcdCNAE, _
                                                 .sbbButtonBar = Me.sbbButtonBar}
    End Function
#Region "Wrappers para manter compatibilidade com .Designer"
    ''' <summary>
    ''' There is no Handles clause here, so this runs only where other code calls it.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdVerbaAntePenUltimo_ButtonClick() Handles mskcdVerbaAntePenUltimo.ButtonClick
        Controlador.mskcdVerbaAntePenUltimo_ButtonClick()
    End Sub

    Private Sub mskcdVerbaAntePenUltimo_Leave() Handles mskcdVerbaAntePenUltimo.Leave
        Controlador.mskcdVerbaAntePenUltimo_Leave()
    End Sub

    Private Sub mskcdVerbaPenUltimo_ButtonClick() Handles mskcdVerbaPenUltimo.ButtonClick
        Controlador.mskcdVerbaPenUltimo_ButtonClick()
    End Sub

    Private Sub mskcdVerbaPenUltimo_Leave() Handles mskcdVerbaPenUltimo.Leave
        Controlador.mskcdVerbaPenUltimo_Leave()
    End Sub

    Private Sub mskcdVerbaUltimo_ButtonClick() Handles mskcdVerbaUltimo.ButtonClick
        Controlador.mskcdVerbaUltimo_ButtonClick()
    End Sub

    Private Sub mskcdVerbaUltimo_Leave() Handles mskcdVerbaUltimo.Leave
        Controlador.mskcdVerbaUltimo_Leave()
    End Sub

    ''' <summary>
    ''' The button-bar Exclui, Grava and Limpa events are forwarded in the same way as the field
    ''' events above.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
