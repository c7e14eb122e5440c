' Form logic for variable movements. Button handlers open a person lookup and the employee
' selection. Validation functions check a verba against several tables. Helper routines remove
' rows from the column-first arrays (column, row) behind two grids. ExcluiSeleciona walks the
' loaded recordset and, in one transaction, deletes each eligible movement and its linked act row,
' clears filtered results and calculations, updates frequency and writes audit logs.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SUControls

Imports GP.Dominio.ColetorDeProdutividade
Imports GP.Dominio
Imports System.Linq
Imports ESocial.Dominio.ModuloGeral
Imports GP.Dominio.Enumeracoes
Imports GP.DAO
Imports GP.DAO.Dao

Partial Public Class clrMovimentoVariavel
	Inherits SUControlador

    Public Sub txtValorDe_ButtonClick()

        Try

            Objeto_cmdPessoaPrimeira(Form, 0)

        Catch excecao As Exception

            ' Errors are reported through the VB Err object, not the caught exception.
            supTrataErro(Err, Nothing)

        End Try

    End Sub
	
    Private Sub cmdSeleciona_Click()

        Try

            ' These "S"/"N" flags configure the selection dialog before it opens: dismissed
            ' employees are shown and included, and the from/to date fields are hidden.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            ' After the dialog returns, both month fields take the selection's end date as
            ' mm/yyyy.
            mskDtMov.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            mskDataDe.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226

            Call supVoltaCampo(cboTpCalculo)


        Catch excecao As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns an empty string when the verba is accepted, otherwise the first failing rule's
    ''' message. Checks run in order: the verba must exist, must not be one of the two configured
    ''' salary verbas, must not be tied to generated movement, and must not be a restitution verba.
    ''' If either query cannot be opened, the function also returns an empty string.
    ''' </summary>
    Private Function Consiste_Verba(ByVal PVerba As Object) As String
        Dim rligcp As DAORecordset
        Consiste_Verba = ""
        If Procuraverba(PVerba, "D") = "" Then
            Consiste_Verba = "Verba não cadastrada."
        ElseIf PVerba = funVerbaPersonalizada("P", 3, "V") Or PVerba = funVerbaPersonalizada("P", 280, "V") Then
            Consiste_Verba = "Verba de Salário Deverá ser Informada no Movto Fixo."
        ElseIf fugidVerbaMovimentoGerado(PVerba) Then
            Consiste_Verba = "A verba está vinculada ao tipo de processo Movimento Variável Gerado e não pode ser utilizada."
        Else
            If Not supCreateRecordset("SELECT Top 1 trpi.CD_VERBA_RESTITUICAO FROM TIPO_RESTITUICAO_PGTO_IND trpi " &
                          " WHERE trpi.CD_VERBA_RESTITUICAO = " & Val(PVerba), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                          TipoRecordset.dbOpenDynaset, glbPlataforma, rligcp) Then Exit Function

            If Not rligcp.EOF Then
                Consiste_Verba = "A Verba informada está vinculada no Tipo de Restituição de Pagamento Indevido."
                Exit Function
            End If

            ' On success, the verba's category is stored in glfTpcategoria as a side effect for
            ' later use by the form.
            If Not supCreateRecordset("Select tpCategoria from Verba where cdVerba = " & Val(PVerba), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rligcp) Then Exit Function
            If Not rligcp.EOF Then
                glfTpcategoria.Value = rligcp("TpCategoria").Value
            End If
            rligcp.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns -1 (True) when any VinculoEmpregaticioVerba row uses this verba as its destination,
    ''' otherwise 0. It also returns 0 if the query cannot be opened.
    ''' </summary>
    Private Function Consiste_Vinculo(ByVal PVerba As String) As Short
        Dim vdvinculoVerba As DAORecordset
        Consiste_Vinculo = 0
        glbSQL = "Select * from VinculoEmpregaticioVerba where cdVerbaDestino = " & Val(PVerba)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, vdvinculoVerba) Then Exit Function
        If Not vdvinculoVerba.EOF Then
            Consiste_Vinculo = -1
        End If
        vdvinculoVerba.Close()
    End Function
	
	''' <summary>
	''' Removes the grid's current row from glfMovimento by copying each later row one slot up and
	''' then dropping the last slot. Example: with 3 rows and RowIndex 2, the loop runs i=3 once,
	''' copies row 3 into row 2, and the upper bound shrinks from 3 to 2.
	''' </summary>
	Private Sub excluilinha()
		Dim i As Short
		' In value mode, a movement array with a single row is never emptied.
		If optValor.Value And VB6ArrayMethods.UBound6(glfMovimento, 2) = 1 Then Exit Sub
		If Not trgMovimento.RowIndex > 0 Then Exit Sub
		For i = trgMovimento.RowIndex + 1 To trgMovimento.Rows
			glfMovimento(1, i - 1) = glfMovimento(1, i)
			glfMovimento(2, i - 1) = glfMovimento(2, i)
			glfMovimento(3, i - 1) = glfMovimento(3, i)
			glfMovimento(4, i - 1) = glfMovimento(4, i)
			glfMovimento(5, i - 1) = glfMovimento(5, i)
			glfMovimento(6, i - 1) = glfMovimento(6, i)
			glfMovimento(7, i - 1) = glfMovimento(7, i)
			glfMovimento(8, i - 1) = glfMovimento(8, i)
			glfMovimento(9, i - 1) = glfMovimento(9, i)
			glfMovimento(11, i - 1) = glfMovimento(11, i)
			glfMovimento(10, i - 1) = glfMovimento(10, i)
			glfMovimento(15, i - 1) = glfMovimento(15, i)
			glfMovimento(13, i - 1) = glfMovimento(13, i)
			glfMovimento(16, i - 1) = glfMovimento(16, i)
		Next 
		' ReDim Preserve can only shrink the last dimension, which is why rows sit in the second
		' index.
		ReDim Preserve glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2) - 1)
		' When the last row is removed, a fresh blank row is added so the grid still has a line to
		' edit.
		If VB6ArrayMethods.UBound6(glfMovimento, 2) = 0 Then
			Call IncluiNovaLinha()
		Else
			trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 2)
			trgMovimento.Refresh(0)
			' If the row now under the cursor has a nonzero column 16, editing is turned off for
			' it.
			If glfMovimento(16, trgMovimento.RowIndex) <> 0 Then
				trgMovimento.Editable = False
			End If
		End If
	End Sub
	
	''' <summary>
	''' Same shift-and-shrink deletion as excluilinha, applied to the two-column verba array and its
	''' grid.
	''' </summary>
	Private Sub ExcluiLinhaVerba()
		Dim i As Short
		If Not trgVerbas.RowIndex > 0 Then Exit Sub
		For i = trgVerbas.RowIndex + 1 To trgVerbas.Rows
			glfVerbas(1, i - 1) = glfVerbas(1, i)
			glfVerbas(2, i - 1) = glfVerbas(2, i)
		Next 
		ReDim Preserve glfVerbas(2, VB6ArrayMethods.UBound6(glfVerbas, 2) - 1)
		If VB6ArrayMethods.UBound6(glfVerbas, 2) = 0 Then
			Call IncluiNovaLinhaVerba()
		Else
			trgVerbas.Rows = VB6ArrayMethods.UBound6(glfVerbas, 2)
			trgVerbas.Refresh(0)
		End If
	End Sub
	
	Private Sub ExcluiSeleciona()
		If trgDataControl.Rows = 0 Then Exit Sub
		If snfDataControl.EOF Then Exit Sub
		' All deletes below share one transaction, committed only after the loop. On error,
		' supVerificaErro decides: 1 retries the failing statement via Resume, and 2 clears the
		' form.
		On Error GoTo TrataErro
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		Call supBeginTrans()
		snfDataControl.MoveFirst()
		Do While Not snfDataControl.EOF
			' For vacation calculations in value mode, employees with two periods are skipped.
			If optValor.Value And cboTpCalculo.Text = "Férias" Then
				If funVerificaDoisPeriodos(snfDataControl("cdMatricula").Value, snfDataControl("Sqcontrato").Value) Then GoTo ProximoRegistro
			End If
			' Rows marked "Sim" or "Mov" in dsCor are left untouched.
			If snfDataControl("dsCor").Value = "Sim" Or snfDataControl("dsCor").Value = "Mov" Then GoTo ProximoRegistro
			glbSQL = "DELETE FROM MovimentoVariavel"
			glbSQL = glbSQL & " WHERE (cdMatricula = " & snfDataControl("cdMatricula").Value
			glbSQL = glbSQL & " AND sqContrato = " & snfDataControl("Sqcontrato").Value & ")"
			glbSQL = glbSQL & " AND TpCalculo = " & glfTpCalculo
			glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
			glbSQL = glbSQL & " AND SqIntegracao = " & snfDataControl("sqIntegracao").Value
			
			glbSQL = glbSQL & " AND CdVerba = " & snfDataControl("cdVerba").Value
			' In Normal mode, the delete matches 'B', a blank, or the row's own flag. Otherwise it
			' matches only the row's flag. A null flag is treated as "B" in both cases.
			If cboInRetificacao.Text = "Normal" Then
				glbSQL = glbSQL & " AND (InRetificacao = 'B' OR InRetificacao = " & Chr(34) & supDuplicaAspas(" ") & Chr(34) & " OR InRetificacao = " & Chr(34) & supDuplicaAspas(If(IsNull(snfDataControl("inRetificacao").Value), "B", snfDataControl("inRetificacao").Value)) & Chr(34) & ")"
			Else
				glbSQL = glbSQL & " AND InRetificacao = " & Chr(34) & supDuplicaAspas(If(IsNull(snfDataControl("inRetificacao").Value), "B", snfDataControl("inRetificacao").Value)) & Chr(34)
			End If
			glbSQL = glbSQL & " AND SqMovimento = " & snfDataControl("sqMovimento").Value
			' The competence is the first day of the month typed in mskDtMov, written as
			' #mm/dd/yyyy# for the date literal.
			glbSQL = glbSQL & " AND DtCompetencia = #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro
			
			glbSQL = "DELETE FROM MovimentoAtoLegal "
			glbSQL = glbSQL & " WHERE (CdMatricula = " & snfDataControl("cdMatricula").Value
			
			glbSQL = glbSQL & " AND SqContrato = " & snfDataControl("Sqcontrato").Value & ")"
			glbSQL = glbSQL & " AND dtInicioValidade =#" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			' The linked act row is matched by placing the movement's cdVerba in SqMovimento,
			' limited to movement-act type 15.
			glbSQL = glbSQL & " AND SqMovimento = " & snfDataControl("cdVerba").Value
			glbSQL = glbSQL & " and cdTipoMovimentoAto = 15"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro
			
			Call DeletaFiltroResultado(CInt(snfDataControl("cdMatricula").Value), CShort(snfDataControl("Sqcontrato").Value), "MovimentoVariavel", 0)
			' Both sides are formatted as yyyy/mm, so string comparison follows calendar order.
			' Calculations are removed only when the competence month is on or after glbDtRef.
			If Format6("01/" & mskDtMov.FormattedText, "yyyy/mm", 0, 0) >= Format6(glbDtRef, "yyyy/mm", 0, 0) Then
				Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(snfDataControl("cdMatricula").Value, snfDataControl("Sqcontrato").Value, "cdPessoa"), snfDataControl("cdMatricula").Value, snfDataControl("Sqcontrato").Value, Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy", 0, 0), glfTpCalculo, Val(cboSqCalculo.Text), False, False, False, 0, True, 0)
			End If
			
			
            Call AtualizaMovimentoFrequencia(snfDataControl("cdMatricula").Value, snfDataControl("Sqcontrato").Value, CShort(snfDataControl("cdVerba").Value), "01/" & mskDtMov.FormattedText, snfDataControl("inRetificacao").Value, CDbl(snfDataControl("vlMovimento").Value), True, False, glfTpCalculo)
			' The audit text collects the key fields of the deleted row before the recordset
			' advances.
			glfDescricaoLog = "EXC MOVIMENTO VARIAVEL- Matrícula:" & snfDataControl("cdMatricula").Value
			glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & snfDataControl("Sqcontrato").Value
			glfDescricaoLog = glfDescricaoLog & " ;TpCalculo:" & cboTpCalculo.Text
			glfDescricaoLog = glfDescricaoLog & " ;Verba:" & snfDataControl("cdVerba").Value
			glfDescricaoLog = glfDescricaoLog & " ;Retificação:" & snfDataControl("inRetificacao").Value
			glfDescricaoLog = glfDescricaoLog & " ;Valor:" & snfDataControl("vlMovimento").Value
			glfDescricaoLog = glfDescricaoLog & " ;Integração:" & snfDataControl("sqIntegracao").Value
			Call supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
			Call GravaLogCadastroAtualizacao(8, "EXC", CStr(glfContador), glfCdMatricula & " " & mskSqContrato.Text, "", "cdVerba = " & snfDataControl("cdVerba").Value & " Valor: " & snfDataControl("vlMovimento").Value, "")

ProximoRegistro: 
			snfDataControl.MoveNext()
		Loop 
		' The form is cleared only after a successful commit, which discards the selection just
		' processed.
		Call supCommitTrans()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Call supLimpaForm(Form)
		Exit Sub
TrataErro: 
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				Call supLimpaForm(Form)
		End Select
	End Sub
End Class
