' Recomputes the calculation order (sqCalculo) of the verbas so that each verba whose formula
' references other verbas is calculated after them. All the sqCalculo updates are written back in
' one transaction. Form_Load runs Reorganiza, which takes a per-company lock through a temporary
' table and loads all verbas into arrayVerbaSequencia, with arrayVerbaApontador mapping each
' cdVerba to its slot. It then rewrites certain formula tokens and, formula by formula, moves
' dependent verbas later with Sequencia_Verba and its pending-work helpers. Those helpers share
' the class fields x, locVerbaPendente and the two arrays, so they must run in that order and
' never from inside another loop over x. Form_Unload drops the lock table unless the caption marks
' a consultation.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils
Imports GP.COMUM

Public Class clrReorganizaVerba
	Inherits SULibrary.SUControlador

	Private locDataBaseSegurancaODBC As DAODatabase
	''' <summary>
	''' Formula rows joined to every verba in descending sqCalculo; their cdFormula values drive the
	''' per-formula resequencing loop in Reorganiza.
	''' </summary>
	Private snpFormula As DAORecordset
	Private dynSegurancaVerba As DAORecordset

	''' <summary>
	''' Work list of verbas waiting to be moved. Index 0 is a sentinel already marked "S", and
	''' entries flagged "N" are still pending; Verba_Pendente_Work inserts dependents right after
	''' the entry being processed, so Loop_Verba_Pendente_Work reaches them next.
	''' </summary>
	Private locVerbaPendente() As typVerbaPendente
	Private locIndice As Int16

	''' <summary>
	''' Loop counter shared by CarregaVerba, Sequencia_Verba, Sequencia_Verba_Pendente_Work,
	''' Verba_Pendente_Work and Reorganiza; calling one of these from inside another's loop over x
	''' would reset it.
	''' </summary>
	Private x As Int16
	''' <summary>
	''' One entry per verba, filled from index 1 in the descending sqCalculo order of the load;
	''' sqCalculo is changed here in memory and only written to the database at the end of
	''' Reorganiza.
	''' </summary>
	Private arrayVerbaSequencia() As VerbaSequencia
	''' <summary>
	''' Indexed directly by cdVerba and holding that verba's index in arrayVerbaSequencia; valid
	''' indices run from 0 to the largest code plus one.
	''' </summary>
	Private arrayVerbaApontador() As VerbaApontador

	''' <summary>
	''' File number of SeqVerbas.txt, which is opened and closed only when the form's Tag is
	''' "Principal"; dependency errors are logged there.
	''' </summary>
	Private LocFreeFile As Int16

	''' <summary>
	''' Builds the form with this controller and shows it modally; this controller's Form_Load runs
	''' the whole reorganization.
	''' </summary>
	Public Shared Sub AbreFormModal()
		SULibrary.modSULIB.supAbreFormModal(SULibrary.modSULIB.supInicializaFormModal(Of frmReorganizaVerba, clrReorganizaVerba)(), "", True)
	End Sub

	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

	''' <summary>
	''' Sets inGravouOk on every SegurancaVerba row to PParametro in a separate transaction; the
	''' value is wrapped in double quotes after supDuplicaAspas, and a failed update is rolled back
	''' without a message.
	''' </summary>
	Private Sub Atualiza_Seguranca_Verba(PParametro As String)

		supBeginTrans()

		If Not supExecutaSQL("UPDATE SegurancaVerba SET inGravouOk = " & """" & supDuplicaAspas(PParametro) & """", 0, glbDatabaseEmpresaODBC) Then
			supRollback()
			Exit Sub
		End If

		supCommitTrans()

	End Sub

	Private Sub CarregaVerba()

		Dim snpVerba As DAORecordset = Nothing

		' The pointer array is sized by the largest code rather than by the row count because it
		' is indexed by cdVerba itself; a largest code of 950 gives indices 0 to 951.
		glbSQL = "Select max(cdVerba) as MaiorVerba from Verba"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DOIS, glbPlataforma, snpVerba) Then
			Exit Sub
		End If

		If Not snpVerba.EOF Then
			ReDim arrayVerbaApontador(snpVerba("MaiorVerba").Value + 1)
		End If

		' Nulls from the left join become defaults below: a verba without a formula gets CdFormula
		' 0 and the empty formula "& #", and missing etapas become -1.
		glbSQL = "SELECT verba.cdVerba,verba.sqCalculo,formula.* FROM Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula order by verba.sqcalculo DESC"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DOIS, glbPlataforma, snpVerba) Then
			snpVerba.Close()
			Exit Sub
		End If

		' Moving to the last row and back makes RecordCount the full count, so rows fill indices 1
		' to RecordCount and index 0 stays unused.
		snpVerba.MoveLast()
		snpVerba.MoveFirst()
		ReDim arrayVerbaSequencia(snpVerba.RecordCount)

		x = 0

		Do While Not snpVerba.EOF
			x += 1
			arrayVerbaSequencia(x).cdVerba = snpVerba("cdVerba").Value
			arrayVerbaSequencia(x).SqCalculo = snpVerba("SqCalculo").Value
			arrayVerbaSequencia(x).CdFormula = If(IsNull(snpVerba("CdFormula").Value), 0, snpVerba("CdFormula").Value)
			arrayVerbaSequencia(x).dsFormula = If(IsNull(snpVerba("dsComposicaoFormula").Value), "& #", snpVerba("dsComposicaoFormula").Value)
			arrayVerbaSequencia(x).nrEtapaBaseCalculo = If(IsNull(snpVerba("nrEtapaBaseCalculo").Value), -1, snpVerba("nrEtapaBaseCalculo").Value)
			arrayVerbaSequencia(x).nrEtapaComplemento = If(IsNull(snpVerba("nrEtapaComplemento").Value), -1, snpVerba("nrEtapaComplemento").Value)
			arrayVerbaSequencia(x).inMovimentou = 0

			' Records where this verba landed, so a formula reference by code finds it without a
			' search.
			arrayVerbaApontador(snpVerba("cdVerba").Value).Apontador = x

			snpVerba.MoveNext()

		Loop
		snpVerba.Close()

	End Sub

	Private Sub Reorganiza()

		VB6Methods.DoEvents6()

		' Only the main entry point logs dependency problems, to SeqVerbas.txt in the company
		' directory.
		If CType(Me.Form, SUControls.ISUControl).Tag = "Principal" Then
			LocFreeFile = VB6FileMethods.FreeFile6(0)
			VB6FileMethods.FileOpen6(LocFreeFile, RetornaDiretorioEmpresa() & "\SeqVerbas.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		End If

		'TESTA SE ALGUMA ESTACAO JA ESTA RODANDO A ROTINA
		On Error Resume Next
		' SQL Server stores a local temporary table in tempdb under its name plus a padding
		' suffix, hence LIKE with '%'. A match means another session already holds the lock for
		' this company, whose code is padded to four digits: company 7 gives
		' #tmplockSegurancaVerba0007.
		glbSQL = "SELECT NAME FROM TEMPDB.DBO.SYSOBJECTS WHERE NAME LIKE '#tmplockSegurancaVerba" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "%'"

		If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DOIS, glbPlataforma) Then
		End If

		If glbSnapShot.EOF = False Then
			' Setting an error number lets the single check below handle both a held lock and any
			' error skipped by On Error Resume Next.
			Err.Number = 3000
		Else
			'FUNCAO DE ALOCAR ESTACAO
			glbSQL = "Create table #tmplockSegurancaVerba" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "(CampoInutil integer)"
			' The temporary table lasts as long as this session's connection; Form_Unload drops
			' it.
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.QUATRO, glbPlataforma) Then
			End If
		End If

		glbSnapShot.Close()

		' Any failure here ends the whole application rather than just closing the form.
		If Err.Number <> 0 Then
			snpFormula.Close()
			InstanciaProgressoDestroi()
			VB6Methods.DoEvents6()
			supRollback()
			modSULIB.supSMsgBox("A Tabela de Verbas está " & "inconsistente, e não pode ser " & "reorganizada neste momento. O sistema " & "será finalizado.", MsgBoxStyle.Exclamation)
			VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			VB6Methods.ApplicationExit6()
			Exit Sub
		End If

		' The deletes, the formula load, the resequencing and the sqCalculo updates all run inside
		' this one transaction.
		supBeginTrans()

		' Removes formula rows and their BaseFormula rows with code 0, the same code CarregaVerba
		' assigns to verbas without a formula; a failure exits the application.
		glbSQL = "Delete From Formula "
		glbSQL = glbSQL & " Where cdFormula = 0"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.QUATRO, glbPlataforma) Then
			VB6Methods.ApplicationExit6()
		End If

		glbSQL = "Delete From BaseFormula "
		glbSQL = glbSQL & " Where cdFormula = 0"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.QUATRO, glbPlataforma) Then
			VB6Methods.ApplicationExit6()
		End If

		' One row per verba, so a formula shared by several verbas is processed once per verba,
		' starting from the highest sqCalculo.
		glbSQL = "SELECT formula.* FROM Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula order by verba.sqcalculo DESC"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DOIS, glbPlataforma, snpFormula) Then
		End If

		' CarregaVerba must run before SubstituiVerbaMediaFormula, which rewrites the loaded
		' formula strings that Sequencia_Verba then parses.
		CarregaVerba()

		SubstituiVerbaMediaFormula()

		' Each call moves the verbas of that formula behind the verbas their formula references.
		' Its result is discarded, so a detected loop shows only in SeqVerbas.txt.
		Do While Not snpFormula.EOF
			Sequencia_Verba(snpFormula("CdFormula").Value)
			snpFormula.MoveNext()
		Loop

		Dim cont As Int16
		cont = VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)

		' Writes every in-memory sqCalculo back with one UPDATE per verba, showing progress as x
		' of the total.
		For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
			InstanciaProgressoAtualiza("", "Aguarde... Atualizando Sequência das Verbas", "(" & x & " de " & cont & ")", "", Nothing)

			VB6Methods.DoEvents6()

			glbSQL = "UPDATE Verba SET "
			glbSQL = glbSQL & "sqCalculo = " & arrayVerbaSequencia(x).SqCalculo
			glbSQL = glbSQL & " WHERE "
			glbSQL = glbSQL & "CdVerba = " & arrayVerbaSequencia(x).cdVerba

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.QUATRO, glbPlataforma) Then
				supRollback()
				InstanciaProgressoDestroi()
				SULibrary.modSULIB.supSMsgBox("Não foi possível reorganizar a Tabela de " & "Verbas.", MsgBoxStyle.Exclamation)
				VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				snpFormula.Close()
			End If

		Next x

		snpFormula.Close()
		InstanciaProgressoDestroi()
		supCommitTrans()

		Resequencializar(0)

		' Marks every SegurancaVerba row with "S" once the sequence changes are committed.
		Atualiza_Seguranca_Verba("S")

		If CType(Me.Form, SUControls.ISUControl).Tag = "Principal" Then
			VB6FileMethods.FileClose6(LocFreeFile)
		End If

		SULibrary.modSULIB.supFechaForm(Me.Form)

	End Sub

	''' <summary>
	''' Shows the hourglass and the progress window and, on the desktop, centres the form
	''' horizontally and 800 units below vertical centre. It yields so they paint, then runs
	''' Reorganiza; exceptions go to supTrataErro.
	''' </summary>
	Public Sub Form_Load()
		Try

			VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

			InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)


			'DIMENSIONA O FORMULÁRIO
			If SULibrary.modSULIB.supAmbienteDesktop() Then
				Me.Form.Top = (VB6Methods.Screen6.Height - Me.Form.Height) / 2 + 800
				Me.Form.Left = (VB6Methods.Screen6.Width - Me.Form.Width) / 2
			End If


			VB6Methods.DoEvents6()

			Reorganiza()

		Catch excErro As Exception
			'TRATAMENTO PADRÃO DE ERRO
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub Form_Unload(ByRef Cancel As Short)

		On Error Resume Next

		' Forms whose caption contains "(Consulta)" skip the drop. Otherwise the lock table
		' created in Reorganiza is dropped, and errors such as the table not existing are ignored.
		If InStr(Me.Form.Text, "(Consulta)") = 0 Then
			glbSQL = "Drop table #tmplockSegurancaVerba" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)
			glbDatabaseEmpresaODBC.Execute(glbSQL, 64)
		End If

		VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

	End Sub

	''' <summary>
	''' Walks locVerbaPendente from the sentinel and re-reads the upper bound each pass, so entries
	''' inserted after the current one are processed next. Each entry is marked "S" before work so
	''' it is not handled again, though the same verba may be queued again as a new entry. Returns
	''' -1 at the first verba moved too often, after marking it "ERRO" and logging it; otherwise
	''' returns 0.
	''' </summary>
	Private Function Loop_Verba_Pendente_Work() As Int16

		Dim y As Int16
		Dim LocRet As Int16
		Dim loopAlt As Boolean
		Dim Inicia As Int16

		loopAlt = True
		Inicia = 0
		LocRet = 0

		Do
			If locVerbaPendente(Inicia).InAlterouSequencia.Value = "N" Then
				locVerbaPendente(Inicia).InAlterouSequencia.Value = "S"
				y = Sequencia_Verba_Pendente_Work(locVerbaPendente(Inicia).cdVerba)
				InstanciaProgressoAtualiza("", "Aguarde... Verificando Sequência de Cálculo", "(" & locVerbaPendente(Inicia).cdVerba & ")", "", Nothing)
				VB6Methods.DoEvents6()

				If y = -1 Then
					locVerbaPendente(Inicia).InAlterouSequencia.Value = "ERRO"

					If CType(Me.Form, SUControls.ISUControl).Tag = "Principal" Then
						VB6FileMethods.FilePrintLine6(LocFreeFile, "--------------- Existe verba com dependência na sequência de cálculo --------------")
						VB6FileMethods.FilePrintLine6(LocFreeFile, "Verba: " & locVerbaPendente(Inicia).cdVerba & " Seq: " & locVerbaPendente(Inicia).SqCalculo & " Fórmula: " & locVerbaPendente(Inicia).CdFormula)
					End If

					LocRet = -1

					Exit Do

				End If
				' A non-zero y is the verba's new sqCalculo, so verbas calculated before it whose
				' formulas reference it must now be queued too.
				If y <> 0 Then
					Verba_Pendente_Work(locVerbaPendente(Inicia).cdVerba, y, Inicia)
				End If
			End If
			Inicia += 1
			If Inicia > VB6ArrayMethods.UBound6(locVerbaPendente, 1) Then
				loopAlt = False
			End If
		Loop While loopAlt
		Return LocRet
	End Function

	''' <summary>
	''' Takes the formula text from the first verba using PFormula and finds the highest sqCalculo
	''' among the verbas it references. It queues every verba of that formula calculated before that
	''' point and lets Loop_Verba_Pendente_Work move them.
	''' </summary>
	Private Function Sequencia_Verba(ByVal PFormula As Int16) As Int16

		Dim SqCalculo As Int16
		Dim LocVerba As String
		Dim LocFormula As String
		Dim LocSqCalculo As Int16

		LocVerba = "& #"
		LocFormula = ""

		For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
			If arrayVerbaSequencia(x).CdFormula = PFormula Then
				LocVerba = arrayVerbaSequencia(x).dsFormula
				Exit For
			End If
		Next

		' The first four characters are skipped, and the empty marker "& #" leaves nothing to
		' parse.
		If LocVerba <> "& #" Then
			LocVerba = Mid(LocVerba, 5)
		Else
			LocVerba = ""
		End If

		SqCalculo = 0

		Do While LocVerba <> ""

			' Only characters 1 to 6 are used: a two-letter prefix from the list below, then a
			' four-digit verba code that LocSqCalculo receives and that is looked up through
			' arrayVerbaApontador.
			LocFormula = Mid(LocVerba, 1, 9)
			LocSqCalculo = 0
			Select Case Mid(LocFormula, 1, 2)
				Case "VM" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "ZP" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "ZN" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "VB" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "VI" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "VL" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "QI" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "QM" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "HI" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "HM" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "CP" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "CN" : LocSqCalculo = Mid(LocFormula, 3, 4)
			End Select

			' Prefixes outside the list leave 0, so such tokens add no dependency.
			If LocSqCalculo > 0 Then
				If SqCalculo < arrayVerbaSequencia(arrayVerbaApontador(LocSqCalculo).Apontador).SqCalculo Then
					SqCalculo = arrayVerbaSequencia(arrayVerbaApontador(LocSqCalculo).Apontador).SqCalculo
				End If
			End If

			' Skips the eight-character token. It then stops at the closing "#", skips five more
			' characters when the rest starts with "&", or skips three characters otherwise.
			LocVerba = Mid(LocVerba, 9)

			If Trim(LocVerba) = "#" Then
				LocVerba = ""
			ElseIf Trim(Mid(LocVerba, 1, 2)) = "&" Then
				LocVerba = Mid(LocVerba, 6)
			Else
				LocVerba = Mid(LocVerba, 4)
			End If

		Loop

		' Index 0 is a sentinel marked "S", so the work loop passes over it.
		locIndice = 0
		VB6ArrayMethods.Redim6(locVerbaPendente, 0, 0)
		locVerbaPendente(0).cdVerba = 0
		locVerbaPendente(0).CdFormula = 0
		locVerbaPendente(0).InAlterouSequencia.Value = "S"

		For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
			' Only verbas of this formula calculated before a referenced verba need moving: with a
			' maximum of 12, verbas at 10 and 11 are queued and one at 15 is not.
			If arrayVerbaSequencia(x).CdFormula = PFormula And arrayVerbaSequencia(x).SqCalculo < SqCalculo Then
				locIndice = VB6ArrayMethods.UBound6(locVerbaPendente, 1) + 1
				VB6ArrayMethods.RedimPreserve6(locVerbaPendente, 0, locIndice)
				locVerbaPendente(locIndice).cdVerba = arrayVerbaSequencia(x).cdVerba
				locVerbaPendente(locIndice).SqCalculo = arrayVerbaSequencia(x).SqCalculo
				locVerbaPendente(locIndice).CdFormula = arrayVerbaSequencia(x).CdFormula
				locVerbaPendente(locIndice).InAlterouSequencia.Value = "N"
			End If
		Next

		Return Loop_Verba_Pendente_Work()

	End Function

	''' <summary>
	''' Returns 0 if PVerba already comes after every verba its formula references. Otherwise it
	''' moves PVerba to one past the highest referenced sqCalculo and returns that position: with
	''' references at 5 and 12 and PVerba at 10, every verba above 12 shifts up one, PVerba becomes
	''' 13 and 13 is returned.
	''' </summary>
	Private Function Sequencia_Verba_Pendente_Work(ByVal PVerba As Int16) As Int16

		Dim y As Int16
		Dim LocVerba As String
		Dim LocFormula As String
		Dim LocSqCalculo As Int16

		Sequencia_Verba_Pendente_Work = 0

		LocVerba = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula
		LocFormula = ""

		If LocVerba <> "& #" Then
			LocVerba = Mid(LocVerba, 5)
		Else
			LocVerba = ""
		End If

		y = 0

		Do While LocVerba <> ""

			' Parsing matches Sequencia_Verba; the eight-character slice still covers the prefix
			' and the code.
			LocFormula = Mid(LocVerba, 1, 8)
			LocSqCalculo = 0
			Select Case Mid(LocFormula, 1, 2)
				Case "VM" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "ZP" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "ZN" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "VB" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "VI" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "VL" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "QI" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "QM" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "HI" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "HM" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "CP" : LocSqCalculo = Mid(LocFormula, 3, 4)
				Case "CN" : LocSqCalculo = Mid(LocFormula, 3, 4)
			End Select

			If LocSqCalculo > 0 Then
				If y < arrayVerbaSequencia(arrayVerbaApontador(LocSqCalculo).Apontador).SqCalculo Then
					y = arrayVerbaSequencia(arrayVerbaApontador(LocSqCalculo).Apontador).SqCalculo
				End If
			End If

			LocVerba = Mid(LocVerba, 9)

			If Trim(LocVerba) = "#" Then
				LocVerba = ""
			ElseIf Trim(Mid(LocVerba, 1, 2)) = "&" Then
				LocVerba = Mid(LocVerba, 6)
			Else
				LocVerba = Mid(LocVerba, 4)
			End If

		Loop

		If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo > y Then
			Sequencia_Verba_Pendente_Work = 0
		Else
			Sequencia_Verba_Pendente_Work = y + 1
			' Shifting every verba above y frees slot y + 1, so no two verbas share it.
			For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
				If arrayVerbaSequencia(x).SqCalculo > y Then
					arrayVerbaSequencia(x).SqCalculo = arrayVerbaSequencia(x).SqCalculo + 1
				End If
			Next

			' A verba already moved 100 times is treated as a circular dependency and -1 is
			' returned, but the move below still happens.
			If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou > 99 Then
				Sequencia_Verba_Pendente_Work = -1
			End If
			arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo = y + 1
			arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou + 1
		End If

	End Function

	''' <summary>
	''' Rebuilds each formula that contains "81 ", "91 ", "82 ", "92 ", "93 ", "94 " or "95 " token
	''' by token. The first two characters are kept, and each "&amp;" is copied with the character
	''' after it. Each 11-character token whose characters 9 and 10 match one of those codes is
	''' replaced, while other tokens are copied unchanged.
	''' </summary>
	Private Sub SubstituiVerbaMediaFormula()

		Dim I As Int16
		Dim strFormulaFinal As String

		strFormulaFinal = ""

		For I = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
			If arrayVerbaSequencia(I).dsFormula <> "& #" Then
				If InStr(arrayVerbaSequencia(I).dsFormula, "81 ") > 0 _
				Or InStr(arrayVerbaSequencia(I).dsFormula, "91 ") > 0 _
				Or InStr(arrayVerbaSequencia(I).dsFormula, "82 ") > 0 _
				Or InStr(arrayVerbaSequencia(I).dsFormula, "92 ") > 0 _
				Or InStr(arrayVerbaSequencia(I).dsFormula, "93 ") > 0 _
				Or InStr(arrayVerbaSequencia(I).dsFormula, "94 ") > 0 _
				Or InStr(arrayVerbaSequencia(I).dsFormula, "95 ") > 0 _
				Then

					strFormulaFinal = Mid(arrayVerbaSequencia(I).dsFormula, 1, 2)
					arrayVerbaSequencia(I).dsFormula = Mid(arrayVerbaSequencia(I).dsFormula, 3)

					Do
						' Stops at the closing "#", or at a blank remainder, which is appended as
						' it is.
						If arrayVerbaSequencia(I).dsFormula = "#" Then
							strFormulaFinal = strFormulaFinal & "#"
							Exit Do
						End If
						If Trim(arrayVerbaSequencia(I).dsFormula) = "" Then
							strFormulaFinal = strFormulaFinal & arrayVerbaSequencia(I).dsFormula
							Exit Do
						End If
						If Mid(arrayVerbaSequencia(I).dsFormula, 1, 1) = "&" Then
							strFormulaFinal = strFormulaFinal & Mid(arrayVerbaSequencia(I).dsFormula, 1, 2)
							arrayVerbaSequencia(I).dsFormula = Mid(arrayVerbaSequencia(I).dsFormula, 3)
						Else
							' A matching token keeps its first four characters followed by the
							' replacement; a token with "82" at position 9 becomes its first four
							' characters plus "199200 ".
							Select Case Mid(arrayVerbaSequencia(I).dsFormula, 9, 2)
								Case "81"
									strFormulaFinal = strFormulaFinal & Mid(arrayVerbaSequencia(I).dsFormula, 1, 4) & "199100 "
								Case "91"
									strFormulaFinal = strFormulaFinal & Mid(arrayVerbaSequencia(I).dsFormula, 1, 4) & "199100 "
								Case "82"
									strFormulaFinal = strFormulaFinal & Mid(arrayVerbaSequencia(I).dsFormula, 1, 4) & "199200 "
								Case "92"
									strFormulaFinal = strFormulaFinal & Mid(arrayVerbaSequencia(I).dsFormula, 1, 4) & "199200 "
								Case "93"
									strFormulaFinal = strFormulaFinal & Mid(arrayVerbaSequencia(I).dsFormula, 1, 4) & "199300 "
								Case "94"
									strFormulaFinal = strFormulaFinal & Mid(arrayVerbaSequencia(I).dsFormula, 1, 4) & "199400 "
								Case "95"
									strFormulaFinal = strFormulaFinal & Mid(arrayVerbaSequencia(I).dsFormula, 1, 4) & "199500 "
								Case Else
									strFormulaFinal = strFormulaFinal & Mid(arrayVerbaSequencia(I).dsFormula, 1, 11)
							End Select

							arrayVerbaSequencia(I).dsFormula = Mid(arrayVerbaSequencia(I).dsFormula, 12)
						End If
					Loop

					arrayVerbaSequencia(I).dsFormula = strFormulaFinal
				End If
			End If
		Next I
	End Sub

	''' <summary>
	''' Queues every verba that has a formula, is calculated before PSequencia, and whose formula
	''' contains PVerba as a four-digit code after a listed prefix and followed by "00"; verba 42
	''' matches "VM004200" or "CN004200".
	''' </summary>
	Private Sub Verba_Pendente_Work(ByVal PVerba As Int16, ByVal PSequencia As Int16, ByVal PPosicao As Int16)

		Dim Pos As Int16

		For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
			If arrayVerbaSequencia(x).SqCalculo < PSequencia And arrayVerbaSequencia(x).CdFormula > 0 Then
				If InStr(arrayVerbaSequencia(x).dsFormula, "VM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				OrElse InStr(arrayVerbaSequencia(x).dsFormula, "ZP" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				OrElse InStr(arrayVerbaSequencia(x).dsFormula, "ZN" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				OrElse InStr(arrayVerbaSequencia(x).dsFormula, "VB" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				OrElse InStr(arrayVerbaSequencia(x).dsFormula, "VI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				OrElse InStr(arrayVerbaSequencia(x).dsFormula, "VL" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				OrElse InStr(arrayVerbaSequencia(x).dsFormula, "QI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				OrElse InStr(arrayVerbaSequencia(x).dsFormula, "QM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				OrElse InStr(arrayVerbaSequencia(x).dsFormula, "HI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				OrElse InStr(arrayVerbaSequencia(x).dsFormula, "HM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				OrElse InStr(arrayVerbaSequencia(x).dsFormula, "CP" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				OrElse InStr(arrayVerbaSequencia(x).dsFormula, "CN" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
				Then
					' Opens a slot at PPosicao + 1 by shifting the later entries down one.
					' PPosicao then advances, so further matches are inserted after the earlier
					' ones in scan order.
					VB6ArrayMethods.RedimPreserve6(locVerbaPendente, 0, VB6ArrayMethods.UBound6(locVerbaPendente, 1) + 1)
					For Pos = VB6ArrayMethods.UBound6(locVerbaPendente, 1) To PPosicao + 1 Step -1
						locVerbaPendente(Pos).cdVerba = locVerbaPendente(Pos - 1).cdVerba
						locVerbaPendente(Pos).SqCalculo = locVerbaPendente(Pos - 1).SqCalculo
						locVerbaPendente(Pos).CdFormula = locVerbaPendente(Pos - 1).CdFormula
						locVerbaPendente(Pos).InAlterouSequencia.Value = locVerbaPendente(Pos - 1).InAlterouSequencia.Value
						locVerbaPendente(Pos).cdverbaOrigem = locVerbaPendente(Pos - 1).cdverbaOrigem
					Next

					Pos = PPosicao + 1
					locVerbaPendente(Pos).cdVerba = arrayVerbaSequencia(x).cdVerba
					locVerbaPendente(Pos).SqCalculo = arrayVerbaSequencia(x).SqCalculo
					locVerbaPendente(Pos).CdFormula = arrayVerbaSequencia(x).CdFormula
					locVerbaPendente(Pos).InAlterouSequencia.Value = "N"
					' cdverbaOrigem records which moved verba caused this entry.
					locVerbaPendente(Pos).cdverbaOrigem = PVerba
					PPosicao += 1
				End If
			End If
		Next
	End Sub

End Class
