' Drives a payroll consignment screen: the user picks an employee and a competence month, and the
' code reads that employee's base salary and credit limit from the previous month's payroll
' record. It then lists the entries already tied to the consignable verbas and lets the user
' reserve new amounts within the remaining balance. Form_Load reads the parameter verbas once;
' choosing an employee enables the month field, and leaving that field runs buscaSalarioBase and
' then Carrega. The grid keeps no data of its own: trgMovimento_Fetch reads MatVerbas and
' trgMovimento_CellValidate writes it, keeping TotalLiberado, SaldoDisponivel and LimiteCredito in
' step. sbbButtonBar_Grava replaces the month's MargemConsignavel rows with the rows typed 'P'
' inside one transaction.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Public Class clrLibDescFolha
	Inherits SUControlador

	''' <summary>
	''' Grid rows, one element per row, indexed from 1; slot 0 is never shown because
	''' trgMovimento.Rows is set to UBound6(MatVerbas, 1). campo1 holds the row type ('M', 'P' or
	''' 'F' from Carrega), campo2 the verba code, campo3 its description, campo4 the monthly amount
	''' as text, campo5 and campo6 the start and end dates as dd/mm/yyyy, and campo7 the amount as a
	''' percentage of LimiteCredito.
	''' </summary>
	Dim MatVerbas() As typQualquer
	''' <summary>
	''' Sum of the amounts in MatVerbas; CalculaTotal rebuilds it from campo4 whenever a row is
	''' added or an amount changes.
	''' </summary>
	Dim TotalLiberado As Double
	''' <summary>
	''' Limit minus total, recomputed in Carrega and in txtTotal_Change; CellValidate checks new
	''' amounts against it.
	''' </summary>
	Dim SaldoDisponivel As Double
	''' <summary>
	''' Monthly value of the percentage verba read by buscaSalarioBase, and the divisor of every
	''' campo7 percentage.
	''' </summary>
	Dim LimiteCredito As Double
	Private locVez As Short
	''' <summary>
	''' Verba codes read from InstalacaoMargemConsignavel by buscaVerbaSalBase; the first locates
	''' the base salary and the second the credit limit in the payroll record.
	''' </summary>
	Private VerbaSalBase As Short
	Private VerbaPercentual As Short
    Private Percentual As Short
    ''' <summary>
    ''' Set by Form_Load so that the first Form_Paint runs Limpa_Form exactly once.
    ''' </summary>
    Private locPrimieraVez As Boolean
    ''' <summary>
    ''' A value of 0, which is also used when the parameter column is null, makes Carrega read fixed
    ''' movements and stored reservations and allows editing. Any other value makes Carrega read the
    ''' previous month's payroll record and keeps saving disabled.
    ''' </summary>
    Private locOrigemValorconsignado As Short

    ''' <summary>
    ''' Employee picker bound to the name, registration and contract fields; its AposSelecaoCompleta
    ''' event opens the month field.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

	''' <summary>
	''' Fills the cargo and vínculo description fields for glbCdMatricula, and runs each time the
	''' month field gains focus. Both fields stay empty when no row matches.
	''' </summary>
	Private Sub buscaDadosFuncionario()
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		txtCargo.Clear()
		txtVinculo.Clear()
		
		' A hyphenated registration is joined by dropping the character before the last one, e.g.
		' '12345-6' becomes '12345' & '6' = '123456'. This relies on the hyphen sitting right
		' before a single final character.
		If InStr(txtCdMatricula.Text, "-") <> 0 Then
			glbCdMatricula = Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)
		Else
			glbCdMatricula = txtCdMatricula.Text
		End If
		
		'-------------------------------------------------------
		'CAMPOS E TABELAS A SEREM UTILIZADAS
		'-------------------------------------------------------
		
		glbSQL = " select C.DsCargo, V.DsVinculoEmpregaticio from Funcionario f ,Cargo c , VinculoEmpregaticio V "
		glbSQL = glbSQL & " where c.cdcargo = f.cdcargo And V.cdvinculoempregaticio = f.cdvinculoempregaticio "
		glbSQL = glbSQL & " And cdmatricula = " & Format6(Val(glbCdMatricula), "#######", 0, 0)
		
		Dim rscargo As DAORecordset = Nothing
		' The block runs only when the recordset was opened; the mouse pointer is restored only
		' inside it.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, rscargo)) = 0 Then
			
			If Not rscargo.EOF Then
				txtCargo.Text = rscargo("dsCargo").Value
				txtVinculo.Text = rscargo("DsVinculoEmpregaticio").Value
			End If
			rscargo.Close()
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		End If
	End Sub
	
	''' <summary>
	''' Returns 1 when the month can be loaded and 0 otherwise. It makes three lookups in
	''' FichaFinanceira, all with tpcalculo 9 and the month before the competence: the base salary
	''' verba, verba 1005, and the percentage verba. The value left by the last lookup that runs is
	''' the result, and txtLimite and LimiteCredito are set only by the third.
	''' </summary>
	Private Function buscaSalarioBase() As Short
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		Dim rscbuscaSalarioBase As DAORecordset = Nothing
		' Records that the first lookup already showed its 'not found' message, so the third
		' lookup does not repeat it.
		Dim retorno As Boolean = False
		
		If InStr(txtCdMatricula.Text, "-") <> 0 Then
			glbCdMatricula = Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)
		Else
			glbCdMatricula = txtCdMatricula.Text
		End If
		
		'--Retorna o Salario Base do Funcionário
		glbSQL = " SELECT vlmensal from Fichafinanceira where tpcalculo=9 "
		glbSQL = glbSQL & " and cdmatricula=" & Val(glbCdMatricula)
		glbSQL = glbSQL & " and cdverba=" & VerbaSalBase
		' Builds the first day of the competence month and steps back one month, so a January
		' competence reads December of the previous year. The date is written as a #mm/dd/yyyy#
		' literal inside the query text.
		glbSQL = glbSQL & " and dtcompetencia=#" & Format6(DateAdd6("m", -1, "01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
		
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, rscbuscaSalarioBase)) = 0 Then
			
			If Not rscbuscaSalarioBase.EOF Then
				txtSalarioBase.Text = Format6(rscbuscaSalarioBase("VlMensal").Value, "##,###.00", 0, 0)
				buscaSalarioBase = 1
			Else
				supSMsgBox("Não existe Movimento neste mês para este funcionário. Verba do Salário Base não encontrada.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
				retorno = True
				buscaSalarioBase = 0
			End If
			
			rscbuscaSalarioBase.Close()
			
			glbSQL = " SELECT vlmensal,vlcomplemento from Fichafinanceira where tpcalculo=9 "
			glbSQL = glbSQL & " and cdmatricula=" & Val(glbCdMatricula)
            ' Any row for verba 1005 in that month produces the negative-balance warning.
            glbSQL = glbSQL & " and cdverba=" & "1005"
			glbSQL = glbSQL & " and dtcompetencia=#" & Format6(DateAdd6("m", -1, "01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
			
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, rscbuscaSalarioBase)) = 0 Then
				
				If Not rscbuscaSalarioBase.EOF Then
                    supSMsgBox("Funcionário com Saldo negativo na ficha financeira, consignação não permitida.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
                    buscaSalarioBase = 0
                End If
                rscbuscaSalarioBase.Close()
                glbSQL = " SELECT vlmensal,vlcomplemento from Fichafinanceira where tpcalculo=9 "
                glbSQL = glbSQL & " and cdmatricula=" & Val(glbCdMatricula)
                glbSQL = glbSQL & " and cdverba=" & VerbaPercentual
                glbSQL = glbSQL & " and dtcompetencia=#" & Format6(DateAdd6("m", -1, "01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"

                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, rscbuscaSalarioBase)) = 0 Then

                    If Not rscbuscaSalarioBase.EOF Then
                        ' The limit amount comes from vlMensal, and the percentage shown in the
                        ' caption comes from vlComplemento.
                        txtLimite.Text = Format6(rscbuscaSalarioBase("VlMensal").Value, "##,###.00", 0, 0)
                        LimiteCredito = rscbuscaSalarioBase("VlMensal").Value
                        txtLimite.Caption = Trim(rscbuscaSalarioBase("vlComplemento").Value) & "%"
                        buscaSalarioBase = 1
                    Else
                        If Not retorno Then
                            supSMsgBox("Não existe Movimento neste mês para este funcionário. Verba do Salário Base não encontrada.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
                        End If
                        buscaSalarioBase = 0
                    End If
                    rscbuscaSalarioBase.Close()
                    ' The pointer is reset only when this third lookup opens.
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                End If
            End If
		End If
	End Function
	
	'Rotina que retorna o Codigo da Verba de Salário Base que se encontra na tabela Instalacao
	Private Sub buscaVerbaSalBase()
		
		glbSQL = " SELECT * from InstalacaoMargemConsignavel "
		Dim rscbuscaVerbaSalBase As DAORecordset = Nothing
		' Only the first row of the parameter table is used.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, rscbuscaVerbaSalBase)) = 0 Then
			
			If Not rscbuscaVerbaSalBase.EOF Then
				VerbaSalBase = rscbuscaVerbaSalBase("cdVerbasalarioBase").Value
				VerbaPercentual = rscbuscaVerbaSalBase("cdverbapercentual").Value
                locOrigemValorconsignado = If(IsNull(rscbuscaVerbaSalBase("inOrigemValorConsignado").Value), 0, rscbuscaVerbaSalBase("inOrigemValorConsignado").Value)
			Else
				' If the table is empty, the three fields keep their previous values, which are
				' zero on the first load.
				supSMsgBox("Verbas de parametrização não instaladas.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
                DoEvents6()
            End If
			rscbuscaVerbaSalBase.Close()
			
		End If
	End Sub
	
	''' <summary>
	''' Totals campo4 over rows 1 to UBound and skips blank rows, such as the empty row added by
	''' IncluiNovaLinha. CDbl parses the formatted text, so campo4 must stay in a form that
	''' conversion accepts.
	''' </summary>
	Private Sub CalculaTotal()
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		Dim Verba As Short
		TotalLiberado = 0
		
        For Verba = 1 To UBound6(MatVerbas, 1)
            If MatVerbas(Verba).campo4 <> "" Then
                TotalLiberado = TotalLiberado + CDbl(MatVerbas(Verba).campo4)
            End If
        Next Verba
		
		If TotalLiberado > 0 Then
			txtTotal.Text = Format6(TotalLiberado, "##,##0.00", 0, 0)
		Else
			' Writes zero in the comma-decimal form used on the screen; txtTotal_Change derives
			' the available balance from this text.
			txtTotal.Text = "0,00"
		End If
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	''' <summary>
	''' Rebuilds MatVerbas for glbCdMatricula and the competence month, appends a blank row for
	''' typing, and decides whether the grid and the save button are enabled.
	''' </summary>
	Private Sub Carrega()
        ReDim MatVerbas(0)

        trgMovimento.Clear()
        TotalLiberado = 0
        ' With origin 0 the rows are of two kinds. Fixed movements ('M') qualify when their
        ' validity runs from on or before the previous month's first day to on or after the
        ' competence month's first day. Reservations ('P') qualify when dated within the
        ' competence month. Ordering by Tipo puts every 'M' row before every 'P' row.
        If locOrigemValorconsignado = 0 Then
            glbSQL = "SELECT 'M' as Tipo, verba.CdVerba,dsverba,VlMovimento,DtInicioValidade,DtFinalValidade "
            glbSQL = glbSQL & " FROM MOVIMENTOFIXO, Verba "
            glbSQL = glbSQL & " Where MOVIMENTOFIXO.cdverba=verba.cdverba "
            glbSQL = glbSQL & " and verba.cdverba in (Select cdVerba from MargemConsignavelVerbas) "
            glbSQL = glbSQL & " and CdMatricula = " & Val(glbCdMatricula)
            glbSQL = glbSQL & " and DtInicioValidade < = #" & Format6(DateAdd6("m", -1, "01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and DtFinalValidade  > = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# "
            glbSQL = glbSQL & " UNION "
            glbSQL = glbSQL & " Select 'P' as Tipo,verba.cdverba,dsverba,VlMovimento,DtCompetencia as DtInicioValidade, dtfimvalidade as DtFinalValidade "
            glbSQL = glbSQL & " FROM MargemConsignavel,verba Where "
            glbSQL = glbSQL & " MargemConsignavel.cdverba=verba.cdverba "
            glbSQL = glbSQL & " and CdMatricula = " & Val(glbCdMatricula)
            glbSQL = glbSQL & " and dtcompetencia > = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            ' The upper bound is the first day of the next month and is exclusive, so any day of
            ' the competence month matches.
            glbSQL = glbSQL & " and dtcompetencia  < #" & Format6(DateAdd6("m", 1, "01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "# "
            glbSQL = glbSQL & " ORDER BY Tipo,verba.CdVerba,DtInicioValidade "

        Else
            ' Otherwise the rows come from the previous month's payroll record for the selected
            ' contract and are typed 'F'; both dates are set to that month's competence date.
            glbSQL = "SELECT 'F' as Tipo, Verba.cdVerba, dsVerba, vlMensal as vlMovimento, dtCompetencia as DtInicioValidade, dtCompetencia as DtFinalValidade"
            glbSQL = glbSQL & " FROM FichaFinanceira,Verba "
            glbSQL = glbSQL & " Where FichaFinanceira.cdverba = Verba.cdverba "
            glbSQL = glbSQL & " and Verba.cdverba IN (Select cdVerba from MargemConsignavelVerbas) "
            glbSQL = glbSQL & " and tpCalculo = 9"
            glbSQL = glbSQL & " and sqhabilitacao = 1"
            glbSQL = glbSQL & " and cdMatricula = " & Val(glbCdMatricula)
            glbSQL = glbSQL & " and sqContrato = " & Val(glbSqContrato)
            glbSQL = glbSQL & " and dtCompetencia = #" & Format6(DateAdd6("m", -1, "01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " ORDER BY Tipo, Verba.cdVerba, DtCompetencia "
        End If

        Dim rscCarrega As DAORecordset = Nothing
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, rscCarrega)) = 0 Then
			
			If Not rscCarrega.EOF Then
				
				Do While Not rscCarrega.EOF
					
					' Grows the array by one per record, so records land in slots 1, 2, 3 and so
					' on.
					ReDim Preserve MatVerbas(UBound6(MatVerbas, 1) + 1)
					
					MatVerbas(UBound6(MatVerbas, 1)).campo1 = rscCarrega("Tipo").Value
					MatVerbas(UBound6(MatVerbas, 1)).campo2 = rscCarrega("cdverba").Value
					MatVerbas(UBound6(MatVerbas, 1)).campo3 = rscCarrega("dsVerba").Value
					MatVerbas(UBound6(MatVerbas, 1)).campo4 = Format6(rscCarrega("vlMovimento").Value, "##,###.00", 0, 0)
					MatVerbas(UBound6(MatVerbas, 1)).campo5 = Format6(rscCarrega("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0)
					MatVerbas(UBound6(MatVerbas, 1)).campo6 = Format6(rscCarrega("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)
					' Share of the limit: an amount of 150 with LimiteCredito 600 gives (150 /
					' 600) * 100 = 25.00.
					MatVerbas(UBound6(MatVerbas, 1)).campo7 = Format6((rscCarrega("vlMovimento").Value / LimiteCredito) * 100, "#0.00", 0, 0)
					' This running sum is replaced when IncluiNovaLinha below calls CalculaTotal.
					TotalLiberado = Format6(TotalLiberado + rscCarrega("vlMovimento").Value, "##,###.00", 0, 0)
					
					rscCarrega.MoveNext()
					
				Loop 
			End If
			
			' Adds the trailing blank row, sets the grid row count, and recomputes TotalLiberado
			' from campo4.
			IncluiNovaLinha()
			supTGPosicionaUltimaLinha(trgMovimento)
			
			trgMovimento.Enabled = False
			
			If TotalLiberado > 0 Then
				txtTotal.Text = Format6(TotalLiberado, "##,##0.00", 0, 0)
			Else
				txtTotal.Text = "0,00"
			End If
			
			'Encontra Saldo Disponivel para Uso
			
			SaldoDisponivel = LimiteCredito - TotalLiberado
			
			CmdBotaoConsultaEspecifica.Enabled = False
			
            ' Editing is offered only when the competence month is not before glbDtRef and the
            ' rows come from fixed movements and reservations. An earlier month sends focus back
            ' to the month field and leaves the grid disabled.
            If CDate6(Format6("01/" & mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)) >= CDate6(glbDtRef) Then
                If locOrigemValorconsignado <> 0 Then
                    sbbButtonBar.Buttons("Grava").Enabled = False
                Else
                    ' Grava follows supPermiteGravacao; trgMovimento_RowDelete also checks Grava's
                    ' state before allowing a row to be deleted.
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

                    mskdtCompetencia.Enabled = False

                    trgMovimento.Enabled = True
                    supVoltaCampo(trgMovimento)
                End If
            Else
                mskdtCompetencia.Enabled = True
                supVoltaCampo(mskdtCompetencia)
            End If
			
		End If
	End Sub
	
	
	''' <summary>
	''' Clears the screen one stage per call. The first stage clears the amounts and returns to the
	''' month; the next clears cargo, vínculo and month and returns to the registration; the last
	''' clears the employee selection itself. glbSqContrato and glbCdMatricula are reset on every
	''' call, whichever stage ran.
	''' </summary>
	Private Sub Limpa_Form()
		
		Try
			
			If txtSaldoDisponivel.Text <> "" Or txtTotal.Text <> "" Then
				txtSalarioBase.Clear()
				txtLimite.Clear()
				txtTotal.Clear()
				txtSaldoDisponivel.Clear()
				TotalLiberado = 0
				SaldoDisponivel = 0
				LimiteCredito = 0
				txtLimite.Caption = ""
				
				mskdtCompetencia.Enabled = True
				
				supVoltaCampo(mskdtCompetencia)
				
			ElseIf txtCargo.Text <> "" Then
				txtCargo.Clear()
				txtVinculo.Clear()
				mskdtCompetencia.Clear()
				
				txtNmFuncionario.Enabled = True
				txtCdMatricula.Enabled = True
				CmdBotaoConsultaEspecifica.Enabled = True
				
				mskdtCompetencia.Enabled = False
				cmdMesAntes.Enabled = False
				cmdMesProximo.Enabled = False
				supVoltaCampo(txtCdMatricula)
			ElseIf txtCdMatricula.Enabled And txtNmFuncionario.Enabled And (txtCargo.Text = "") Then
				txtNmFuncionario.Clear()
				txtCdMatricula.Clear()
				mskSqContrato.Clear()
				txtCargo.Clear()
				txtVinculo.Clear()
				mskdtCompetencia.Clear()
				txtNmFuncionario.Enabled = True
				supVoltaCampo(txtNmFuncionario)
			End If
			glbSqContrato = "0"
			glbCdMatricula = ""
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Private Sub Command1_Click()
		
	End Sub
	
	''' <summary>
	''' Moves the competence back one month, so January rolls into December of the year before
	''' through DateAdd6; an empty field gets glbDtRef's month instead. The TAB sent afterwards
	''' moves focus on, so the field's Leave handler validates and loads the new month.
	''' </summary>
	Public Sub cmdMesAntes_Click()
		
        Try

            If mskdtCompetencia.Text <> "" Then
                If IsDate6("01/" & mskdtCompetencia.FormattedText) Then
                    mskdtCompetencia.Text = Format6(DateAdd6("m", -1, "01/" & mskdtCompetencia.FormattedText), "MM/YYYY", 0, 0)
                    mskdtCompetencia.Enabled = True
                    cmdMesAntes.Enabled = True
                    cmdMesProximo.Enabled = True

                    supVoltaCampo(mskdtCompetencia)
                    SendKeys("{TAB}", False)
                End If
            Else
                mskdtCompetencia.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
                supVoltaCampo(mskdtCompetencia)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

	End Sub
	
	Public Sub Form_Paint()
		
        Try

            ' Runs Limpa_Form only on the first paint after Form_Load, then clears the flag.
            If locPrimieraVez = True Then
                Limpa_Form()
                locPrimieraVez = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        
    End Sub
	
	Public Sub mskdtCompetencia_ButtonClick()
		
		Try
			
			' The calendar exchanges its date through glbdtCalendario, which is seeded here with
			' the first day of the shown month and read back after the modal dialog closes. On
			' desktop the dialog is placed 3200 units below the field's top edge.
			glbdtCalendario = "01/" & mskdtCompetencia.FormattedText
			If supAmbienteDesktop() Then
				glbTopCalendario = CObj(Form).Top + CObj(mskdtCompetencia).Top + 3200
				glbLeftCalendario = CObj(Form).Left + CObj(mskdtCompetencia).Left
			End If
			GPForms.frmCalendario.Show(1, Nothing)
			' A valid returned date replaces the month and tabs out so the Leave handler loads it;
			' otherwise the month field and both step buttons are re-enabled.
			If IsDate6(glbdtCalendario) Then
				
				mskdtCompetencia.Text = Format6(glbdtCalendario, "mmyyyy", 0, 0)
				
				Dim dtCompetenciatxt As String
				
				dtCompetenciatxt = "01/" & Format6(glbdtCalendario, "mm/yyyy", 0, 0)
				
				If supAmbienteDesktop() Then
					CObj(mskdtCompetencia).SetFocus()
				End If
				SendKeys("{TAB}", False)
			Else
				mskdtCompetencia.Enabled = True
				cmdMesAntes.Enabled = True
				cmdMesProximo.Enabled = True
				supVoltaCampo(mskdtCompetencia)
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

    End Sub

    ''' <summary>
    ''' Configures the shared lookup through global variables, runs it with supConsultaTabela, and
    ''' on a selection loads the chosen employee and month. The list shows only employees with
    ''' MargemConsignavel rows, filtered to the typed month when one is entered.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            CmdBotaoConsultaEspecifica.Enabled = False

            '-------------------------------------------------------
            'INICIALIZA VARIAVEIS DA CONSULTA
            '-------------------------------------------------------
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Reserva de Valores"

            '-------------------------------------------------------
            'CAMPOS E TABELAS A SEREM UTILIZADAS
            '-------------------------------------------------------
            glbNomeTabela = "Funcionario"
            glbCampo = "[dtcompetencia][CdMatricula][sqContrato] @[nmPessoa][dtadmissao]"
            glbNomeColunas = "[Mês de Referência] [Matrícula] [Contrato] [Nome] [Admissão] "
            glbTamanhoColunas = "17 10 7 35 14"
            glbRetorno = "cdMatricula sqContrato DtCompetencia cdPessoa"
            glbMensagemConsulta = "Não há dados a serem consultados."
            ' Convert style 103 gives dd/mm/yyyy, and Right(..., 7) keeps the mm/yyyy part, which
            ' is the form the month column shows and returns.
            glbSQL = "SELECT Distinct funcionario.cdMatricula, funcionario.sqContrato, Pessoa.cdPessoa, Pessoa.nmPessoa, Funcionario.dtAdmissao, Right (Convert (VARCHAR ( 10 ), margemconsignavel.dtcompetencia, 103), 7) AS dtcompetencia "
            glbSQL = glbSQL + " FROM Funcionario, Pessoa, MargemConsignavel"
            glbSQL = glbSQL + " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL + " AND   funcionario.cdMatricula = MargemConsignavel.cdMatricula"
            glbSQL = glbSQL + " AND   funcionario.sqContrato = MargemConsignavel.sqContrato"


            If Not (mskdtCompetencia.Text = "" Or mskdtCompetencia.Text = "") Then
                glbSQL = glbSQL + " AND MargemConsignavel.dtcompetencia = " & "#" + Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) + "# "
            End If

            glbSQL = glbSQL + " group BY funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmPessoa, Pessoa.cdPessoa, Funcionario.dtAdmissao, MargemConsignavel.dtcompetencia "

            '-------------------------------------------------------
            'INFORMAÇÕES DO BANCO NÃO UTILIZADAS PARA CONSULTA
            '-------------------------------------------------------
            glbParametro = "0"
            glbParametro1 = "0"

            '-------------------------------------------------------
            'EXECUTA CONSULTA
            '-------------------------------------------------------
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' supRetiraRetorno yields the glbRetorno values in order, so these three calls
                ' must stay in this order: registration, contract, then month. What remains in
                ' glbItemSelect is cdPessoa.
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = CShort(supRetiraRetorno())

                mskdtCompetencia.Text = Format6(supRetiraRetorno(), "mmyyyy", 0, 0)
                glbCdPessoa = CDbl(glbItemSelect)
                SelecaoFuncionario.CarregarFuncionario(CInt(glbCdPessoa), glbCdMatricula, glbSqContrato)
            End If

            CmdBotaoConsultaEspecifica.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

	''' <summary>
	''' Replaces the employee's MargemConsignavel rows for the competence month inside one
	''' transaction: a DELETE over the month's date range, then one INSERT per row typed 'P'. 'M'
	''' and 'F' rows and the blank trailing row are never written.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		
        On Error GoTo trataErro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        supBeginTrans()

        glbSQL = "DELETE from MargemConsignavel where CdMatricula = " & Val(glbCdMatricula)
        glbSQL = glbSQL & " AND DTCOMPETENCIA>=#" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & " AND DTCOMPETENCIA<#" & Format6(DateAdd6("m", 1, "01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "# "

        ' If the DELETE fails, control falls to the supVerificaErro handling below instead of
        ' inserting.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
        Else

            Dim Verba As Short
            Dim trans As Boolean

            trans = True
            For Verba = 1 To UBound6(MatVerbas, 1)
                If MatVerbas(Verba).campo1 = "P" Then
                    glbSQL = "INSERT INTO MargemConsignavel (CdMatricula,SqContrato ,"
                    glbSQL = glbSQL & "DtCompetencia,dtfimvalidade,cdVerba ,VlMovimento)"
                    glbSQL = glbSQL & " VALUES ("
                    glbSQL = glbSQL & Val(glbCdMatricula) & ", "
                    glbSQL = glbSQL & Val(glbSqContrato) & ", "
                    ' campo5 and campo6 hold dd/mm/yyyy text and are rewritten as mm/dd/yyyy date
                    ' literals; the amount goes through supConverteNumeroFormatoAmericano before
                    ' it enters the SQL text.
                    glbSQL = glbSQL & "#" & Format6(MatVerbas(Verba).campo5, "mm/dd/yyyy", 0, 0) & "#, "
                    glbSQL = glbSQL & "#" & Format6(MatVerbas(Verba).campo6, "mm/dd/yyyy", 0, 0) & "#, "
                    glbSQL = glbSQL & Val(MatVerbas(Verba).campo2) & ", "
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(MatVerbas(Verba).campo4)) & ") "

                    ' The first failing INSERT rolls back and stops the loop; the commit happens
                    ' only when every INSERT succeeded.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        supRollback()
                        trans = False
                        Exit For
                    End If
                End If
            Next Verba
            If trans Then
                supCommitTrans()
            End If

            ' The form is cleared after the loop whether or not the transaction was committed.
            supLimpaForm(Me.Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro's answer picks the outcome: 1 resumes, 2 clears the form, and any other
        ' value just leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Exit Sub
        End Select

        Exit Sub
trataErro:
        supTrataErro(Err, Nothing)

    End Sub
	
	
    ''' <summary>
    ''' Resets the grid and the save button, then clears one stage of the form through Limpa_Form.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Inicializacao_de_Campos()

            Limpa_Form()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
	
	''' <summary>
	''' Mirror of cmdMesAntes_Click that steps forward one month, so December rolls into January of
	''' the next year; it also tabs out so the Leave handler loads the month.
	''' </summary>
	Public Sub cmdMesProximo_Click()
		
		Try
			
			If mskdtCompetencia.Text <> "" Then
				If IsDate6("01/" & mskdtCompetencia.FormattedText) Then
					mskdtCompetencia.Text = Format6(DateAdd6("m", 1, "01/" & mskdtCompetencia.FormattedText), "MM/YYYY", 0, 0)
					
					mskdtCompetencia.Enabled = True
					cmdMesAntes.Enabled = True
					cmdMesProximo.Enabled = True
					
					supVoltaCampo(mskdtCompetencia)
	                SendKeys("{TAB}", False)
	            End If

	        Else
	            mskdtCompetencia.Text = Format6(glbDtRef, "mmyyyy", 0, 0)

	            supVoltaCampo(mskdtCompetencia)
	        End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

	End Sub
	
	''' <summary>
	''' Removes the grid's current row by shifting every later element up one slot and shrinking the
	''' array. With rows 1 to 4 and row 2 selected, row 3 moves to 2, row 4 moves to 3, and the
	''' upper bound becomes 3. The loop's limit trgMovimento.Rows equals UBound6(MatVerbas, 1).
	''' </summary>
	Private Sub excluilinha()
		Dim VarI As Short
		If trgMovimento.RowIndex > 0 Then
			
			For VarI = trgMovimento.RowIndex + 1 To trgMovimento.Rows
				MatVerbas(VarI - 1).campo1 = MatVerbas(VarI).campo1
				MatVerbas(VarI - 1).campo2 = MatVerbas(VarI).campo2
				MatVerbas(VarI - 1).campo3 = MatVerbas(VarI).campo3
				MatVerbas(VarI - 1).campo4 = MatVerbas(VarI).campo4
				MatVerbas(VarI - 1).campo5 = MatVerbas(VarI).campo5
				MatVerbas(VarI - 1).campo6 = MatVerbas(VarI).campo6
				MatVerbas(VarI - 1).campo7 = MatVerbas(VarI).campo7
				MatVerbas(VarI - 1).campo8 = MatVerbas(VarI).campo8
			Next VarI
			ReDim Preserve MatVerbas(UBound6(MatVerbas, 1) - 1)
			
			' When the last row is removed, a new blank row is added so the grid keeps a row to
			' type in.
			If UBound6(MatVerbas, 1) = 0 Then
				IncluiNovaLinha()
			Else
				trgMovimento.Rows = UBound6(MatVerbas, 1)
				trgMovimento.Refresh(0)
			End If
		End If
		
	End Sub
	
    Public Sub Form_Load()
        Try
            ' The picker needs the three employee fields that Limpa_Form and the lookup button
            ' also use.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ajustaPropriedadesPadrao(Form)
            locVez = 0
            Inicializacao_de_Campos()

            ' Column 2, the verba code, gets a lookup button handled by trgMovimento_ButtonClick.
            trgMovimento.Column(2).HelpButton = True
            ' The parameter verbas are read here, before any month is loaded, because
            ' buscaSalarioBase and Carrega depend on them.
            buscaVerbaSalBase()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locPrimieraVez = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one empty element, matches the grid row count to the new upper bound, and recomputes
    ''' the total.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve MatVerbas(UBound6(MatVerbas, 1) + 1)

        trgMovimento.Rows = UBound6(MatVerbas, 1)
        trgMovimento.Refresh(0)
        CalculaTotal()
    End Sub
	
	''' <summary>
	''' Empties MatVerbas down to the unused slot 0 and the grid to zero rows, and disables Grava
	''' until Carrega enables it again.
	''' </summary>
	Private Sub Inicializacao_de_Campos()
		CmdBotaoConsultaEspecifica.Enabled = True
		sbbButtonBar.Buttons("Grava").Enabled = False
		ReDim MatVerbas(0)
		trgMovimento.Rows = 0
		trgMovimento.Clear()
		trgMovimento.Refresh(0)
	End Sub
	
	'exibe o nome do funcionario ao entrar no campo competencia
    Public Sub mskdtCompetencia_Enter()
        Try

            ' The string comparison is true for any non-empty registration, so cargo and vínculo
            ' are fetched only after an employee is set.
            If glbCdMatricula > "" Then
                buscaDadosFuncionario()
            End If

            ' An empty month defaults to glbDtRef's month.
            If mskdtCompetencia.Text = "" Then
                mskdtCompetencia.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskdtCompetencia_Leave()
        Try
            ' Loading is skipped when focus moves to the month step buttons or the lookup button,
            ' so those controls act before any load.
            If Form.ActiveControl6 Is cmdMesProximo Then Exit Sub
            If Form.ActiveControl6 Is cmdMesAntes Then Exit Sub
            If Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub

            If supValidaCampo(mskdtCompetencia) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskdtCompetencia) = False Then
                Exit Sub
            End If

            'Validacao de Data
            If mskdtCompetencia.Text <> "" Then


                ' Two checks reject years before 1753. The first compares the month as a yyyymm
                ' number against 175301; the second reads the year from position 4 of the 00/0000
                ' text, e.g. '031750' becomes '03/1750' and yields 1750.
                If CDbl(Format6("01/" & Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) < 175301 Then
                    supSMsgBox("Mês de Referência não pode ser menor que 01/1753 (" & Format6(mskdtCompetencia.Text, "00/0000", 0, 0) & ").", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
                    mskdtCompetencia.Enabled = True
                    cmdMesAntes.Enabled = True
                    cmdMesProximo.Enabled = True
                    supVoltaCampo(mskdtCompetencia)
                ElseIf CDbl(Mid(Format6(mskdtCompetencia.Text, "00/0000", 0, 0), 4)) < 1753 Then 
                    supSMsgBox("Mês de Referência não pode ser menor que 01/1753 (" & Format6(mskdtCompetencia.Text, "00/0000", 0, 0) & ").", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
                    mskdtCompetencia.Enabled = True
                    cmdMesAntes.Enabled = True
                    cmdMesProximo.Enabled = True
                    supVoltaCampo(mskdtCompetencia)
                Else
                    'Inicializa Campos
                    Inicializacao_de_Campos()

                    ' A zero result from buscaSalarioBase keeps the user on the month field;
                    ' otherwise Carrega loads the grid.
                    If buscaSalarioBase() = 0 Then
                        mskdtCompetencia.Enabled = True
                        cmdMesAntes.Enabled = True
                        cmdMesProximo.Enabled = True
                        supVoltaCampo(mskdtCompetencia)
                    Else
                        Carrega()
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
	
	Private Sub trgMovimento_Change()
		
		Try
			
			supTGCellChange(trgMovimento)
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub trgMovimento_Click()
		Try
			
			' Clicking column 1 or 3 on a row with no verba code moves to column 2, so the code is
			' entered first.
			Select Case trgMovimento.ColumnIndex
				Case 1
					'Verifica Codigo de verba em branco
					If MatVerbas(trgMovimento.RowIndex).campo2 = "" Then
						trgMovimento.ColumnIndex = 2
					End If
				Case 3
	                'Verifica Codigo de verba em branco
	                If MatVerbas(trgMovimento.RowIndex).campo2 = "" Then
	                    trgMovimento.ColumnIndex = 2
	                End If
	        End Select
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub trgMovimento_ButtonClick()
		
		Try
			
			' Verba lookup for column 2, limited to the verbas listed in MargemConsignavelVerbas.
			' glbParametro selects the sort column, and both glbParametro and glbParametro1 are
			' reset to "0" after the lookup.
			Select Case trgMovimento.ColumnIndex
				Case 2
					
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
					
					' -------------------------------------------------------
					' INICIALIZA VARIAVEIS DA CONSULTA
					' -------------------------------------------------------
					glbNomeDatabase = ""
					glbConnect = glbDatabaseEmpresaODBC.Connect
					glbTituloConsulta = "Consulta de Verba"
					' -------------------------------------------------------
					' CAMPOS E TABELAS A SEREM UTILIZADAS
					' -------------------------------------------------------
					glbTamanhoColunas = "7 47 4 4"
					glbNomeTabela = "Verba"
					glbCampo = "[cdVerba][dsVerba][tpCategoria][tpReferencia]"
					glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
					glbRetorno = "cdVerba"
	                glbSQL = "SELECT * FROM Verba Where cdverba in (Select cdverba from MargemConsignavelVerbas) ORDER BY "
	                Select Case glbParametro
	                    Case "Código"
	                        glbTituloConsulta = "Verba"
	                        glbCampo = "@[cdVerba][dsVerba][tpCategoria][tpReferencia]"
	                        glbSQL = glbSQL & ("cdVerba")

	                    Case "Descrição"
	                        glbTituloConsulta = "Verba"
	                        glbCampo = "[cdVerba]@[dsVerba][tpCategoria][tpReferencia]"
	                        glbSQL = glbSQL & ("dsVerba")

	                    Case "Sequência"
	                        glbTituloConsulta = "Verba"
	                        glbCampo = "@[cdVerba][dsVerba][tpCategoria][tpReferencia]"
	                        glbSQL = glbSQL & ("sqCalculo")

	                    Case "Categoria"
	                        glbTituloConsulta = "Verba"
	                        glbSQL = glbSQL & ("tpCategoria")

	                    Case "Referência"
	                        glbTituloConsulta = "Verba"
	                        glbSQL = glbSQL & ("tpReferencia")

	                    Case Else
	                        glbTituloConsulta = "Verba"
	                        glbCampo = "[cdVerba] @[dsVerba][tpCategoria][tpReferencia]"
	                        glbSQL = glbSQL & ("cdVerba")

	                End Select

	                supConsultaTabela("", Nothing)
	                glbParametro = "0"
	                glbParametro1 = "0"

	                ' A chosen code is written into the current cell, TAB moves on, and
	                ' glbItemSelect is cleared afterwards.
	                If glbItemSelect <> "" Then
	                    supTGItemSelect(trgMovimento)
	                    SendKeys("{TAB}", False)
	                    glbItemSelect = Null6
	                End If
	                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
	        End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

	''' <summary>
	''' Supplies each cell from MatVerbas, using the grid row number directly as the array index.
	''' Column 4 is reformatted without thousands separators for display.
	''' </summary>
	Public Sub trgMovimento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgMovimento.Fetch
		Try
			
			Select Case Col
				Case 1
					Value = MatVerbas(Row).campo1
				Case 2
					Value = MatVerbas(Row).campo2
				Case 3
					Value = MatVerbas(Row).campo3
				Case 4
					Value = Format6(MatVerbas(Row).campo4, "########0.00", 0, 0)
				Case 5
					Value = MatVerbas(Row).campo5
				Case 6
					Value = MatVerbas(Row).campo6
				Case 7
					Value = MatVerbas(Row).campo7
				Case 8
					Value = MatVerbas(Row).campo8
			End Select
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub trgMovimento_Enter()
		
		Try
			
			supTGGotFocus(trgMovimento)
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub trgMovimento_RowInsert(ByVal Row As Integer)
		
		Try
			
			IncluiNovaLinha()
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub trgMovimento_RowDelete(ByVal Row As Integer)
		
		Try
			
			' Deleting rows is ignored while Grava is disabled, that is, when Carrega did not open
			' the month for editing.
			If sbbButtonBar.Buttons("Grava").Enabled = False Then
				Exit Sub
			End If
			
			excluilinha()
			
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        
    End Sub
	
	Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)
		
		Try
			
			' Rows typed 'M' are read-only: every key typed in them is discarded.
			If MatVerbas(trgMovimento.RowIndex).campo1 = "M" Then
				KeyAscii = 0
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Validates an edited cell and, when it is accepted, stores the value in MatVerbas; setting
	''' Cancel keeps the user in the cell. Rows typed 'M' are never changed here.
	''' </summary>
	Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate
		
		Dim Verba As Short
		Dim Rst As DAORecordset = Nothing
		Dim SaldoDisponivelTrg As Double
		
		Try
			
			If supValidaCampo(trgMovimento) = False Then
				Exit Sub
			End If
			
			If MatVerbas(Row).campo1 = "M" Then
				Exit Sub
			End If
			
			Select Case Col
				
				Case 2 'Verifica Codigo de verba em branco
					
					' An empty code is accepted without changing the row's stored code.
					If Value = "" Then
						If Row < UBound6(MatVerbas, 1) Then
	                        Cancel = False
							Exit Sub
						End If
					Else
						
						' Procuraverba's result is stored as the description, and an empty result
						' is treated as an unknown verba.
						MatVerbas(Row).campo3 = Procuraverba(Val(Value), " ")
						If MatVerbas(Row).campo3 = "" Then
							supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
	                        Cancel = True
	                        Exit Sub
	                    End If

	                    If Not supCreateRecordset("SELECT * FROM Verba Where cdverba in (Select cdverba from MargemConsignavelVerbas where cdverba = " & Val(Value) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, Rst) Then
	                        Exit Sub
	                    End If

	                    If Not Rst.EOF Then

	                        ' A code already present on another row, of any type, is rejected. The
	                        ' comparison is numeric, so '010' and '10' count as the same code.
	                        For Verba = 1 To UBound6(MatVerbas, 1)
	                            If Val(MatVerbas(Verba).campo2) = Val(Value) And Verba <> Row Then
	                                supSMsgBox("Verba já informada.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
	                                Cancel = True
	                                Exit Sub
	                            End If
	                        Next Verba
	                        MatVerbas(Row).campo2 = Value
	                        ' A row that gets a valid code becomes a 'P' row, the only type Grava
	                        ' saves.
	                        MatVerbas(Row).campo1 = "P"
	                    Else
	                        supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
	                        Cancel = True
	                        Exit Sub
	                    End If

	                End If

	            Case 4
	                If Trim(Value) = "" Or Value = "0" Then
	                    supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
	                    Cancel = True
	                    Exit Sub
	                Else
	                    If MatVerbas(Row).campo4 <> "" Then

	                        ' The row's current amount is added back to the balance, so a row can
	                        ' rise to its own amount plus what is left. With LimiteCredito 1000,
	                        ' TotalLiberado 700 and this row at 200, SaldoDisponivel is 300 and
	                        ' the ceiling is 500; 450 passes and 550 is rejected.
	                        SaldoDisponivelTrg = SaldoDisponivel + CDbl(MatVerbas(Row).campo4)
	                    Else
	                        SaldoDisponivelTrg = SaldoDisponivel
	                    End If

	                    If CDbl(Value) > SaldoDisponivelTrg Then
	                        supSMsgBox("Valor Mensal não pode ser maior que " & SaldoDisponivelTrg & " (" & Format6(Value, "##,##0.00", 0, 0) & ").", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
	                        Cancel = True
	                        Exit Sub
	                    End If

	                    ' The amount is stored as typed; CalculaTotal then rebuilds TotalLiberado,
	                    ' and the total's text feeds the new SaldoDisponivel.
	                    MatVerbas(Row).campo4 = Value
	                    MatVerbas(Row).campo7 = Format6((CDbl(Value) / LimiteCredito) * 100, "#0.00", 0, 0)
	                    CalculaTotal()

	                End If

	            Case 5

	                If Not IsDate6(Value) Then
	                    supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
	                    Cancel = True
	                    Exit Sub
	                ElseIf (Format6(Value, "mm/yyyy", 0, 0) <> mskdtCompetencia.FormattedText) Then
	                    supSMsgBox("Data da Liberação deve ser dentro do mês de competência.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
	                    Cancel = True
	                    Exit Sub
	                End If

	                MatVerbas(Row).campo5 = Value

	            Case 6

	                If Not IsDate6(Value) Then
	                    supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
	                    Cancel = True
	                    Exit Sub
	                ElseIf (CDate6(Value) < CDate6(MatVerbas(Row).campo5)) Then
	                    supSMsgBox("Valor final (" & Value & ") não pode ser menor que valor inicial (" & MatVerbas(Row).campo5 & ") para o campo Data Final.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
	                    Cancel = True
	                    Value = MatVerbas(Row).campo5
	                    trgMovimento.Refresh(0)
	                    Exit Sub
	                ElseIf Format6(Value, "yyyy/mm", 0, 0) < Format6(mskdtCompetencia.FormattedText, "yyyy/mm", 0, 0) Then
	                    supSMsgBox("Data da Liberação deve ser maior do que o mês de competência.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
	                    Cancel = True
	                    Exit Sub
	                End If

	                MatVerbas(Row).campo6 = Value

	        End Select
	        trgMovimento.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
	
	''' <summary>
	''' Recomputes the available balance from the limit and total texts. Val on the limit text
	''' serves only as a zero test, so nothing updates before buscaSalarioBase fills the limit.
	''' </summary>
	Public Sub txtTotal_Change()
		Try
			
			If (Val(txtLimite.Text)) = 0 Then
				Exit Sub
			Else
				txtSaldoDisponivel.Text = Format6(CDbl(txtLimite.Text) - CDbl(txtTotal.Text), "##,##0.00", 0, 0)
			End If
			
			SaldoDisponivel = Format6((LimiteCredito) - CDbl(txtTotal.Text), "##,##0.00", 0, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

	End Sub
	
	''' <summary>
	''' After an employee is chosen, opens the month field and its step buttons and disables the
	''' lookup button.
	''' </summary>
	Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
		
		Try
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
			mskdtCompetencia.Enabled = True
			cmdMesAntes.Enabled = True
			cmdMesProximo.Enabled = True
			CmdBotaoConsultaEspecifica.Enabled = False
			Call supVoltaCampo(mskdtCompetencia)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
    Public Sub Form_Unload(ByRef value As Short)
		' Releases the employee picker created in Form_Load.
		SelecaoFuncionario.Finalize()
	End Sub
	
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

    ''' <summary>
    ''' Screen controls used by this controller; the handlers above read and write them directly.
    ''' </summary>
    Public WithEvents txtCargo As SUControls.ISUMask
    Public WithEvents txtVinculo As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents txtSalarioBase As SUControls.ISUMask
    Public WithEvents txtLimite As SUControls.ISUMask
    Public WithEvents txtTotal As SUControls.ISUMask
    Public WithEvents trgMovimento As SUControls.ISUGrid
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtSaldoDisponivel As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents cmdMesAntes As SUControls.ISUCommandButton
    Public WithEvents cmdMesProximo As SUControls.ISUCommandButton
    Public WithEvents mskSqContrato As SUControls.ISUMask

End Class
