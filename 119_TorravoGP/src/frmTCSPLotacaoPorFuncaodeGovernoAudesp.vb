''' <summary>
''' The screen of clrTCSPLotacaoPorFuncaodeGovernoAudesp (in no file until now): the organogram and its
''' level, then the grid of units the controller's clsGridData fills, laid out as 115's
''' frmLANVILIX_293_GrauInstrucao.
''' </summary>
Partial Public Class frmTCSPLotacaoPorFuncaodeGovernoAudesp
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTCSPLotacaoPorFuncaodeGovernoAudesp)
    ''' <summary>
    ''' Stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrTCSPLotacaoPorFuncaodeGovernoAudesp

    Public ReadOnly Property Controlador() As clrTCSPLotacaoPorFuncaodeGovernoAudesp Implements SULibrary.ISUFormControlado(Of clrTCSPLotacaoPorFuncaodeGovernoAudesp).Controlador
        Get
            ' Builds and caches the controller on first read; later reads reuse it.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCSPLotacaoPorFuncaodeGovernoAudesp Implements SULibrary.ISUFormControlado(Of clrTCSPLotacaoPorFuncaodeGovernoAudesp).CriaAssociaControlador
        ' Creates the controller, then hands it the organogram and level fields, the grid and the
        ' bar after its constructor has run.
        Dim GLF As New clrTCSPLotacaoPorFuncaodeGovernoAudesp(Me)
        With GLF

            .mskcdOrganograma = Me.mskcdOrganograma
            .mskcdnivel = Me.mskcdnivel
            .trgGrade = Me.trgGrade
            .sbbButtonBar = Me.sbbButtonBar
        End With
        Return GLF
    End Function

    ''' <summary>
    ''' Load is normally the first event, so it usually creates the controller.
    ''' </summary>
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
    ''' Exclui on the bar goes to the controller like Grava and Limpa.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    ''' <summary>
    ''' Organogram and level each forward their button and their Leave, so the controller sees both
    ''' the button press and each value as focus moves on.
    ''' </summary>
    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick
        Controlador.mskcdOrganograma_ButtonClick()
    End Sub

    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave
        Controlador.mskcdOrganograma_Leave()
    End Sub

    Private Sub mskcdnivel_ButtonClick() Handles mskcdnivel.ButtonClick
        Controlador.mskcdnivel_ButtonClick()
    End Sub

    Private Sub mskcdnivel_Leave() Handles mskcdnivel.Leave
        Controlador.mskcdnivel_Leave()
    End Sub

End Class
