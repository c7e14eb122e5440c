' Turns events from this vacation-pay and pay-item screen into calls on a controller object, which
' holds the screen's behaviour. The form builds that controller on first use and hands it
' references to its masked code fields, tab control, button bar and grids. Each handler below
' passes straight through to the controller method of the same name, keeping any arguments. The
' controller therefore keeps its own references to the controls.
Imports SULibrary
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms


Public Partial Class frmVinculoEmpregaticioVerba
    Inherits frmBase
    Implements ISUFormControlado(Of clrVinculoEmpregaticioVerba)

    ''' <summary>
    ''' Stays Nothing until the Controlador property is first read; after that it holds the single
    ''' controller the handlers share.
    ''' </summary>
    Private glfControlador As clrVinculoEmpregaticioVerba

    Public ReadOnly Property Controlador() As clrVinculoEmpregaticioVerba Implements ISUFormControlado(Of Torravo.GP.clrVinculoEmpregaticioVerba).Controlador
        Get
            ' Creating the controller on first access means it takes the control fields as they
            ' are at that moment. If it is read before InitializeComponent has run, those fields
            ' would still be Nothing.
            If IsNothing(glfControlador) Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller and does not store it. Calling this directly, rather than
    ''' through Controlador, gives a separate instance that the event handlers never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrVinculoEmpregaticioVerba Implements ISUFormControlado(Of clrVinculoEmpregaticioVerba).CriaAssociaControlador
        Return New clrVinculoEmpregaticioVerba(Me) With
                   {.mskcdVerbaFerias = mskcdVerbaFerias,
                   .mskcdVerbaFerias13 = mskcdVerbaFerias13,
                   .mskcdVerbaMedia = mskcdVerbaMedia,
                   .mskcdVerbaMedia13 = mskcdVerbaMedia13,
                   .SSTabVerbas = SSTabVerbas,
                   .mskcdVinculoEmpregaticio = mskcdVinculoEmpregaticio,
                   .sbbButtonBar = sbbButtonBar,
                   .trgFeriasVencidas = trgFeriasVencidas,
                   .trgVerba = trgVerba,
                   .trgVerbasAdtoFerias = trgVerbasAdtoFerias}
    End Function

#Region "Captura de eventos da Tela"

    ''' <summary>
    ''' Each event handler in this region only forwards to the controller. Any logic for lookup
    ''' buttons or for leaving a field belongs in the controller, not here.
    ''' </summary>
    Private Sub mskcdVerbaFerias_ButtonClick() Handles mskcdVerbaFerias.ButtonClick
        Controlador.mskcdVerbaFerias_ButtonClick()
    End Sub

    Private Sub mskcdVerbaFerias_Leave() Handles mskcdVerbaFerias.Leave
        Controlador.mskcdVerbaFerias_Leave()
    End Sub

    Private Sub mskcdVerbaFerias13_ButtonClick() Handles mskcdVerbaFerias13.ButtonClick
        Controlador.mskcdVerbaFerias13_ButtonClick()
    End Sub

    Private Sub mskcdVerbaFerias13_Leave() Handles mskcdVerbaFerias13.Leave
        Controlador.mskcdVerbaFerias13_Leave()
    End Sub

    Private Sub mskcdVerbaMedia_ButtonClick() Handles mskcdVerbaMedia.ButtonClick
        Controlador.mskcdVerbaMedia_ButtonClick()
    End Sub

    Private Sub mskcdVerbaMedia_Leave() Handles mskcdVerbaMedia.Leave
        Controlador.mskcdVerbaMedia_Leave()
    End Sub

    Private Sub mskcdVerbaMedia13_ButtonClick() Handles mskcdVerbaMedia13.ButtonClick
        Controlador.mskcdVerbaMedia13_ButtonClick()
    End Sub

    Private Sub mskcdVerbaMedia13_Leave() Handles mskcdVerbaMedia13.Leave
        Controlador.mskcdVerbaMedia13_Leave()
    End Sub

    Private Sub mskcdVinculoEmpregaticio_ButtonClick() Handles mskcdVinculoEmpregaticio.ButtonClick
        Controlador.mskcdVinculoEmpregaticio_ButtonClick()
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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller sets is seen by this method's
    ''' caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdVinculoEmpregaticio_Leave() Handles mskcdVinculoEmpregaticio.Leave
        Controlador.mskcdVinculoEmpregaticio_Leave()
    End Sub

    ''' <summary>
    ''' The deleted row index is passed on unchanged for the controller to act on.
    ''' </summary>
    Private Sub trgFeriasVencidas_RowDelete(ByVal Row As Integer) Handles trgFeriasVencidas.RowDelete
        Controlador.trgFeriasVencidas_RowDelete(Row)
    End Sub

    Private Sub trgVerba_CellChange() Handles trgVerba.CellChange
        Controlador.trgVerba_CellChange()
    End Sub

    Private Sub trgVerba_Click() Handles trgVerba.Click
        Controlador.trgVerba_Click()
    End Sub

    Private Sub trgVerba_ButtonClick() Handles trgVerba.ButtonClick
        Controlador.trgVerba_ButtonClick()
    End Sub

    Private Sub trgVerba_ColumnChange() Handles trgVerba.ColumnChange
        Controlador.trgVerba_ColumnChange()
    End Sub

    Private Sub trgVerbasAdtoFerias_CellChange() Handles trgVerbasAdtoFerias.CellChange
        Controlador.trgVerbasAdtoFerias_CellChange()
    End Sub

    Private Sub trgVerbasAdtoFerias_ButtonClick() Handles trgVerbasAdtoFerias.ButtonClick
        Controlador.trgVerbasAdtoFerias_ButtonClick()
    End Sub

    Private Sub trgVerbasAdtoFerias_Enter() Handles trgVerbasAdtoFerias.Enter
        Controlador.trgVerbasAdtoFerias_Enter()
    End Sub


#End Region 'Captura de eventos da Tela


    ''' <summary>
    ''' NextTab and Cancel are both ByRef, so the controller can block the tab switch or change its
    ''' target, and the tab control sees that value.
    ''' </summary>
    Private Sub SSTabVerbas_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTabVerbas.Changing
        Controlador.SSTabVerbas_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
