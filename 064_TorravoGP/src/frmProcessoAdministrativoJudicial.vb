' Each control event on this form is forwarded to one controller object, which holds the field
' logic while the form only routes events. The controller is created on first use through the
' Controlador property, and it receives references to the form's combo boxes, masked fields,
' button bar, grid and grid data wrapper. From then on every handler below calls the controller
' method of the same name. Event arguments declared ByRef are passed on unchanged, so the
' controller's changes to them flow back to the event source.
Imports SULibrary
Imports SUControls

Partial Friend Class frmProcessoAdministrativoJudicial
	Implements ISUFormControlado(Of clrProcessoAdministrativoJudicial)

	''' <summary>
	''' Declared WithEvents so its AntesExcluir and ValidateCell events reach the handlers below;
	''' its current reference is copied into the controller when that controller is built.
	''' </summary>
	Private WithEvents glfGrid As clsGridData
	Private glfControlador As clrProcessoAdministrativoJudicial

	Public ReadOnly Property Controlador As clrProcessoAdministrativoJudicial Implements SULibrary.ISUFormControlado(Of clrProcessoAdministrativoJudicial).Controlador
		Get
			' Lazy creation: the first event or access builds the controller and later calls reuse
			' it. Because the initializer copies glfGrid's value at that moment, glfGrid must be
			' assigned before the first access.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	''' <summary>
	''' Builds a new controller on each call; only the Controlador property caches one, so a direct
	''' call here yields a separate controller.
	''' </summary>
	Public Function CriaAssociaControlador() As clrProcessoAdministrativoJudicial Implements ISUFormControlado(Of clrProcessoAdministrativoJudicial).CriaAssociaControlador
		Return New clrProcessoAdministrativoJudicial(Me) With {
			.CboTipoProcesso = CboTipoProcesso,
			.txtNrProcesso = txtNrProcesso,
			.picCampo = picCampo,
			.mskUfVara = mskUfVara,
			.CboIndMatProc = CboIndMatProc,
			.CboAutorAcao = CboAutorAcao,
			.sbbButtonBar = sbbButtonBar,
			.mskCodMunicipio = mskCodMunicipio,
			.mskIdVara = mskIdVara,
			.mskObservacao = mskObservacao,
			.trgGrade = trgGrade,
			.glfGrid = glfGrid
		}
	End Function

	Private Sub CboIndMatProc_Leave() Handles CboIndMatProc.Leave
		Controlador.CboIndMatProc_Leave()
	End Sub

	Private Sub CboTipoProcesso_Click() Handles CboTipoProcesso.Click
		Controlador.CboTipoProcesso_Click()
	End Sub

	Private Sub CboTipoProcesso_Leave() Handles CboTipoProcesso.Leave
		Controlador.CboTipoProcesso_Leave()
	End Sub

	Private Sub Form_Load()
		Controlador.Form_Load()
	End Sub

	''' <summary>
	''' Cancel is ByRef, so the controller can set it to stop the form from closing.
	''' </summary>
	Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
		Controlador.Form_QueryUnload(Cancel, UnloadMode)
	End Sub

	Private Sub glfGrid_AntesExcluir(Row As Integer) Handles glfGrid.AntesExcluir
		Controlador.glfGrid_AntesExcluir(Row)
	End Sub

	''' <summary>
	''' Cancel is ByRef, so setting it to True in the controller rejects the edited cell value.
	''' </summary>
	Private Sub glfGrid_CellValidate(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
		Controlador.glfGrid_CellValidate(Row, Col, ColumnName, Value, Cancel)
	End Sub

	Private Sub mskIdVara_Leave() Handles mskIdVara.Leave
		Controlador.mskIdVara_Leave()
	End Sub

	Private Sub mskUfVara_Change() Handles mskUfVara.Change
		Controlador.mskUfVara_Change()
	End Sub

	Private Sub mskUfVara_ButtonClick() Handles mskUfVara.ButtonClick
		Controlador.mskUfVara_ButtonClick()
	End Sub

	Private Sub mskUfVara_Leave() Handles mskUfVara.Leave
		Controlador.mskUfVara_Leave()
	End Sub

	Private Sub mskCodMunicipio_Change() Handles mskCodMunicipio.Change
		Controlador.mskCodMunicipio_Change()
	End Sub

	Private Sub mskCodMunicipio_ButtonClick() Handles mskCodMunicipio.ButtonClick
		Controlador.mskCodMunicipio_ButtonClick()
	End Sub

	Private Sub mskCodMunicipio_Leave() Handles mskCodMunicipio.Leave
		Controlador.mskCodMunicipio_Leave()
	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub trgGrade_ButtonClick() Handles trgGrade.ButtonClick
		Controlador.trgGrade_ButtonClick()
	End Sub

	Private Sub txtNrProcesso_ButtonClick() Handles txtNrProcesso.ButtonClick
		Controlador.txtNrProcesso_ButtonClick()
	End Sub

	Private Sub txtNrProcesso_Leave() Handles txtNrProcesso.Leave
		Controlador.txtNrProcesso_Leave()
	End Sub

	''' <summary>
	''' keyAscii is ByRef, so the controller can replace the typed key or suppress it by setting it
	''' to zero.
	''' </summary>
	Private Sub txtNrProcesso_KeyPress(ByRef keyAscii As Short) Handles txtNrProcesso.KeyPress
		Controlador.txtNrProcesso_KeyPress(keyAscii)
	End Sub
End Class
