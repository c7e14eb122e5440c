' Loads every functional indicator into a grid for one employee and contract, and keeps that grid
' and the indicator list in sync with their backing arrays. FuncionarioEspecifico builds one row
' per indicator into glfMovimento and copies each row into glfArrayAnterior. The delete routines
' shift rows up inside the arrays and then reset the grid's row count from the array bound.
' Form_Load sets up the grids and a temporary table, and the first Form_Paint can preload an
' employee handed over through modCADASTR. Form_Unload releases the recordset, the selection
' helper and the temporary table, and clears that handoff.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrMovimentoIndicadorFuncional
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Backing store for trgMovimento, indexed (column, row); row 0 stays unused after ReDim (11,
	''' 0), so data rows run from 1 to the upper bound of dimension 2, which the code copies into
	''' trgMovimento.Rows. Columns: 1-3 matricula, contract, name; 4-5 group code and description;
	''' 6-7 indicator code and description; 8-9 saved sequence and its description; 11 mandatory
	''' flag.
	''' </summary>
	Dim glfMovimento As Object(,)
    ''' <summary>
    ''' Holds the rows exactly as FuncionarioEspecifico read them from the database, in the same
    ''' (column, row) layout as glfMovimento.
    ''' </summary>
    Dim glfArrayAnterior As Object(,)

    Public WithEvents txtCdMatricula As SUControls.ISUMask

    ''' <summary>
    ''' Turns on dismissed employees, cession, function and the other screens, and hides the date
    ''' range, before opening the shared selection form with those flags.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        On Error GoTo TrataErro
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
        Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        ' Columns 1 and 2 get style 8226 again after the selection form call, the same value
        ' Form_Load gives them.
        trgMovimento.ColumnStyle(1) = 8226
        trgMovimento.ColumnStyle(2) = 8226

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Removes or clears the grid row at trgMovimento.RowIndex, and the option buttons decide
    ''' which.
    ''' </summary>
    Private Sub excluilinha()
        Dim l_Linha As Short
        ' In value mode with a single data row (upper bound 1), the row is left as it is.
        If optValor.Value And (VB6ArrayMethods.UBound6(glfMovimento, 2) = 1) Then
            'Nada pode fazer
        ElseIf optMatricula.Value Then
            glfMovimento(8, trgMovimento.RowIndex) = ""
            glfMovimento(9, trgMovimento.RowIndex) = ""
            trgMovimento.Refresh(0)
        Else
            ' RowIndex 0 means no row is selected, so nothing is removed.
            If trgMovimento.RowIndex > 0 Then
                ' Each later row moves up one slot, and the loop reads index trgMovimento.Rows, so
                ' the grid row count must equal the array bound. Example: with rows 1 to 3,
                ' deleting row 2 copies row 3 into row 2, then the ReDim drops index 3. Deleting
                ' the last row runs no iterations, and the ReDim alone removes it.
                For l_Linha = trgMovimento.RowIndex + 1 To trgMovimento.Rows
                    glfMovimento(1, l_Linha - 1) = glfMovimento(1, l_Linha)
                    glfMovimento(2, l_Linha - 1) = glfMovimento(2, l_Linha)
                    glfMovimento(3, l_Linha - 1) = glfMovimento(3, l_Linha)
                    glfMovimento(6, l_Linha - 1) = glfMovimento(6, l_Linha)
                    glfMovimento(7, l_Linha - 1) = glfMovimento(7, l_Linha)
                    glfMovimento(8, l_Linha - 1) = glfMovimento(8, l_Linha)
                    glfMovimento(9, l_Linha - 1) = glfMovimento(9, l_Linha)
                    glfMovimento(10, l_Linha - 1) = glfMovimento(10, l_Linha)
                    glfMovimento(11, l_Linha - 1) = glfMovimento(11, l_Linha)
                Next
                ' ReDim Preserve can only resize the last dimension, which is why rows live in the
                ' second one.
                ReDim Preserve glfMovimento(11, VB6ArrayMethods.UBound6(glfMovimento, 2) - 1)
                ' Once the last data row is gone, IncluiNovaLinha adds a blank row instead of
                ' leaving the grid empty.
                If VB6ArrayMethods.UBound6(glfMovimento, 2) = 0 Then
                    IncluiNovaLinha()
                Else
                    trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 2)
                    trgMovimento.Refresh(0)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works like excluilinha's default branch, but on the two-column glfIndicadores behind
    ''' trgIndicadores. Deleting the only row leaves a fresh blank row from
    ''' IncluiNovaLinhaIndicador.
    ''' </summary>
    Private Sub ExcluiLinhaIndicador()
        Dim l_Linha As Short
        If trgIndicadores.RowIndex > 0 Then
            For l_Linha = trgIndicadores.RowIndex + 1 To trgIndicadores.Rows
                glfIndicadores(1, l_Linha - 1) = glfIndicadores(1, l_Linha)
                glfIndicadores(2, l_Linha - 1) = glfIndicadores(2, l_Linha)
            Next
            ReDim Preserve glfIndicadores(2, VB6ArrayMethods.UBound6(glfIndicadores, 2) - 1)
            If VB6ArrayMethods.UBound6(glfIndicadores, 2) = 0 Then
                IncluiNovaLinhaIndicador()
            Else
                trgIndicadores.Rows = VB6ArrayMethods.UBound6(glfIndicadores, 2)
                trgIndicadores.Refresh(0)
            End If
        End If

    End Sub

	Sub Form_Load()
        On Error GoTo TrataErro

        ' Instancia a classe passando o Form que será utilizado como
        ' acompanhante nas seleções
        SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

        Call ajustaPropriedadesPadrao(Me.Form)

        ' The hourglass is reset only at the end, so the early exit after TabelaTempCria leaves it
        ' showing and glbCdAtivo unchanged.
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Makes the next Form_Paint run its one-time block.
        glfPrimeiraVez = True

        mskcdIndicador.Visible = False
        txtValor.Visible = False

        ' The hidden columns 1 to 3 are still filled for every row by FuncionarioEspecifico.
        trgMovimento.ColumnVisible(1) = False
        trgMovimento.ColumnVisible(2) = False
        trgMovimento.ColumnVisible(3) = False
        trgMovimento.ColumnVisible(4) = True
        trgMovimento.ColumnVisible(5) = True
        trgMovimento.ColumnVisible(6) = True
        trgMovimento.ColumnVisible(7) = True
        trgMovimento.ColumnVisible(8) = True
        trgMovimento.ColumnVisible(9) = True

        trgMovimento.ColumnStyle(1) = 8226
        trgMovimento.ColumnStyle(2) = 8226

        ' Help buttons go on the matricula, contract, indicator code and sequence columns.
        trgMovimento.Column(1).HelpButton = True
        trgMovimento.Column(2).HelpButton = True
        trgMovimento.Column(6).HelpButton = True
        trgMovimento.Column(8).HelpButton = True

        Dim l_Col As Short
        For l_Col = 1 To trgMovimento.Columns
            trgMovimento.ColumnCellAttrs(l_Col) = True
        Next

        For l_Col = 1 To trgDataControl.Columns
            trgDataControl.ColumnCellAttrs(l_Col) = True
        Next

        trgDataControl.ColumnVisible(1) = True
        trgDataControl.ColumnVisible(2) = True
        trgDataControl.ColumnVisible(3) = True
        trgDataControl.ColumnVisible(4) = True
        trgDataControl.ColumnVisible(5) = True
        trgDataControl.ColumnVisible(6) = True
        trgDataControl.ColumnVisible(7) = True
        chkGera.Value = 0
        chkSubstitui.Value = 0
        chkGera.Enabled = False
        chkSubstitui.Enabled = False
        fraGera.Enabled = False
        txtValorDe.Visible = False
        txtValorAte.Visible = False

        ' The indicator list starts with bound 0 and zero grid rows, and IncluiNovaLinhaIndicador
        ' then supplies the first blank row.
        ReDim glfIndicadores(2, 0)
        trgIndicadores.Rows = 0
        Call IncluiNovaLinhaIndicador()
        trgIndicadores.Enabled = True
        trgIndicadores.Refresh(0)

        dadosSelecaoFuncionario.dtDe = modComum.glbDtRef

        ' The name is "TMP" plus the Timer6 value formatted with "000000", so a value of 3725
        ' gives "TMP003725".
        glfNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        If Not TabelaTempCria() Then
            Exit Sub
        End If

		VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		modGPLIB.glbCdAtivo = 0
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
        Exit Sub
    End Sub


	''' <summary>
	''' Does its work only on the first paint after Form_Load. When another screen has left a
	''' matricula in modCADASTR.GlbcdMatriculaInd, that employee and contract are loaded at once,
	''' and glfViaRegContrato is set for FuncionarioEspecifico to read.
	''' </summary>
	Sub Form_Paint()
		On Error GoTo TrataErro
        If glfPrimeiraVez Then
            ' Assigning 0 makes the flag False, so later repaints skip this block.
            glfPrimeiraVez = 0
            Call supLimpaForm(Me.Form)

            If modCADASTR.GlbcdMatriculaInd > 0 Then
                modComum.glbCdMatricula = modCADASTR.GlbcdMatriculaInd
                txtCdMatricula.Text = modCADASTR.GlbcdMatriculaInd
                mskSqContrato.Text = modCADASTR.GlbSqContratoInd

                glfViaRegContrato = True

                ' After the matricula is validated, focus returns to the contract field, and two
                ' Tab keystrokes move it on through the normal field navigation.
                Call Objeto_Consistir_Campo_TxtCdMatricula(Me.Form)
                Call supVoltaCampo(mskSqContrato)
                Call modRotinas.SendKeys("{TAB}", False)
                Call modRotinas.SendKeys("{TAB}", False)
            End If
        End If

		Exit Sub
		
TrataErro: 
        Call supTrataErro(Err, Nothing)
        
		Exit Sub
	End Sub
	
	Sub Form_Unload(ByRef Cancel As Short)
		' Each cleanup step still runs if an earlier one raises an error.
		On Error Resume Next

		If Not snpMovimento Is Nothing Then
			snpMovimento.Close()
		End If
        ' destroi a classe
		SelecaoFuncionario.Finalize()
		TabelaTempDestroi()

        ' Clearing the handoff stops the next opening from preloading the same employee.
        modCADASTR.GlbcdMatriculaInd = 0
		modCADASTR.GlbSqContratoInd = 0

	End Sub

	''' <summary>
	''' Rebuilds glfMovimento with one row per functional indicator for the current employee and
	''' contract, with the saved sequence where one exists. It then sets the Grava and Exclui
	''' buttons.
	''' </summary>
	Private Sub FuncionarioEspecifico()
		Dim l_Indicador As DAORecordset
		Dim l_Vazio() As Object
		Dim l_VazioData() As Object
		Dim l_VazioIndicador() As Object
		
		'Testa se o funcionário é atual
		If BuscaInformacaoFuncionario(CStr(glfCdMatricula), mskSqContrato.Text, "dtRescisao") <> "" Then
			Call supSMsgBox("Funcionário demitido.", vbExclamation + vbOKOnly)
		End If
		
		' Both arrays restart at bound 0 so rows are appended from index 1.
		ReDim glfMovimento(11, 0)
        ReDim l_Vazio(0)
        ReDim l_VazioData(0)
        ReDim l_VazioIndicador(0)
		ReDim glfArrayAnterior(11, 0)

		' Lists only indicators absent from INDICADORFUNCIONALINSTALACAO, ordered by group and
		' then by sequence within the group. If the query fails, the method returns with both
		' arrays empty.
		If Not supCreateRecordset("Select * from IndicadorFuncional" & " where cdIndicador not in(Select cdIndicador from INDICADORFUNCIONALINSTALACAO)" & " order by cdGrupoIndicador, nrSequenciaGrupo", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, l_Indicador) Then Exit Sub
		If l_Indicador.EOF = False Then
            Do While Not l_Indicador.EOF
                ' Both arrays grow together, so a row index means the same indicator in each.
                ReDim Preserve glfMovimento(11, VB6ArrayMethods.UBound6(glfMovimento, 2) + 1)
                ReDim Preserve glfArrayAnterior(11, VB6ArrayMethods.UBound6(glfArrayAnterior, 2) + 1)

                ' "######-#" puts the last digit after a dash, so 1234567 becomes "123456-7".
                glfMovimento(1, VB6ArrayMethods.UBound6(glfMovimento, 2)) = VB6Methods.Format6(modComum.glbCdMatricula, "######-#", 0, 0)
                glfMovimento(2, VB6ArrayMethods.UBound6(glfMovimento, 2)) = modComum.glbSqContrato
                glfCdMatricula = CInt(Val(modComum.glbCdMatricula))
                mskSqContrato.Text = modComum.glbSqContrato
                glfNomePessoa = ProcuraPessoa(CStr(glfCdMatricula))
                glfMovimento(3, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glfNomePessoa

                ' When the group is Null, the code column is left empty and the description shows
                ' a fixed message.
                If Not IsNull(l_Indicador("cdgrupoindicador").Value) Then
                    glfMovimento(4, VB6ArrayMethods.UBound6(glfMovimento, 2)) = l_Indicador("cdgrupoindicador").Value
                    glfMovimento(5, VB6ArrayMethods.UBound6(glfMovimento, 2)) = BuscaDescricao("IndicadorFuncionalGrupo", l_Indicador("cdgrupoindicador").Value, "cdGrupoIndicador", "dsGrupoIndicador", "")
                Else
                    glfMovimento(4, VB6ArrayMethods.UBound6(glfMovimento, 2)) = ""
                    glfMovimento(5, VB6ArrayMethods.UBound6(glfMovimento, 2)) = "Não há Grupo do Indicador Funcional parametrizado"
                End If

                glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2)) = l_Indicador("cdIndicador").Value

                ' Mandatory indicators get a leading "*" in their description, and a Null flag is
                ' shown as not mandatory.
                If IsNull(l_Indicador("inObrigatorioFuncionario").Value) Then
                    glfMovimento(7, VB6ArrayMethods.UBound6(glfMovimento, 2)) = l_Indicador("dsIndicador").Value
                Else
                    If l_Indicador("inObrigatorioFuncionario").Value Then
                        glfMovimento(7, VB6ArrayMethods.UBound6(glfMovimento, 2)) = "*" & l_Indicador("dsIndicador").Value
                    Else
                        glfMovimento(7, VB6ArrayMethods.UBound6(glfMovimento, 2)) = l_Indicador("dsIndicador").Value
                    End If
                End If


                ' Looks up the employee's saved entry for this indicator and reads the result from
                ' glbSnapShot. A hit fills columns 8 and 9, and a miss leaves them empty. A failed
                ' query ends the method with the arrays partly built.
                If Not supCreateRecordset("Select * from IndicadorFuncionalFuncionario " & " where cdMatricula = " & glfCdMatricula & " and sqContrato = " & Val(Me.mskSqContrato.Text) & " and cdIndicador =" & l_Indicador("cdIndicador").Value, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    glfMovimento(8, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glbSnapShot("nrSequencia").Value
                    glfMovimento(9, VB6ArrayMethods.UBound6(glfMovimento, 2)) = BuscaSequenciaIndicador(glbSnapShot("cdIndicador").Value, glbSnapShot("nrSequencia").Value)
                Else
                    'Não há dados, somente a estrutura
                    glbSnapShot.Close()
                End If

                glfMovimento(11, VB6ArrayMethods.UBound6(glfMovimento, 2)) = l_Indicador("inObrigatorioFuncionario").Value

                ' Every column set above is copied into glfArrayAnterior, and column 10 is left
                ' unset in both arrays.
                glfArrayAnterior(1, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(1, VB6ArrayMethods.UBound6(glfMovimento, 2))
                glfArrayAnterior(2, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(2, VB6ArrayMethods.UBound6(glfMovimento, 2))
                glfArrayAnterior(3, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(3, VB6ArrayMethods.UBound6(glfMovimento, 2))
                glfArrayAnterior(4, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(4, VB6ArrayMethods.UBound6(glfMovimento, 2))
                glfArrayAnterior(5, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(5, VB6ArrayMethods.UBound6(glfMovimento, 2))
                glfArrayAnterior(6, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2))
                glfArrayAnterior(7, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(7, VB6ArrayMethods.UBound6(glfMovimento, 2))
                glfArrayAnterior(8, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(8, VB6ArrayMethods.UBound6(glfMovimento, 2))
                glfArrayAnterior(9, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(9, VB6ArrayMethods.UBound6(glfMovimento, 2))
                glfArrayAnterior(11, VB6ArrayMethods.UBound6(glfArrayAnterior, 2)) = glfMovimento(11, VB6ArrayMethods.UBound6(glfMovimento, 2))

                l_Indicador.MoveNext()
                ' The row count follows the array bound on each pass, and RowIndex 1 selects the
                ' first row.
                trgMovimento.Rows = (VB6ArrayMethods.UBound6(glfMovimento, 2))
                trgMovimento.RowIndex = 1
            Loop
            trgMovimento.Rows = (VB6ArrayMethods.UBound6(glfMovimento, 2))
        End If
		
		' Arriving from the contract screen enables Grava and Exclui outright and clears the
		' handoff. Otherwise the permission checks decide.
		If glfViaRegContrato Then
			sbbButtonBar.Buttons("Grava").Enabled = True
			sbbButtonBar.Buttons("Exclui").Enabled = True

            modCADASTR.GlbcdMatriculaInd = 0
            modCADASTR.GlbSqContratoInd = 0
		Else
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
		End If
		
	End Sub

End Class
