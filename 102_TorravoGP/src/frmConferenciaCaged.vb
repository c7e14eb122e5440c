''' <summary>
''' Form that hands the load, unload and print events, and its date field's enter and leave events,
''' to one clrConferenciaCaged controller, which receives the form and both controls and holds all
''' the logic.
''' </summary>
Public Class frmConferenciaCaged
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrConferenciaCaged)

	Private glfControlador As clrConferenciaCaged
	Public ReadOnly Property Controlador() As clrConferenciaCaged Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrConferenciaCaged).Controlador
		Get
			' Created on first access and cached, so every handler reaches the same controller
			' instance.
			If glfControlador Is Nothing Then Me.glfControlador = Me.CriaAssociaControlador()
			Return Me.glfControlador
		End Get
	End Property
	Public Function CriaAssociaControlador() As clrConferenciaCaged Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrConferenciaCaged).CriaAssociaControlador
		Dim dscCtrlGlf = New clrConferenciaCaged(Me)

		' The controls are set before the controller is returned, so it can use them from its
		' first call.
		dscCtrlGlf.mskdtMovimento = Me.mskdtMovimento
		dscCtrlGlf.sbbButtonBar = Me.sbbButtonBar

		Return dscCtrlGlf
	End Function

#Region " Methods delegados "


    Private Sub mskdtMovimento_Enter() Handles mskdtMovimento.Enter
        Me.Controlador.mskdtMovimento_Enter()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is passed by reference, so a value the controller sets reaches the caller.
        Me.Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskdtMovimento_Leave() Handles mskdtMovimento.Leave
        Me.Controlador.mskdtMovimento_Leave()
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
