' Hosts a screen whose button bar and grid events are each forwarded, unchanged, to one controller
' object that holds the behaviour. The controller is created on first use of Controlador and is
' given this form, the button bar and the grid. Every handler therefore reaches the same instance
' and its state, whichever event fires first.
Partial Public Class frmEmpresasAgrupadasSagres

    Private glfControlador As clrEmpresasAgrupadasSagres
    Public ReadOnly Property Controlador() As clrEmpresasAgrupadasSagres Implements SULibrary.ISUFormControlado(Of clrEmpresasAgrupadasSagres).Controlador
        Get
            ' The controller is built once and cached, so later handlers reuse it rather than each
            ' getting a fresh one.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrEmpresasAgrupadasSagres Implements SULibrary.ISUFormControlado(Of clrEmpresasAgrupadasSagres).CriaAssociaControlador
        ' The object initializer assigns the button bar and grid after the constructor returns, so
        ' the controller's constructor runs before those references are set.
        Return New clrEmpresasAgrupadasSagres(Me) With {.sbbButtonBar = sbbButtonBar, .tgrnrCampo = tgrnrCampo}
    End Function

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Controlador.sbbButtonBar_Exclui()
	End Sub 

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Controlador.sbbButtonBar_Grava()
	End Sub 

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub 

	Private Sub Form_Load() Handles Me.Load
		Controlador.Form_Load()
	End Sub 

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
		Controlador.tgrnrCampo_ButtonClick()
	End Sub 

    Private Sub tgrnrCampo_RowDelete(Row As Integer) Handles tgrnrCampo.RowDelete
		Controlador.tgrnrCampo_RowDelete(Row)
	End Sub 

    Private Sub tgrnrCampo_RowInsert(Row As Integer) Handles tgrnrCampo.RowInsert
		Controlador.tgrnrCampo_RowInsert(Row)
	End Sub 

    Private Sub tgrnrCampo_keyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
		Controlador.tgrnrCampo_keyPress(KeyAscii)
	End Sub 

	<DebuggerNonUserCodeAttribute()> _
	Protected Overrides Sub InitializeComponents()		
		ObjectIsInitializing = True
		Me.InitializeComponent()			
		ObjectIsInitializing = False
	End Sub

	Public Sub New()
		MyBase.New
		InitializeComponents
	End Sub 
End Class
