' Hosts a screen with a code field, a name field and a button bar, whose events each pass straight
' to one controller that Controlador creates lazily and then caches. The controller receives the
' form and all three controls. The field-leave and button logic therefore lives there and shares
' one state across every handler.
Partial Public Class frmTCEPEEstadoCivil

    Private glfControlador As clrTCEPEEstadoCivil
    Public ReadOnly Property Controlador() As clrTCEPEEstadoCivil Implements SULibrary.ISUFormControlado(Of clrTCEPEEstadoCivil).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

	Public Function CriaAssociaControlador() As clrTCEPEEstadoCivil Implements SULibrary.ISUFormControlado(Of clrTCEPEEstadoCivil).CriaAssociaControlador
		' The object initializer assigns the three controls after the controller's constructor has
		' run, so that constructor cannot use them.
		Return New clrTCEPEEstadoCivil(Me) With {.mskCdEstadoCivil = mskCdEstadoCivil, .mskNmEstadoCivil = mskNmEstadoCivil, .sbbButtonBar = sbbButtonBar}
	End Function

	Private Sub mskCdEstadoCivil_ButtonClick() Handles mskCdEstadoCivil.ButtonClick
		Controlador.mskCdEstadoCivil_ButtonClick()
	End Sub 

	Private Sub mskCdEstadoCivil_Leave() Handles mskCdEstadoCivil.Leave
		Controlador.mskCdEstadoCivil_Leave()
	End Sub 

	Private Sub mskNmEstadoCivil_Leave() Handles mskNmEstadoCivil.Leave
		Controlador.mskNmEstadoCivil_Leave()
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

	Private Sub Form_Load() Handles Me.Load
		Controlador.Form_Load()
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
