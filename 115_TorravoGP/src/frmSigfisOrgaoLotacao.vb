' Windows form that wires its own controls to a separate controller object and forwards every
' handled control event to it without doing any work of its own. The controller is built on first
' use of the Controlador property and gets references to the grid, mask field, check boxes, option
' buttons, button bar and frame. After that, every event handler reaches the same instance, so all
' of them share one controller state.
Option Strict Off
Option Explicit On


Public Class frmSigfisOrgaoLotacao
	Implements SULibrary.ISUFormControlado(Of clrSigfisOrgaoLotacao)
	
	''' <summary>
	''' Holds the single controller for this form. It stays Nothing until Controlador is first read.
	''' </summary>
	Private glfControlador As clrSigfisOrgaoLotacao
	
	Public ReadOnly Property Controlador() As clrSigfisOrgaoLotacao Implements SULibrary.ISUFormControlado(Of clrSigfisOrgaoLotacao).Controlador
		Get        
            ' The controller is created lazily. If this ran before the designer code had built the
            ' controls, the references copied into the controller would be Nothing.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
	End Property
	
	Public Function CriaAssociaControlador() As clrSigfisOrgaoLotacao Implements ISUFormControlado(Of clrSigfisOrgaoLotacao).CriaAssociaControlador
		' The form is passed to the constructor first. The control references are assigned by the
		' object initializer only after the constructor returns, so they are not yet set while the
		' constructor runs.
		Return New clrSigfisOrgaoLotacao(Me) With {
			.trgOrgao = trgOrgao,
			.mskCdNivel = mskCdNivel,
			.chkCodigo = chkCodigo,
			.chkNome = chkNome,
			.optSemMascara = optSemMascara,
			.optComMascara = optComMascara,
			.chkAbreviado = chkAbreviado,
			.optEmpresa = optEmpresa,
			.optLotacao = optLotacao,
			.sbbButtonBar = sbbButtonBar,
			.fraComposicao = fraComposicao}
	End Function
	
	''' <summary>
	''' Each handler from here on delegates to the controller method of the same name. A control
	''' event handled here needs a matching public method on the controller.
	''' </summary>
	Private Sub chkAbreviado_Click() Handles chkAbreviado.Click
		Controlador.chkAbreviado_Click()
	End Sub
	
	Private Sub chkAbreviado_Enter() Handles chkAbreviado.Enter
		Controlador.chkAbreviado_Enter()
	End Sub
	
	Private Sub chkAbreviado_Leave() Handles chkAbreviado.Leave
		Controlador.chkAbreviado_Leave()
	End Sub
	
	Private Sub chkCodigo_Click() Handles chkCodigo.Click
		Controlador.chkCodigo_Click()
	End Sub
	
	Private Sub chkCodigo_Leave() Handles chkCodigo.Leave
		Controlador.chkCodigo_Leave()
	End Sub
	
	Private Sub chkNome_Click() Handles chkNome.Click
		Controlador.chkNome_Click()
	End Sub
	
	Private Sub chkNome_Leave() Handles chkNome.Leave
		Controlador.chkNome_Leave()
	End Sub
	
	Private Sub mskCdNivel_ButtonClick() Handles mskCdNivel.ButtonClick
		Controlador.mskCdNivel_ButtonClick()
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
	
	Private Sub mskcdNivel_Leave() Handles mskCdNivel.Leave
		Controlador.mskcdNivel_Leave()
	End Sub
	
	Private Sub optComMascara_Click() Handles optComMascara.Click
		Controlador.optComMascara_Click()
	End Sub
	
	Private Sub optComMascara_Leave() Handles optComMascara.Leave
		Controlador.optComMascara_Leave()
	End Sub
	
	Private Sub optEmpresa_Click() Handles optEmpresa.Click
		Controlador.optEmpresa_Click()
	End Sub
	
	Private Sub optEmpresa_Leave() Handles optEmpresa.Leave
		Controlador.optEmpresa_Leave()
	End Sub
	
	Private Sub OptLotacao_Click() Handles optLotacao.Click
		Controlador.OptLotacao_Click()
	End Sub
	
	Private Sub OptLotacao_Leave() Handles optLotacao.Leave
		Controlador.OptLotacao_Leave()
	End Sub
	
	Private Sub optSemMascara_Click() Handles optSemMascara.Click
		Controlador.optSemMascara_Click()
	End Sub
	
	Private Sub optSemMascara_Leave() Handles optSemMascara.Leave
		Controlador.optSemMascara_Leave()
	End Sub
	
	Private Sub trgOrgao_CellChange() Handles trgOrgao.CellChange
		Controlador.trgOrgao_CellChange()
	End Sub
	
    Private Sub trgOrgao_Click() Handles trgOrgao.Click
        Controlador.trgOrgao_Click()
    End Sub
	
	Private Sub trgOrgao_ColumnChange() Handles trgOrgao.ColumnChange
		Controlador.trgOrgao_ColumnChange()
	End Sub
	
	Private Sub trgOrgao_Enter() Handles trgOrgao.Enter
		Controlador.trgOrgao_Enter()
	End Sub
	
	''' <summary>
	''' KeyCode and Shift arrive ByRef from the grid's KeyDown event and are handed to the
	''' controller unchanged.
	''' </summary>
	Private Overloads Sub trgOrgao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgOrgao.KeyDown
		Controlador.trgOrgao_KeyDown(KeyCode, Shift)
	End Sub

#Region " Visual Basic Form Designer Generated Code "

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub InitializeComponents()
		
		'This call is required by the Visual Basic Form Designer.
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
    
#End Region 
End Class
