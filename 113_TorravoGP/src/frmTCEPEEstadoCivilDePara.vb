''' <summary>
''' The screen of clrTCEPEEstadoCivilDePara (in no file until now): a grid the controller's clsGridData
''' fills, laid out as 115's frmLANVILIX_293_GrauInstrucao (the same mapping for another court).
''' </summary>
Partial Public Class frmTCEPEEstadoCivilDePara
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTCEPEEstadoCivilDePara)
    ''' <summary>
    ''' This field is filled on the first read of Controlador and kept for the form's life, so every
    ''' grid and button bar event reaches one controller.
    ''' </summary>
    Private glfControlador As clrTCEPEEstadoCivilDePara

    Public ReadOnly Property Controlador() As clrTCEPEEstadoCivilDePara Implements SULibrary.ISUFormControlado(Of clrTCEPEEstadoCivilDePara).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCEPEEstadoCivilDePara Implements SULibrary.ISUFormControlado(Of clrTCEPEEstadoCivilDePara).CriaAssociaControlador
        ' The grid and button bar are assigned after the constructor returns, so they are not yet
        ' set while the controller's constructor runs.
        Dim GLF As New clrTCEPEEstadoCivilDePara(Me)
        With GLF

            .trgEstadoCivilDePara = Me.trgEstadoCivilDePara
            .sbbButtonBar = Me.sbbButtonBar
        End With
        Return GLF
    End Function

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' This is wired like Grava and Limpa above. The Handles clause, not the method's place in the
    ''' class, ties it to the button bar.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

End Class
