' The form is a thin view that passes each control event it handles to a clrImportaAtoLegal
' controller, which holds the import logic. The controller is built on the first read of
' Controlador and gets references to the form and its controls, so every handler works through
' that one shared instance. Form_Load and Form_Paint declare no Handles clause, unlike the other
' handlers.
Imports Torravo.Comum
Imports Torravo.Comum.Visao
Imports Torravo.GP.Comum.Negocio
Imports SUControls
Imports SULibrary

Partial Public Class frmImportaAtoLegal
    Inherits Torravo.GP.frmBase
    Implements ISUFormControlado(Of clrImportaAtoLegal)

    '========================================================================================================================================================================
    'Cria o Controlador e o associa com a Visao   
    '========================================================================================================================================================================
    Public ReadOnly Property Controlador() As clrImportaAtoLegal Implements ISUFormControlado(Of clrImportaAtoLegal).Controlador
        Get
            ' The first reader builds the controller; every later read returns the same stored
            ' instance, so state kept in the controller lasts between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Private glfControlador As clrImportaAtoLegal

    ''' <summary>
    ''' The controller receives the form itself and then each control reference, so these controls
    ''' must already exist when this runs. A direct call makes a new controller that is not stored
    ''' in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrImportaAtoLegal Implements ISUFormControlado(Of clrImportaAtoLegal).CriaAssociaControlador
        Dim odtbPesquisaCodigo As clrImportaAtoLegal
        odtbPesquisaCodigo = New clrImportaAtoLegal(Me)
        odtbPesquisaCodigo.chkDocto = chkDocto
        odtbPesquisaCodigo.chkFunda = chkFunda
        odtbPesquisaCodigo.chkMovto = chkMovto
        odtbPesquisaCodigo.sbbButtonBar = sbbButtonBar
        odtbPesquisaCodigo.txtNMArquivo = txtNMArquivo
        odtbPesquisaCodigo.cmdAchaArquivo = cmdAchaArquivo
        odtbPesquisaCodigo.optAtualiza = optAtualiza
        odtbPesquisaCodigo.optSubstitui = optSubstitui
        Return odtbPesquisaCodigo
    End Function
    '========================================================================================================================================================================

    Private Sub chkDocto_Leave() Handles chkDocto.Leave
        Controlador.chkDocto_Leave()
    End Sub

    Private Sub chkFunda_Leave() Handles chkFunda.Leave
        Controlador.chkFunda_Leave()
    End Sub

    Private Sub chkMovto_Leave() Handles chkMovto.Leave
        Controlador.chkMovto_Leave()
    End Sub

    ''' <summary>
    ''' The event name string is handed over unchanged, and the controller decides what it means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Controlador.txtNMArquivo_ButtonClick()
    End Sub

    ''' <summary>
    ''' The save and clear buttons forward with no arguments, so any input they need is read through
    ''' the control references captured above.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub optAtualiza_Leave() Handles optAtualiza.Leave
        Controlador.optAtualiza_Leave()
    End Sub

    Private Sub optSubstitui_Leave() Handles optSubstitui.Leave
        Controlador.optSubstitui_Leave()
    End Sub

    ''' <summary>
    ''' The file-name box forwards both Enter and Leave, and focus order runs Enter before Leave.
    ''' </summary>
    Private Sub txtNmArquivo_Enter() Handles txtNMArquivo.Enter
        Controlador.txtNmArquivo_Enter()
    End Sub

    Private Sub txtNmArquivo_Leave() Handles txtNMArquivo.Leave
        Controlador.txtNmArquivo_Leave()
    End Sub


End Class
