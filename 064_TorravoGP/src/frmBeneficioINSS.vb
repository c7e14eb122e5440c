' Windows form whose events are all forwarded to a controller of type clrBeneficioINSS, which
' holds the screen's logic. The controller is built once, on first use of the Controlador
' property, and receives the form plus references to its two mask fields, its button bar and its
' four navigation buttons. Each handler here only calls the controller method of the same name, so
' behaviour changes belong in the controller.
Partial Friend Class frmBeneficioINSS
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrBeneficioINSS)

#Region "SUGeneratorID=""{24CF84EA-6317-4175-8BFE-37CF23A710F1}"" - NÃO REMOVA ESTE COMENTÁRIO!"

	'crioControlador
	Private glfControlador As clrBeneficioINSS
	''' <summary>
	''' The controller is created lazily and then cached, so every handler works with the same
	''' controller instance and its state.
	''' </summary>
	Public ReadOnly Property Controlador() As clrBeneficioINSS Implements SULibrary.ISUFormControlado(Of clrBeneficioINSS).Controlador
		Get
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	'Cria o controlador e passa os objetos que serao controlados
	Public Function CriaAssociaControlador() As clrBeneficioINSS Implements SULibrary.ISUFormControlado(Of clrBeneficioINSS).CriaAssociaControlador
		' The object initializer assigns these control references after the constructor returns,
		' so the constructor cannot rely on them being set.
		Return New clrBeneficioINSS(Me) With {
			.mskcdEspecieBeneficio = Me.mskcdEspecieBeneficio,
			.mskdsEpecieBeneficio = Me.mskdsEpecieBeneficio,
			.sbbButtonBar = Me.sbbButtonBar,
			.cmdGrauDependAnterior = Me.cmdGrauDependAnterior,
			.cmdPrimeiroGrauDepend = Me.cmdPrimeiroGrauDepend,
			.cmdProximoGrauDepend = Me.cmdProximoGrauDepend,
			.cmdUltimoGrauDepend = Me.cmdUltimoGrauDepend
			}
	End Function

	'define os metodos que serao acessiveis pela controladora
	Private Sub mskcdEspecieBeneficio_ButtonClick() Handles mskcdEspecieBeneficio.ButtonClick
		Controlador.mskcdEspecieBeneficio_ButtonClick()
	End Sub

	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Controlador.sbbButtonBar_Exclui()
	End Sub

	''' <summary>
	''' Each of the four navigation buttons calls its matching controller method; the form keeps no
	''' position of its own.
	''' </summary>
	Private Sub cmdGrauDependAnterior_Click() Handles cmdGrauDependAnterior.Click
		Controlador.cmdGrauDependAnterior_Click()
	End Sub

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Controlador.sbbButtonBar_Grava()
	End Sub

	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		Controlador.sbbButtonBar_Imprime()
	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub

	Private Sub cmdPrimeiroGrauDepend_Click() Handles cmdPrimeiroGrauDepend.Click
		Controlador.cmdPrimeiroGrauDepend_Click()
	End Sub

	Private Sub cmdProximoGrauDepend_Click() Handles cmdProximoGrauDepend.Click
		Controlador.cmdProximoGrauDepend_Click()
	End Sub

	Private Sub cmdUltimoGrauDepend_Click() Handles cmdUltimoGrauDepend.Click
		Controlador.cmdUltimoGrauDepend_Click()
	End Sub

	Private Sub Form_Load()
		Controlador.Form_Load()
	End Sub

	''' <summary>
	''' Leaving either mask field is handled entirely by the controller.
	''' </summary>
	Private Sub mskcdEspecieBeneficio_Leave() Handles mskcdEspecieBeneficio.Leave
		Controlador.mskcdEspecieBeneficio_Leave()
	End Sub

	Private Sub mskdsEpecieBeneficio_Leave() Handles mskdsEpecieBeneficio.Leave
		Controlador.mskdsEpecieBeneficio_Leave()
	End Sub
#End Region

End Class
