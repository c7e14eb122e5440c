''' <summary>
''' A municipality form that keeps no logic of its own: each control, button-bar and form event is
''' forwarded to the same-named method on a clrMunicipio controller. The controller is created on
''' first use and cached, so the first handler or property access builds it and later calls share
''' its state. It receives the form and references to its input controls, and the cdPais and cdUF
''' properties read and write the controller's values.
''' </summary>
Public Class frmMunicipio
    Implements SULibrary.ISUFormControlado(Of clrMunicipio)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private _controlador As clrMunicipio
    ReadOnly Property Controlador As clrMunicipio Implements SULibrary.ISUFormControlado(Of clrMunicipio).Controlador
        Get
            ' Any access before InitializeComponent would give the controller Nothing for every
            ' control, and the cached instance would keep those references.
            If _controlador Is Nothing Then _controlador = CriaAssociaControlador()
            Return Me._controlador
        End Get
    End Property

    Private Sub mskcdIBGE_ButtonClick() Handles mskcdIBGE.ButtonClick
        Controlador.mskcdIBGE_ButtonClick()
    End Sub
    Private Sub mskcdIBGE_Leave() Handles mskcdIBGE.Leave
        Controlador.mskcdIBGE_Leave()
    End Sub
    Private Sub mskcdMunicipio_ButtonClick() Handles mskcdMunicipio.ButtonClick
        Controlador.mskcdMunicipio_ButtonClick()
    End Sub
    Private Sub mskcdPais_ButtonClick() Handles mskcdPais.ButtonClick
        Controlador.mskcdPais_ButtonClick()
    End Sub
    Private Sub mskcdUF_ButtonClick() Handles mskcdUF.ButtonClick
        Controlador.mskcdUF_ButtonClick()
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

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdMunicipio_Enter() Handles mskcdMunicipio.Enter
        Controlador.mskcdMunicipio_Enter()
    End Sub
    Private Sub mskcdMunicipio_Leave() Handles mskcdMunicipio.Leave
        Controlador.mskcdMunicipio_Leave()
    End Sub
    Private Sub mskcdPais_Leave() Handles mskcdPais.Leave
        Controlador.mskcdPais_Leave()
    End Sub
    Private Sub mskcdUF_Leave() Handles mskcdUF.Leave
        Controlador.mskcdUF_Leave()
    End Sub
    Private Sub txtnmMunicipio_Leave() Handles txtnmMunicipio.Leave
        Controlador.txtnmMunicipio_Leave()
    End Sub
    Private Sub txtsgMunicipio_Leave() Handles txtsgMunicipio.Leave
        Controlador.txtsgMunicipio_Leave()
    End Sub

    Function CriaAssociaControlador() As clrMunicipio Implements SULibrary.ISUFormControlado(Of clrMunicipio).CriaAssociaControlador
        ' The seven control references passed here are the same instances whose events the
        ' handlers above forward.
        Return New clrMunicipio(Me) With {.mskcdPais = Me.mskcdPais, .txtsgMunicipio = Me.txtsgMunicipio,
                                          .sbbButtonBar = Me.sbbButtonBar, .mskcdMunicipio = Me.mskcdMunicipio,
                                          .txtnmMunicipio = Me.txtnmMunicipio, .mskcdUF = Me.mskcdUF, .mskcdIBGE = Me.mskcdIBGE}
    End Function

    ''' <summary>
    ''' Reading or setting this, even before Load, creates the controller if needed, so callers can
    ''' preset the country before the form is shown.
    ''' </summary>
    Public Property cdPais As Short
        Set(value As Short)
            Controlador.cdPais = value

        End Set
        Get
            Return Controlador.cdPais
        End Get
    End Property
    Public Property cdUF As Short
        Set(value As Short)
            Controlador.cdUF = value
        End Set
        Get
            Return Controlador.cdUF
        End Get
    End Property
End Class
