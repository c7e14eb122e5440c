' Binds the form to a clrBac0031H controller and forwards each form and control event to it. The
' controller is created on first access to Controlador. At that point the form hands it pnlAviso,
' cmdCancelaProcesso, sbbButtonBar, mskdtCompetenciaDe and mskdtCompetenciaAte, so all handlers
' share that one instance.
#Region "Imports"
Imports SUControls
Imports SULibrary
#End Region


Public Class frmBac0031H
    Inherits frmBase
    Implements ISUFormControlado(Of clrBac0031H)

#Region "Atributos"
    ''' <summary>
    ''' Stays Nothing until the first event or property read, then holds the single controller
    ''' reused by every handler.
    ''' </summary>
    Private glfControlador As clrBac0031H
#End Region

#Region "Construtores"

#End Region

#Region "Propriedades"
    Public ReadOnly Property Controlador() As clrBac0031H Implements ISUFormControlado(Of clrBac0031H).Controlador
        Get
            ' Whichever event fires first builds the controller, and later calls reuse it.
            If IsNothing(glfControlador) Then
                glfControlador = CriaAssociaControlador()
            End If

            Controlador = glfControlador
        End Get
    End Property
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Calling this directly builds a second controller that is not stored in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrBac0031H Implements ISUFormControlado(Of clrBac0031H).CriaAssociaControlador
        CriaAssociaControlador = New clrBac0031H(Me)
        ' Controls are set after construction, so the controller's constructor cannot rely on
        ' them.
        CriaAssociaControlador.pnlAviso = pnlAviso
        CriaAssociaControlador.cmdCancelaProcesso = cmdCancelaProcesso
        CriaAssociaControlador.sbbButtonBar = sbbButtonBar
        CriaAssociaControlador.mskdtCompetenciaDe = mskdtCompetenciaDe
        CriaAssociaControlador.mskdtCompetenciaAte = mskdtCompetenciaAte
    End Function

#End Region

#Region "Eventos"
    '------------------------------------------------------------------------------
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    '------------------------------------------------------------------------------
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    '------------------------------------------------------------------------------
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    '------------------------------------------------------------------------------
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    '------------------------------------------------------------------------------
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    '------------------------------------------------------------------------------
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Cancel arrives ByRef, so a value set by the controller can stop the unload if it also
        ' takes Cancel by reference.
        Controlador.Form_Unload(Cancel)
    End Sub
#End Region

End Class
