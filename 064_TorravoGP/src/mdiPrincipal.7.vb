' Partial MDI main form whose menu handlers open registration and table forms, select or generate
' a company, run support tasks, and show help and the about window. Most handlers run the same
' chain: supVerificaAutorizacao gates the click, supLePermissoesFuncao loads that item's
' permissions, supLog records it, and then a form is shown. Errors go to supTrataErro through the
' VB6 Err object. A timer sub enforces the expiration date and periodically queries the database
' depending on glbPlataforma. Shared globals link these steps to other code: glbItemSelect,
' glbHabiltaConsultaDemAtivos, glbSQL and glbSnapShot.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Symbols
Imports VBLibrary.VB6Statements
Imports VBLibrary.VB6Collections
Imports VBLibrary.VB6Conversion
Imports VBLibrary.VB6DateTime
Imports VBLibrary.VB6Font
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.VB6Financial
Imports VBLibrary.VB6Mathematics
Imports VBLibrary.VB6Printer
Imports VBLibrary.VB6Strings
Imports VBLibrary.VB6Information
Imports VBLibrary.VB6Forms
Imports VBLibrary.VB6Objects
Imports VBLibrary.VB6

Partial Friend Class mdiPrincipal
	Inherits Torravo.GP.GPMdiForm


	''' <summary>
	''' Permissions are loaded and the click is logged only after authorization succeeds. The form
	''' is then opened modeless with Show(0, Nothing), so the handler returns at once.
	''' </summary>
	Private Sub menuTabelasGR_Click() Handles menuTabelasGR.Click


		Try

			' A False result ends the handler quietly; this code itself shows no message.
			If Not supVerificaAutorizacao(menuTabelasGR, "") Then
				Return
			End If


			supLePermissoesFuncao(menuTabelasGR)

			supLog(menuTabelasGR, "")

			frmGrauDependencia.Show(0, Nothing)

		Catch ex As Exception
			' The error is passed on as the VB6-style Err object rather than ex, and no step after
			' the failing one runs.
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub


	Private Sub menuTabelasGS_Click() Handles menuTabelasGS.Click


		Try

			If Not supVerificaAutorizacao(menuTabelasGS, "") Then
				Return
			End If


			supLePermissoesFuncao(menuTabelasGS)

			supLog(menuTabelasGS, "")
			frmTipoAdmissao.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuTabelasGU_Click() Handles menuTabelasGU.Click
		Try

			If Not supVerificaAutorizacao(menuTabelasGU, "") Then
				Return
			End If


			supLePermissoesFuncao(menuTabelasGU)

			supLog(menuTabelasGU, "")
			frmMotivoEvolucaoSal.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuTabelasGV_Click() Handles menuTabelasGV.Click

		Try

			If Not supVerificaAutorizacao(menuTabelasGV, "") Then
				Return
			End If
			supLePermissoesFuncao(menuTabelasGV)
			supLog(menuTabelasGV, "")
			frmVinculoRais.Show(0, Nothing)

		Catch ex As Exception

			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub menuTabelasGX_Click() Handles menuTabelasGX.Click

		Try

			If Not supVerificaAutorizacao(menuTabelasGX, "") Then
				Return
			End If

			supLePermissoesFuncao(menuTabelasGX)

			supLog(menuTabelasGX, "")
			frmTexto.Show(0, Nothing)

		Catch ex As Exception

			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub mnuEmpresaGeracao_Click() Handles mnuEmpresaGeracao.Click

		Try

			' Mid(Caption, 25) takes the form caption from its 25th character onward, trimmed, as
			' the key for the module check. If a module is reported active, generation is refused
			' before authorization is even asked.
			If Verifica_Modulo_Ativo(Trim(Mid(Caption, 25)), 0) = True Then
				MsgBox6("Feche todos os módulos.", MsgBoxStyle.Critical, Nothing)
				Exit Sub
			End If

			If Not supVerificaAutorizacao(mnuEmpresaGeracao, "") Then
				Return
			End If

			supLePermissoesFuncao(mnuEmpresaGeracao)
			supLog(mnuEmpresaGeracao, "")
			frmGeracaoEmpresa.Show(0, Nothing)

		Catch ex As Exception

			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub mnuEmpresaManutencao_Click() Handles mnuEmpresaManutencao.Click

		Try

			If Not supVerificaAutorizacao(mnuEmpresaManutencao, "") Then
				Return
			End If

			supLePermissoesFuncao(mnuEmpresaManutencao)

			supLog(mnuEmpresaManutencao, "")
			GPForms.frmManutencaoEmpresa.Show(0, Nothing)

		Catch ex As Exception

			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub mnuEmpresaSaida_Click() Handles mnuEmpresaSaida.Click

		Try

			' Unload6 closes the main form itself, and no authorization check or log entry comes
			' before it.
			Unload6(Me)

		Catch ex As Exception

			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub mnuEmpresaSelecao_Click() Handles mnuEmpresaSelecao.Click

		Try

			' Selection is refused while JanelasAtivas.Janelas holds any entry, or while a module
			' for the full trimmed caption is active. Both checks come before authorization.
			If JanelasAtivas.Janelas.Any() Then
				MsgBox6("Feche todas as janelas ativas para acessar esta funcionalidade.", MsgBoxStyle.Critical, Nothing)
				Exit Sub
			End If

			If Verifica_Modulo_Especifico(Trim(Caption)) = True Then
				MsgBox6("Feche todos os módulos ativos para acessar esta funcionalidade.", MsgBoxStyle.Critical, Nothing)
				Exit Sub
			End If


			If Not supVerificaAutorizacao(mnuEmpresaSelecao, "") Then
				Return
			End If

			supLePermissoesFuncao(mnuEmpresaSelecao)

			supLog(mnuEmpresaSelecao, "")
			' vbModal with Me as owner blocks this handler until the selection form closes, unlike
			' the modeless Show(0, Nothing) used elsewhere.
			frmSelecionaEmpresa.Show(vbModal, Me)

		Catch ex As Exception

			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub mnusobreAjuda_Click() Handles mnusobreAjuda.Click

		Try

			If Not supVerificaAutorizacao(mnusobreAjuda, "") Then
				Return
			End If

			supLePermissoesFuncao(mnusobreAjuda)

			' Opens the contents of App6.HelpFile through HtmlHelp, parented to this window's
			' handle. The return value is kept in glbErro, and no log entry is written for this
			' item.
			glbErro = HtmlHelp(hWnd, App6.HelpFile, HH_DISPLAY_CONTENTS, vbNull)

		Catch ex As Exception

			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub mnusobresobre_Click() Handles mnusobresobre.Click
		'=========================================================================
		' Métodos.....: mnusobresobre_Click
		' Tipo........: Sub
		' Assinatura..: Private Sub mnusobresobre_Click()
		' Objetivo....: Entrada do Evento para exibir janela do menu: 'Sobre...".
		' Data........: 06/07/2005
		'=========================================================================

		If Not supVerificaAutorizacao(mnusobresobre, "") Then
			Return
		End If

		supLePermissoesFuncao(mnusobresobre)

		If Not supVerificaAutorizacao(mnusobresobre, "") Then
			Return
		End If
		supLePermissoesFuncao(mnusobresobre)
		Dim objSobre As New clsSobre
		
		' Unlike the other handlers, errors here are shown with supSMsgBox and the translated
		' error text. The authorization and permission calls above sit outside the Try, so their
		' exceptions go to the caller.
		Try 
			supLog(mnusobre, "")
			objSobre.MostraJanelaSobre()
			objSobre = Nothing
        Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try

	End Sub

	''' <summary>
	''' Runs the table attachment sequence in a fixed order: reset the stored path, drop the views,
	''' then re-check attached tables with True. With no Try here, a failure in any step skips the
	''' rest and the exception reaches whoever invoked this sub.
	''' </summary>
	Public Sub AnexacaoDeTabelas()

		' The UPDATE has no WHERE clause, so every row of Instalacaogeral gets the same literal
		' value.
		glbDatabaseEmpresaODBC.Execute("UPDATE Instalacaogeral set dsCaminhoBancoGPG = 'Sem Caminho'", Nothing)

		Drop_Visao_Sql()

		Verifica_Tabelas_Anexadas(Nothing, Nothing, True)
		' Reached only when all three steps finished without throwing.
		supSMsgBox("Tabelas anexadas com sucesso.", 48)
	End Sub

	Private Sub mnusupanexa_Click() Handles mnusupanexa.Click
		'=========================================================================
		' Método.....: mnusupanexa_Click	
		' Tipo........: Sub
		' Assinatura..: Private Sub mnusupanexa_Click()
		' Objetivo....: Entrada do Evento para exibir janela do menu: 'Regerar Tabelas'.
		' Data........: 06/07/2005
		'=========================================================================

		If Not supVerificaAutorizacao(mnusupanexa, "") Then
			Return
		End If

		supLePermissoesFuncao(mnusupanexa)


		supLog(mnusupanexa, "")


		' The procedure is not run here: frmExecutarProcedimento receives a title, AddressOf
		' AnexacaoDeTabelas as the work and a description. This handler has no Try, so earlier
		' failures propagate.
		frmExecutarProcedimento.Show("Anexação de Tabelas", AddressOf AnexacaoDeTabelas, "Executa o processo de ajustes nas tabelas entre os diferentes bancos de dados do sistema.", 0, Nothing)

	End Sub

	Private Sub mnusupconfigimp_Click() Handles mnusupconfigimp.Click


		Try

			supLePermissoesFuncao(mnusupconfigimp)
			supLog(mnusupconfigimp, "")

		Catch ex As Exception

			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub mnuSupPermissaoEmp_Click() Handles mnuSupPermissaoEmp.Click


		Try

			If Not supVerificaAutorizacao(mnuSupPermissaoEmp, "") Then
				Return
			End If

			supLePermissoesFuncao(mnuSupPermissaoEmp)

			supLog(mnuSupPermissaoEmp, "")
			frmPermissaoEmpresa.Show(0, Nothing)

		Catch ex As Exception

			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub mnuSupPermissaoLot_Click() Handles mnuSupPermissaoLot.Click


		Try

			If Not supVerificaAutorizacao(mnuSupPermissaoLot, "") Then
				Return
			End If

			supLePermissoesFuncao(mnuSupPermissaoLot)

			supLog(mnuSupPermissaoLot, "")
			frmPermissaoLotacao.Show(0, Nothing)

		Catch ex As Exception

			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub mnuSupPrograma_Click() Handles mnuSupPrograma.Click


		Try

			If Not supVerificaAutorizacao(mnuSupPrograma, "") Then
				Return
			End If

			supLePermissoesFuncao(mnuSupPrograma)

			supLog(mnuSupPrograma, "")
			frmProgramaEspecifico.Show(0, Nothing)

		Catch ex As Exception

			Call supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Checks the license date on every tick and, depending on glbPlataforma, issues a periodic
	''' query, timed by a static timestamp.
	''' </summary>
	Private Sub timDataHora_Timer()
		'=========================================================================
		' Método.....: timDataHora_Timer	
		' Tipo........: Sub
		' Assinatura..: Private Sub timDataHora_Timer()
		' Objetivo....: Validar Expiração do Sistema
		' Data........: 09/03/2005
		'=========================================================================

		If DateDiff6("d", Now, glbDtExpiracao) < 0 Then
			' DateDiff in days from Now to glbDtExpiracao turns negative once the date has passed.
			' An expiration of yesterday gives -1, a warning, then ApplicationExit6 and End. On
			' the expiration day itself it gives 0 and the program keeps running.
			supSMsgBox("Data sistema expirada, favor requisitar outra senha.", 48)
			ApplicationExit6()
			End
		End If

		' Static keeps dtPing across ticks. It starts as Nothing, which with Option Strict Off
		' compares equal to an empty string, so the first tick only records the time.
		Static dtPing = Nothing
		Dim bytQtd As Boolean

		Try 

			' Platform 1 leaves here, after the expiration check, so it never issues the query.
			If glbPlataforma = 1 Then

				Return

			End If

			If dtPing = "" Then
				dtPing = TimeOfDay
			Else
				' Example: dtPing is 10:00 and a tick comes at 10:09, giving 9 minutes. On
				' platform 2, SELECT @@VERSION makes a server round trip, and for every platform
				' dtPing moves to 10:09.
				If DateDiff6("n", dtPing, TimeOfDay) >= 9 Then
					If glbPlataforma = 2 Then
						bytQtd = supCreateRecordset("SELECT @@VERSION", 0, glbDatabase, glbDataBaseODBC, Cliente, glbPlataforma)
					End If
					dtPing = TimeOfDay
				End If
			End If

			' For platform 3 the timestamp is reset after 3 minutes, and no query is sent.
			If glbPlataforma = 3 Then

				If dtPing = "" Then

					dtPing = TimeOfDay

				ElseIf DateDiff6("n", dtPing, TimeOfDay) >= 3 Then

					dtPing = TimeOfDay

				End If

			End If

        Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try

	End Sub

	Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
		'=========================================================================
		' Método.....: stbStatusBar1_PanelClick
		' Tipo........: Sub
		' Assinatura..: Private Sub stbStatusBar1_PanelClick(ByVal Panel As Crownwood.Magic.Controls.StatusBarPanel)
		' Data........: 07/02/2006
		'=========================================================================

		Try

			Select Case parPanelName
				Case "Admitidos", "Demitidos"
					' Flips the shared flag and shows exactly one of the two panels. Starting from
					' False, the flag becomes True, Admitidos is hidden and Demitidos is shown;
					' the next click reverses it.
					glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
					stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
					stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos
			End Select

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub stbStatusBar1_PanelClick(ByVal parPanelName As String)
		'=========================================================================
		' Método.....: stbStatusBar1_PanelClick
		' Tipo........: Sub
		' Assinatura..: Private Sub stbStatusBar1_PanelClick(ByVal Panel As Crownwood.Magic.Controls.StatusBarPanel)
		' Data........: 07/02/2006
		'=========================================================================

		Try

			Select Case parPanelName
				Case "Admitidos", "Demitidos"
					glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
					stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
					stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos
			End Select

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Looks up the state abbreviation (sgUF) for the company through two queries. The first,
	''' Empresa joined with Filial, supplies cdPais and cdUF for the second.
	''' </summary>
	Private Function RetornaUF() As String
		'=========================================================================
		' Função.....: RetornaUF	
		' Tipo........: Function
		' Assinatura...: Private Function RetornaUF() As String
		' Objetivo....: Retornar a UF de acordo com o pais da Empresa
		'=========================================================================

		Dim objEmpresa As DAORecordset
		Dim strUF As String

		strUF = ""

		glbSQL = "Select * from Empresa,Filial "
		glbSQL = glbSQL & " where Filial.cdFilial = Empresa.cdFilial"
		' Only the first joined row is read; the result lands in the local objEmpresa.
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Dinamico, glbPlataforma, objEmpresa) Then

			If Not objEmpresa.EOF Then

				glbSQL = "Select * from UnidadeFederacao"

				' The codes are appended without quotes, so cdPais and cdUF are compared as
				' numbers.
				glbSQL = glbSQL & " where cdPais = " & objEmpresa("cdPais").Value

				glbSQL = glbSQL & " and   cdUF =" & objEmpresa("cdUF").Value

				' No recordset argument is passed here, and the row is then read from the shared
				' glbSnapShot rather than a local.
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Dinamico, glbPlataforma) Then

					If Not glbSnapShot.EOF Then

						strUF = glbSnapShot("sgUF").Value

					End If

				End If

			Else

				' With no Empresa/Filial row the user is warned, and strUF stays empty.
				supSMsgBox("Falta Cadastrar a Filial Matriz!", 16)

			End If

			' objEmpresa is closed only when the first query succeeded, because it is opened only
			' then.
			objEmpresa.Close()

		End If

		' Returns "" when either query fails or finds no row; otherwise it returns sgUF.
		RetornaUF = strUF

	End Function

	Private Sub menuCustomizacaoC_Click() Handles menuCustomizacaoC.Click
		Try

			If Not supVerificaAutorizacao(menuCustomizacaoC, "") Then
				Return
			End If

			supLePermissoesFuncao(menuCustomizacaoC)

			supLog(menuCustomizacaoC, "")
			CargosForms.frmCustomCargo.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuTabelasEstutura_Click() Handles menuTabelasEstutura.Click
		Try

			If Not supVerificaAutorizacao(menuTabelasEstutura, "") Then
				Return
			End If

			supLePermissoesFuncao(menuTabelasEstutura)

			supLog(menuTabelasEstutura, "")
			CargosForms.frmSalarioEstrutura.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuTabelasFaixaSal_Click() Handles menuTabelasFaixaSal.Click
		Try

			If Not supVerificaAutorizacao(menuTabelasFaixaSal, "") Then
				Return
			End If

			supLePermissoesFuncao(menuTabelasFaixaSal)

			supLog(menuTabelasFaixaSal, "")
			CargosForms.frmSalarioFaixa.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuTabelasTC_Click() Handles menuTabelasTC.Click
		Try

			If Not supVerificaAutorizacao(menuTabelasTC, "") Then
				Return
			End If

			supLePermissoesFuncao(menuTabelasTC)

			supLog(menuTabelasTC, "")
			CargosForms.frmTipoCargo.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuTabelasCCarg_Click() Handles menuTabelasCCarg.Click
		Try

			If Not supVerificaAutorizacao(menuTabelasCCarg, "") Then
				Return
			End If

			supLePermissoesFuncao(menuTabelasCCarg)

			supLog(menuTabelasCCarg, "")
			CargosForms.frmCboCargo.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuTabelasGrupoCarg_Click() Handles menuTabelasGrupoCarg.Click
		Try

			If Not supVerificaAutorizacao(menuTabelasGrupoCarg, "") Then
				Return
			End If

			supLePermissoesFuncao(menuTabelasGrupoCarg)

			supLog(menuTabelasGrupoCarg, "")
			CargosForms.frmCargoGrupo.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuTabelasRCC_Click() Handles menuTabelasRCC.Click
		Try

			If Not supVerificaAutorizacao(menuTabelasRCC, "") Then
				Return
			End If

			supLePermissoesFuncao(menuTabelasRCC)

			supLog(menuTabelasRCC, "")
			' glbItemSelect is a shared global set to "CARGO" before Show, so it is already in
			' place when frmCargo opens. It keeps that value for later readers until something
			' changes it.
			glbItemSelect = "CARGO"
			GPForms.frmCargo.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuTabelasRCS_Click() Handles menuTabelasRCS.Click

		Try

			If Not supVerificaAutorizacao(menuTabelasRCS, "") Then
				Return
			End If

			supLePermissoesFuncao(menuTabelasRCS)

			supLog(menuTabelasRCS, "")
			CargosForms.frmGrupoSalarioFaixa.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuTabelasRCD_Click() Handles menuTabelasRCD.Click
		Try

			If Not supVerificaAutorizacao(menuTabelasRCD, "") Then
				Return
			End If

			supLePermissoesFuncao(menuTabelasRCD)

			supLog(menuTabelasRCD, "")
			' Same "CARGO" setting as for frmCargo, here made before the description form is
			' shown.
			glbItemSelect = "CARGO"
			GPForms.frmDescricaoCargo.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuTabelasRCP_Click() Handles menuTabelasRCP.Click
		Try

			If Not supVerificaAutorizacao(menuTabelasRCP, "") Then
				Return
			End If

			supLePermissoesFuncao(menuTabelasRCP)

			supLog(menuTabelasRCP, "")
			' Unlike the other two GPForms cargo handlers above, this one sets no global before
			' showing its form.
			GPForms.frmCargoEvento.Show(0, Nothing)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub


End Class
