' Shows the technical annotation for the screen given through Tela, and saves the edited text
' inside a database transaction. Tela must be set before the form loads, because Load reads the
' annotation for that value; a zero value is caught on activation and closes the form.
Imports SULibrary.modSULIB
Imports SUControls
Imports SULibrary.modSUERRNO
Imports SULibrary.modSUSQL

Partial Public Class frmAnotacaoTecnica

	Private glfCdTela As enumTelas
	Private glfAnotacao As clsAnotacaotecnica

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		Me.ObjectIsInitializing = False
	End Sub

	Private Sub Form_Activate() Handles MyBase.Activate

		If glfCdTela = 0 Then
			supSMsgBox("Parâmetro 'Tela' não informado na chamada do Fomulário.", vbExclamation + vbOKOnly)
			SugFechaForm(Me)
		End If

	End Sub

	Private Sub Form_Load() Handles MyBase.Load

		subPoeHelpContexIdObjetos(Me)
		supAtribuiPermissaoBotoes(Me)
		supCentralizaForm(Me)
		supTornaLabelTransparente(Me)

		glfAnotacao = New clsAnotacaotecnica

		' glfCdTela is read here, so Tela has to be assigned before Load runs.
		glfAnotacao.CarregaAnotacao(glfCdTela)

		mskAnotacao.Text = glfAnotacao.Texto

	End Sub

	Public WriteOnly Property Tela() As enumTelas
		Set(ByVal vData As enumTelas)
			glfCdTela = vData
		End Set
	End Property

	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

		Me.Hide()

		glfAnotacao = Nothing
		' Resetting to zero means Tela must be set again before the form is reused.
		glfCdTela = 0

	End Sub

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

		On Error GoTo sbbButtonBar_Grava_Erro

		VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		Me.sbbButtonBar.ButtonEnabled("Grava") = False
		sugBeginTrans()

		glfAnotacao.Texto = mskAnotacao.Text

		glfAnotacao.Grava()

		sugCommitTrans()

		supLimpaForm(Me)

		GoTo sbbButtonBar_Grava_Fim

sbbButtonBar_Grava_Erro:

		' An error can occur before sugBeginTrans or after the commit, so rollback runs only while
		' a transaction is open.
		If glbInTransacao Then Call sugRollback()

		supSMsgBox("Erro ao gravar:" & vbCrLf & Err.Description, vbCritical)

sbbButtonBar_Grava_Fim:

		VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

		' The form unloads whether the save succeeded or failed.
		VBLibrary.VB6Methods.Unload6(Me)

	End Sub
End Class
