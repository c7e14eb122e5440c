' Routes every user action on this form to one controller object, which receives the form and its
' code field, description field, button bar and four navigation buttons. The controller is created
' on the first read of Controlador and cached, so all event handlers share that one instance and
' its state. Each handler only forwards the event to the controller method of the same name.
Imports SUControls
Imports SULibrary

Partial Class frmVinculoRais
    Implements ISUFormControlado(Of clrVinculoRais)

	''' <summary>
	''' Stays Nothing until Controlador is first read; after that it holds the single shared
	''' controller.
	''' </summary>
	Private glfControlador As clrVinculoRais

	ReadOnly Property Controlador As clrVinculoRais Implements ISUFormControlado(Of clrVinculoRais).Controlador
		Get
			' The controller is created lazily. The initializer copies the control fields' values
			' at that moment, so a first read before the controls exist would hand it Nothing
			' references.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property


	Public Function CriaAssociaControlador() As clrVinculoRais Implements ISUFormControlado(Of clrVinculoRais).CriaAssociaControlador
		' Passes Me and each control so the controller can read and change them directly.
		Return New clrVinculoRais(Me) With {.mskcdVinculoRais = mskcdVinculoRais, _
																		 .txtdsVinculoRais = txtdsVinculoRais, _
																		 .sbbButtonBar = sbbButtonBar, _
																		 .cmdPrimeiroVincRais = cmdPrimeiroVincRais, _
																		 .cmdProximoVincRais = cmdProximoVincRais, _
																		 .cmdUltimoVincRais = cmdUltimoVincRais, _
																		 .cmdVincRaisAnterior = cmdVincRaisAnterior}
	End Function



    ''' <summary>
    ''' Going through Controlador means whichever event comes first also creates the controller.
    ''' </summary>
    Private Sub mskcdVinculoRais_ButtonClick() Handles mskcdVinculoRais.ButtonClick
        Controlador.mskcdVinculoRais_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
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

    Private Sub cmdPrimeiroVincRais_Click() Handles cmdPrimeiroVincRais.Click
        Controlador.cmdPrimeiroVincRais_Click()
    End Sub

    Private Sub cmdProximoVincRais_Click() Handles cmdProximoVincRais.Click
        Controlador.cmdProximoVincRais_Click()
    End Sub

    Private Sub cmdUltimoVincRais_Click() Handles cmdUltimoVincRais.Click
        Controlador.cmdUltimoVincRais_Click()
    End Sub

    Private Sub cmdVincRaisAnterior_Click() Handles cmdVincRaisAnterior.Click
        Controlador.cmdVincRaisAnterior_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskCdVinculoRais_Leave() Handles mskcdVinculoRais.Leave
        Controlador.mskCdVinculoRais_Leave()
    End Sub

    Private Sub txtdsVinculoRais_Leave() Handles txtdsVinculoRais.Leave
        Controlador.txtdsVinculoRais_Leave()
    End Sub


End Class
