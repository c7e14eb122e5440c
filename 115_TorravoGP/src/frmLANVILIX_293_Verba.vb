''' <summary>
''' The screen of clrLANVILIX_293_Verba (in no file until now): frmLANVILIX_277_Verba, the same grid for
''' the earlier deliberation, over the 293 controller (whose clsGridData takes the grid's other events).
''' </summary>
Partial Public Class frmLANVILIX_293_Verba
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_Verba)

    ''' <summary>
    ''' Nothing until the first read of Controlador.
    ''' </summary>
    Private glfControlador As clrLANVILIX_293_Verba

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador() As clrLANVILIX_293_Verba Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_Verba).Controlador
        Get
            ' The first read builds the controller and later reads reuse it, so Load, Paint and
            ' the bar's events reach one instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLANVILIX_293_Verba Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_Verba).CriaAssociaControlador
        Dim GLF As New clrLANVILIX_293_Verba(Me)
        With GLF

            ' These are set after the constructor has run, so the controller's constructor has
            ' only the form, not the grid or the bar.
            .trgGrade = Me.trgGrade
            .sbbButtonBar = Me.sbbButtonBar
        End With
        Return GLF
    End Function

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Paint is raised on every repaint, so the controller's Form_Paint runs many times for each
    ''' form.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

End Class
