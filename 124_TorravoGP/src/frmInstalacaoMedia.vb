' Configures a form whose behaviour lives almost entirely in a controller object of type
' clrInstalacaoMedia. On first use, the form builds that controller, hands it references to its
' own controls, and caches it. Nearly every control event, and each button-bar action, is
' forwarded to the controller method with the matching name. The form itself does only two things:
' it positions and colours pnlAviso when it loads on the desktop, and it hides that panel when the
' type or verba fields get focus. In Form_Load this local panel work always runs before the
' controller's own Form_Load.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class frmInstalacaoMedia : Inherits frmBase
	Implements ISUFormControlado(Of clrInstalacaoMedia)

	''' <summary>
	''' Stays Nothing until Controlador is first read; after that it holds the one controller used
	''' for the rest of the form's life, because nothing here resets it.
	''' </summary>
	Private glfControlador As clrInstalacaoMedia

	Public ReadOnly Property Controlador As clrInstalacaoMedia Implements ISUFormControlado(Of clrInstalacaoMedia).Controlador
		Get
			' Lazy creation: whichever event or call reads Controlador first creates the
			' controller, so no handler needs a separate setup step.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	''' <summary>
	''' Passes Me plus each control reference through an object initializer, so the controller works
	''' on these same control objects rather than copies. A control the controller needs but that is
	''' missing from this list stays Nothing inside it. Calling this function directly returns a
	''' fresh controller that is not cached in glfControlador.
	''' </summary>
	Public Function CriaAssociaControlador() As clrInstalacaoMedia Implements ISUFormControlado(Of clrInstalacaoMedia).CriaAssociaControlador
		Return New clrInstalacaoMedia(Me) With { _
			.cboinMesInicioPeriodo = Me.cboinMesInicioPeriodo, _
			.cboinRefBaseMedia = Me.cboinRefBaseMedia, _
			.chkinCorrecao = Me.chkinCorrecao, _
			.mskcdIndicadorEconomico = Me.mskcdIndicadorEconomico, _
			.chkinConsideraHorasMesFerias = Me.chkinConsideraHorasMesFerias, _
			.mskcdVerbaBase = Me.mskcdVerbaBase, _
			.chkConsideraDivisor = Me.chkConsideraDivisor, _
			.mskNumeroDivisor = Me.mskNumeroDivisor, _
			.chkinDesprezaMesFerias = Me.chkinDesprezaMesFerias, _
			.mskcdTipoMedia = Me.mskcdTipoMedia, _
			.chkConsiderarAfastMat = Me.chkConsiderarAfastMat, _
			.chkConsMedSalHor = Me.chkConsMedSalHor, _
			.chkIgnoraMediaVerba = Me.chkIgnoraMediaVerba, _
			.chkinAnoCalculo = Me.chkinAnoCalculo, _
			.chkinBaseIntegralMes1 = Me.chkinBaseIntegralMes1, _
			.chkinBaseIntegralMes2 = Me.chkinBaseIntegralMes2, _
			.chkinConsiderarDiasLancados = Me.chkinConsiderarDiasLancados, _
			.optIe = Me.optIe, _
			.optValor = Me.optValor, _
			.optValorMesCalculo = Me.optValorMesCalculo, _
			.optHistoricoCargo = Me.optHistoricoCargo, _
			.chkinConsideraMovtoContr = Me.chkinConsideraMovtoContr, _
			.chkinMaiorBase = Me.chkinMaiorBase, _
			.panMaiorBase = Me.panMaiorBase, _
			.msknrMaiorBase = Me.msknrMaiorBase, _
			.chkinMaiorValor = Me.chkinMaiorValor, _
			.chkinMediaMesFerias = Me.chkinMediaMesFerias, _
			.chkinMesesOcorrido = Me.chkinMesesOcorrido, _
			.chkinMesesTrabSemAfast = Me.chkinMesesTrabSemAfast, _
			.cmdConsultaVerba = Me.cmdConsultaVerba, _
			.mskcdVerba = Me.mskcdVerba, _
			.msknrOcorrencias = Me.msknrOcorrencias, _
			.sbbButtonBar = Me.sbbButtonBar, _
			.lbldsVerba = Me.lbldsVerba, _
			.msknrMesesPeriodo = Me.msknrMesesPeriodo, _
			.pnlAviso = Me.pnlAviso, _
			.chkinRetificacao = Me.chkinRetificacao, _
			.chkDSRFerias = Me.chkDSRFerias, _
			.cmdPrimeiroVerba = Me.cmdPrimeiroVerba, _
			.cmdProximoVerba = Me.cmdProximoVerba, _
			.cmdUltimoVerba = Me.cmdUltimoVerba, _
			.cmdVerbaAnterior = Me.cmdVerbaAnterior, _
			.optTodosMeses = Me.optTodosMeses, _
			.Label7 = Me.Label7 _
		}
	End Function
	''' <summary>
	''' This handler and the ones below follow one pattern: each forwards its event, with no local
	''' logic, to the controller method of the same name. Wiring a new control event means adding
	''' both a handler here and the matching controller method.
	''' </summary>
	Private Sub cboinMesInicioPeriodo_Leave() Handles cboinMesInicioPeriodo.Leave
	  Controlador.cboinMesInicioPeriodo_Leave
	End Sub
	Private Sub cboinRefBaseMedia_Click() Handles cboinRefBaseMedia.Click
	  Controlador.cboinRefBaseMedia_Click
	End Sub
	Private Sub cboinRefBaseMedia_Leave() Handles cboinRefBaseMedia.Leave
	  Controlador.cboinRefBaseMedia_Leave
	End Sub
	Private Sub chkConsideraDivisor_Click() Handles chkConsideraDivisor.Click
	  Controlador.chkConsideraDivisor_Click
	End Sub
	Private Sub chkConsideraDivisor_Leave() Handles chkConsideraDivisor.Leave
	  Controlador.chkConsideraDivisor_Leave
	End Sub
	Private Sub chkConsiderarAfastMat_Leave() Handles chkConsiderarAfastMat.Leave
	  Controlador.chkConsiderarAfastMat_Leave
	End Sub
	Private Sub chkConsMedSalHor_Leave() Handles chkConsMedSalHor.Leave
	  Controlador.chkConsMedSalHor_Leave
	End Sub
	Private Sub chkIgnoraMediaVerba_Leave() Handles chkIgnoraMediaVerba.Leave
	  Controlador.chkIgnoraMediaVerba_Leave
	End Sub
	Private Sub chkinAnoCalculo_Leave() Handles chkinAnoCalculo.Leave
	  Controlador.chkinAnoCalculo_Leave
	End Sub
	Private Sub chkinBaseIntegralMes1_Leave() Handles chkinBaseIntegralMes1.Leave
	  Controlador.chkinBaseIntegralMes1_Leave
	End Sub
	Private Sub chkinBaseIntegralMes2_Leave() Handles chkinBaseIntegralMes2.Leave
	  Controlador.chkinBaseIntegralMes2_Leave
	End Sub
	Private Sub chkinConsideraHorasMesFerias_Leave() Handles chkinConsideraHorasMesFerias.Leave
	  Controlador.chkinConsideraHorasMesFerias_Leave
	End Sub
	Private Sub chkinConsiderarDiasLancados_Leave() Handles chkinConsiderarDiasLancados.Leave
	  Controlador.chkinConsiderarDiasLancados_Leave
	End Sub
	Private Sub chkinCorrecao_Click() Handles chkinCorrecao.Click
	  Controlador.chkinCorrecao_Click
	End Sub
	Private Sub chkinCorrecao_Leave() Handles chkinCorrecao.Leave
	  Controlador.chkinCorrecao_Leave
	End Sub
	Private Sub chkinDesprezaMesFerias_Click() Handles chkinDesprezaMesFerias.Click
	  Controlador.chkinDesprezaMesFerias_Click
	End Sub
	Private Sub chkinDesprezaMesFerias_Leave() Handles chkinDesprezaMesFerias.Leave
	  Controlador.chkinDesprezaMesFerias_Leave
	End Sub
	Private Sub chkinMaiorBase_Click() Handles chkinMaiorBase.Click
	  Controlador.chkinMaiorBase_Click
	End Sub
	Private Sub chkinMaiorBase_Leave() Handles chkinMaiorBase.Leave
	  Controlador.chkinMaiorBase_Leave
	End Sub
	Private Sub chkinMaiorValor_Leave() Handles chkinMaiorValor.Leave
	  Controlador.chkinMaiorValor_Leave
	End Sub
	Private Sub chkinMediaMesFerias_Leave() Handles chkinMediaMesFerias.Leave
	  Controlador.chkinMediaMesFerias_Leave
	End Sub
	Private Sub chkinMesesOcorrido_Click() Handles chkinMesesOcorrido.Click
	  Controlador.chkinMesesOcorrido_Click
	End Sub
	Private Sub chkinMesesOcorrido_Leave() Handles chkinMesesOcorrido.Leave
	  Controlador.chkinMesesOcorrido_Leave
	End Sub
	Private Sub chkinMesesTrabSemAfast_Click() Handles chkinMesesTrabSemAfast.Click
	  Controlador.chkinMesesTrabSemAfast_Click
	End Sub
	Private Sub chkinMesesTrabSemAfast_Leave() Handles chkinMesesTrabSemAfast.Leave
	  Controlador.chkinMesesTrabSemAfast_Leave
	End Sub
	Private Sub mskcdIndicadorEconomico_ButtonClick() Handles mskcdIndicadorEconomico.ButtonClick
	  Controlador.mskcdIndicadorEconomico_ButtonClick
	End Sub
	Private Sub mskcdTipoMedia_ButtonClick() Handles mskcdTipoMedia.ButtonClick
	  Controlador.mskcdTipoMedia_ButtonClick
	End Sub
	Private Sub cmdConsultaVerba_Click() Handles cmdConsultaVerba.Click
	  Controlador.cmdConsultaVerba_Click
	End Sub
	Private Sub mskcdVerba_ButtonClick() Handles mskcdVerba.ButtonClick
	  Controlador.mskcdVerba_ButtonClick
	End Sub
	Private Sub mskcdVerbaBase_ButtonClick() Handles mskcdVerbaBase.ButtonClick
	  Controlador.mskcdVerbaBase_ButtonClick
	End Sub
	Private Sub mskcdVerbaBase_Leave() Handles mskcdVerbaBase.Leave
	  Controlador.mskcdVerbaBase_Leave
	End Sub
	''' <summary>
	''' The key code and shift state arrive ByRef and are handed straight to the controller's KeyUp
	''' method.
	''' </summary>
	Private Sub msknrOcorrencias_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles msknrOcorrencias.KeyUp
	  Controlador.msknrOcorrencias_KeyUp(KeyCode, Shift)
	End Sub
	Private Sub mskNumeroDivisor_Leave() Handles mskNumeroDivisor.Leave
	  Controlador.mskNumeroDivisor_Leave
	End Sub
	Private Sub optHistoricoCargo_Click() Handles optHistoricoCargo.Click
	  Controlador.optHistoricoCargo_Click
	End Sub
	Private Sub optIe_Click() Handles optIe.Click
	  Controlador.optIe_Click
	End Sub
	Private Sub optValor_Click() Handles optValor.Click
	  Controlador.optValor_Click
	End Sub
	Private Sub optValorMesCalculo_Click() Handles optValorMesCalculo.Click
	  Controlador.optValorMesCalculo_Click
	End Sub
	''' <summary>
	''' The button bar's Exclui, Grava, Imprime and Limpa events carry no arguments and go directly
	''' to the controller.
	''' </summary>
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
	  Controlador.sbbButtonBar_Exclui
	End Sub
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
	  Controlador.sbbButtonBar_Grava
	End Sub
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
	  Controlador.sbbButtonBar_Imprime
	End Sub
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
	  Controlador.sbbButtonBar_Limpa
	End Sub
  	
	''' <summary>
	''' The four verba navigation buttons (first, next, last, previous) are each forwarded to their
	''' own controller method.
	''' </summary>
	Private Sub cmdPrimeiroVerba_Click() Handles cmdPrimeiroVerba.Click
	  Controlador.cmdPrimeiroVerba_Click
	End Sub
	Private Sub cmdProximoVerba_Click() Handles cmdProximoVerba.Click
	  Controlador.cmdProximoVerba_Click
	End Sub
	Private Sub cmdUltimoVerba_Click() Handles cmdUltimoVerba.Click
	  Controlador.cmdUltimoVerba_Click
	End Sub
	Private Sub cmdVerbaAnterior_Click() Handles cmdVerbaAnterior.Click
	  Controlador.cmdVerbaAnterior_Click
	End Sub


		''' <summary>
		''' Has no Handles clause, so it runs only when something calls it by name. It positions and
		''' styles pnlAviso only when supAmbienteDesktop returns True. An exception during that
		''' styling is reported through supTrataErro and swallowed, so the controller's Form_Load
		''' below still runs.
		''' </summary>
		Private Sub Form_Load()
			Try
				If supAmbienteDesktop() Then
					With pnlAviso
						' Centres the panel vertically. For example, with a form height of 6000
						' and a panel height of 1000, Top becomes (6000 - 1000) / 2 = 2500.
						' Because "/" produces a Double, the result is converted when it is
						' assigned.
						.Top = (Me.Height - .Height) / 2
						.Left = (Me.Width - .Width) / 2
						' Converts an OLE-style colour value into a Color through the VB6Support
						' helper, because BackColor needs a Color rather than an integer.
						.BackColor = VB6Support.FromOleColor6(&H80FFFF)
						.ForeColor = Color.Blue
					End With
				End If
			Catch e As Exception
				' Reports the failure through the Err object, which VB fills in inside a Catch
				' block, rather than through the caught exception e.
				supTrataErro(Err, vbNullString)
			End Try
	  Controlador.Form_Load
	End Sub
  	
	''' <summary>
	''' Like Form_Load, this has no Handles clause. Cancel is passed through to the controller
	''' unchanged.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)
	  Controlador.Form_Unload(Cancel)
	End Sub

		Private Sub mskcdIndicadorEconomico_Leave() Handles mskcdIndicadorEconomico.Leave
	  Controlador.mskcdIndicadorEconomico_Leave
	End Sub
		''' <summary>
		''' Hides the panel locally and does not call the controller. A failure here is reported and
		''' does not propagate.
		''' </summary>
		Private Sub mskcdTipoMedia_Enter() Handles mskcdTipoMedia.Enter
			Try
				pnlAviso.Visible = False
			Catch e As Exception
				supTrataErro(Err, vbNullString)
			End Try
		End Sub
		''' <summary>
		''' The differing capitalisation is harmless, because VB identifiers are case-insensitive
		''' and the Handles clause does the binding.
		''' </summary>
		Private Sub MskCdTipoMedia_Leave() Handles mskcdTipoMedia.Leave
			Controlador.MskCdTipoMedia_Leave()
		End Sub

		''' <summary>
		''' The panel is hidden before the controller's Enter method runs, so the controller always
		''' sees it hidden. An error while hiding is reported and does not prevent that call.
		''' </summary>
		Private Sub mskCdVerba_Enter() Handles mskcdVerba.Enter
			Try
				pnlAviso.Visible = False
			Catch e As Exception
				supTrataErro(Err, vbNullString)
			End Try
			Controlador.mskCdVerba_Enter()
		End Sub
		Private Sub mskCdVerba_Leave() Handles mskcdVerba.Leave
			Controlador.mskCdVerba_Leave()
		End Sub
		Private Sub msknrMaiorBase_Leave() Handles msknrMaiorBase.Leave
			Controlador.msknrMaiorBase_Leave()
		End Sub
		Private Sub msknrMesesPeriodo_Leave() Handles msknrMesesPeriodo.Leave
			Controlador.msknrMesesPeriodo_Leave()
		End Sub
		''' <summary>
		''' The Click and Leave events for the all-months option are forwarded separately, so the
		''' controller can react both when the option is chosen and when focus moves on.
		''' </summary>
		Private Sub optTodosMeses_Click() Handles optTodosMeses.Click
			Controlador.optTodosMeses_Click()
		End Sub
		Private Sub optTodosMeses_Leave() Handles optTodosMeses.Leave
			Controlador.optTodosMeses_Leave()
		End Sub

		<System.Diagnostics.DebuggerNonUserCode()> _
		Protected Overrides Sub InitializeComponents()
			MyBase.ObjectIsInitializing = True
			InitializeComponent()
			MyBase.ObjectIsInitializing = False
		End Sub
End Class
