''' <summary>
''' Windows form that hands each control event straight to a clrContasIntegracaoLotacao controller,
''' which holds all the logic and state. Every handler binds one control event with Handles and
''' calls the controller Sub of the same name. The controller is built in the constructor after
''' InitializeComponent, so the controls it uses already exist when Form_Load is forwarded.
''' </summary>
Public Class frmContasIntegracaoLotacao

    ''' <summary>
    ''' Created once per form instance in the constructor; every forwarded event uses this instance,
    ''' so its arrays and fields persist between events.
    ''' </summary>
    Dim ctbContasIntegracaoLotacao As clrContasIntegracaoLotacao

    Private Sub cboNaturezaConta_Leave() Handles cboNaturezaConta.Leave

        ctbContasIntegracaoLotacao.cboNaturezaConta_Leave()

    End Sub


    Private Sub msknrSequenciaIndicador_ButtonClick() Handles msknrSequenciaIndicador.ButtonClick

        ctbContasIntegracaoLotacao.msknrSequenciaIndicador_ButtonClick()

    End Sub


	Private Sub cmdConsultaLotacao_Click() Handles cmdConsultaLotacao.Click

		ctbContasIntegracaoLotacao.cmdConsultaLotacao_Click()

	End Sub

	Private Sub txtcdLotacao_ButtonClick() Handles txtcdLotacao.ButtonClick

		ctbContasIntegracaoLotacao.txtcdLotacao_ButtonClick()

	End Sub

	Private Sub cmdConsultaTipo_Click() Handles cmdConsultaTipo.Click

		ctbContasIntegracaoLotacao.cmdConsultaTipo_Click()

	End Sub

	Private Sub txtcdTipo_ButtonClick() Handles txtcdTipo.ButtonClick

		ctbContasIntegracaoLotacao.txtcdTipo_ButtonClick()

	End Sub

	Private Sub mskcdtipointegracao_ButtonClick() Handles mskcdtipointegracao.ButtonClick

		ctbContasIntegracaoLotacao.mskcdtipointegracao_ButtonClick()

	End Sub

	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.ExcluiClick

		ctbContasIntegracaoLotacao.sbbButtonBar_Exclui()

	End Sub

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.GravaClick

		ctbContasIntegracaoLotacao.sbbButtonBar_Grava()

	End Sub

	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.ImprimeClick

		ctbContasIntegracaoLotacao.sbbButtonBar_Imprime()

	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.LimpaClick

		ctbContasIntegracaoLotacao.sbbButtonBar_Limpa()

	End Sub

	Private Sub Form_Load() Handles Me.Load

		ctbContasIntegracaoLotacao.Form_Load()

	End Sub

	Private Sub mskcdtipointegracao_Leave() Handles mskcdtipointegracao.Leave

		ctbContasIntegracaoLotacao.mskcdtipointegracao_Leave()

	End Sub


    Private Sub msknrSequenciaIndicador_Leave() Handles msknrSequenciaIndicador.Leave

        ctbContasIntegracaoLotacao.msknrSequenciaIndicador_Leave()

    End Sub

    Private Sub tgrContas_CellChange() Handles tgrContas.CellChange

		ctbContasIntegracaoLotacao.tgrContas_CellChange()

	End Sub

	Private Sub tgrContas_ButtonClick() Handles tgrContas.ButtonClick

		ctbContasIntegracaoLotacao.tgrContas_ButtonClick()

	End Sub

	Private Sub tgrContas_ColumnChange() Handles tgrContas.ColumnChange

		ctbContasIntegracaoLotacao.tgrContas_ColumnChange()

	End Sub

	''' <summary>
	''' Row, Col and Value are passed ByRef, so the controller writes the cell text straight back
	''' into the grid's Value argument.
	''' </summary>
	Private Sub tgrContas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrContas.Fetch

		ctbContasIntegracaoLotacao.tgrContas_Fetch(Row, Col, Value)

	End Sub

	Private Sub tgrContas_Enter() Handles tgrContas.Enter

		ctbContasIntegracaoLotacao.tgrContas_Enter()

	End Sub

	''' <summary>
	''' ByRef Cancel lets the controller reject an edited cell and keep the grid on it.
	''' </summary>
	Private Sub tgrContas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrContas.CellValidate

		ctbContasIntegracaoLotacao.tgrContas_CellValidate(Row, Col, Value, Cancel)

	End Sub


	Private Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtcdLotacao.KeyDown

		ctbContasIntegracaoLotacao.txtCdLotacao_KeyDown(KeyCode, Shift)

	End Sub

	Private Sub txtCdLotacao_Leave() Handles txtcdLotacao.Leave

		ctbContasIntegracaoLotacao.txtCdLotacao_Leave()

	End Sub

	Private Sub txtcdTipo_Leave() Handles txtcdTipo.Leave

		ctbContasIntegracaoLotacao.txtcdTipo_Leave()

	End Sub


	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()
		' Must come after InitializeComponent, because the controller reads the form's controls,
		' and before Load, which forwards to the controller.
		ctbContasIntegracaoLotacao = New clrContasIntegracaoLotacao(Me)

		' Add any initialization after the InitializeComponent() call.

	End Sub


End Class
