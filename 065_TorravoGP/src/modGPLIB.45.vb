' Opens the employee lookup for a form, filtered by a typed name prefix and a functional
' situation, and writes the chosen registration, contract and person back to the form. The work
' runs through shared globals. The routine fills the table, column, width, return-field and SQL
' globals, calls supConsultaTabela to show the grid, then reads the choice from glbItemSelect and
' supRetiraRetorno. When nmForm is "Grid", no form control is read or written, so PForm is not
' touched. An empty selection clears the employee globals and sets GlbDarExitSub to "S" for the
' caller.
Option Strict Off
Option Explicit On
Imports GP
Imports VB = Microsoft.VisualBasic
Imports System
Imports VBLibrary
Imports SULibrary
Imports GP.DAO
Imports SUControls
Imports Torravo.SUControls.clParametro
Imports GP.Dominio.Repositorio
Imports GP.Toast
Imports GARMETIX.GP.AcessoDados

Partial Public Module modGPLIB
	
	
	'08/10/2003

    Public Sub Objeto_cmdBotaoConsultaMatriculaSituacao(ByVal PForm As Object, ByVal PinDependente As Short, ByVal nmForm As String, ByVal inSituacaoFuncional As Short)
        DoEvents6()
		' Leaves at once when a lookup screen is already open, so a second one is not stacked on
		' top of it.
		If Objeto_TelaConsultaTabelaAberta Then Exit Sub 
		' Results of an earlier lookup are cleared first, so stale values are not reported for
		' this one.
		glbCdMatricula = ""
		glbSqContrato = 0
		GlbDarExitSub = ""
		glbTituloConsulta = "Funcionário"
		If nmForm <> "Grid" 
            glbnmFuncionario = CObj(PForm).txtNmFuncionario.Text
        End If 
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		glbSQL = "Select cdPessoa, NmPessoa from Pessoa"
		' The asterisk is the Access-style wildcard, so a typed "Ana" matches every name starting
		' with Ana. supDuplicaAspas doubles any quotes inside the name so they stay inside the
		' string literal.
		glbSQL = glbSQL & " WHERE (Pessoa.NmPessoa LIKE """ & supDuplicaAspas((glbnmFuncionario)) & "*"")"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, crDontDisplayMessages, glbPlataforma, snpWork) Then
			' The person code is kept only when the prefix matches exactly one person; with
			' several matches or none, glbCdPessoa keeps its current value.
			If snpWork.RecordCount = 1 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object snpWork().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbCdPessoa = CDbl(snpWork.Item("cdPessoa").Value)
			End If
                glbNomeTabela = "Funcionario"
            ' Field list, headings and widths are positional: the tenth field, cdPessoa, pairs
            ' with the heading "Código da Pessoa" and the width 18.
            glbCampo = "@[nmPessoa][DtAdmissao][DtRescisao][cdMatricula][sqContrato][dsCargo][cdLotacao][cdVinculoEmp][dsVinculoEmpregaticio][cdPessoa]"
            glbNomeColunas = "[Nome] [Admissão] [Rescisão] [Matrícula] [Contrato] [Cargo] [Lotação] [Código] [Vínculo] [Código da Pessoa]"
            glbTamanhoColunas = 60 & " 12 12 10 8 30 12 08 30 18"
            ' Return fields are listed in the order they are read back after selection: two
            ' supRetiraRetorno calls, then what is left in glbItemSelect.
            glbRetorno = "cdMatricula sqContrato cdPessoa"
			glbSQL = ""
			glbParametro = ""
			If glbnmFuncionario <> "" 
				' When glbPessoaDuplicada holds this exact value, the name must match in full.
				' Otherwise the list starts at the typed name and runs on alphabetically, so
				' "Carla" also lists Carlos and Daniel.
				If glbPessoaDuplicada = 989898.989898 Then
					'UPGRADE_WARNING: Couldn't resolve default property of object glbParametro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbParametro = " and (Pessoa.NmPessoa = """ & supDuplicaAspas((glbnmFuncionario)) & """)"
				Else
					'UPGRADE_WARNING: Couldn't resolve default property of object glbParametro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbParametro = " and (Pessoa.NmPessoa >= """ & supDuplicaAspas((glbnmFuncionario)) & """)"
				End If
			End If
			' Unless lookups of dismissed employees are enabled, only people with no rescission
			' date, or one on or after glbDtRef, are listed. The date is written month first
			' between # signs, as Access date literals expect.
			If Not glbHabiltaConsultaDemAtivos
				'UPGRADE_WARNING: Couldn't resolve default property of object glbParametro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbParametro = glbParametro & " and (dtrescisao is null"
				'UPGRADE_WARNING: Couldn't resolve default property of object glbParametro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbParametro = glbParametro & "  or dtRescisao >= #" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
			End If
            glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa as cdPessoa, nmPessoa, dsCargo, dsApelido, cdLotacao, DtAdmissao, DtRescisao, Funcionario.cdVinculoEmpregaticio as cdVinculoEmp, dsVinculoEmpregaticio"
            glbSQL = glbSQL & " FROM Pessoa, VinculoEmpregaticio, Cargo, Lotacao, Funcionario"
            ' The current user's permission clause sits between the FROM list and WHERE, so it
            ' must yield text that is valid at that point.
            glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")

            glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa"
            glbSQL = glbSQL & " AND   Cargo.cdCargo = Funcionario.cdCargo"
            glbSQL = glbSQL & " AND   VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
            glbSQL = glbSQL & " and Lotacao.cdLocal = Funcionario.CdLocal"
            glbSQL = glbSQL & " and Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal
            ' Only employees in the situation passed by the caller are shown.
            glbSQL = glbSQL & " and Funcionario.inSituacaoFuncional = " & inSituacaoFuncional

            'UPGRADE_WARNING: Couldn't resolve default property of object glbParametro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            glbSQL = glbSQL & glbParametro
            glbSQL = glbSQL & " ORDER BY NmPessoa, Funcionario.cdMatricula, Funcionario.sqContrato"

			glbNomeDatabase = ""	
			glbConnect = glbDatabaseEmpresaODBC.Connect
			' Shows the grid using the prepared globals; the choice comes back in glbItemSelect,
			' which is empty when nothing was picked.
			supConsultaTabela("")
            If nmForm <> "Grid" Then
                DoEvents6()
            End If
            If glbItemSelect <> "" Then
                ' Two calls give the registration and then the contract number; afterwards
                ' glbItemSelect holds the person code, matching the order in glbRetorno.
                glbCdMatricula = supRetiraRetorno
                'UPGRADE_WARNING: Couldn't resolve default property of object supRetiraRetorno(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                glbSqContrato = CShort(supRetiraRetorno)
                glbCdPessoa = CDbl(glbItemSelect)

                ' Reloads the full name so the form shows the chosen person's name rather than the
                ' typed prefix.
                glbSQL = "Select NmPessoa from Pessoa where cdPessoa =" & glbCdPessoa

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, crDontDisplayMessages, glbPlataforma, snpWork) Then

                    If Not snpWork.EOF Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object snpWork().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        glbnmFuncionario = snpWork.Item("NmPessoa").Value
                    End If
                    snpWork.Close()

                    If nmForm <> "Grid" Then
                        ' "Registro Contrato" uses a masked box and the health-plan forms take the
                        ' raw code. The other forms get the ######-# mask, so 1234567 shows as
                        ' 123456-7.
                        If nmForm = "Registro Contrato" Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object PForm.mskCdMatricula. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            CObj(PForm).mskCdMatricula.Text = Format6(glbCdMatricula, "######-#")
                        ElseIf nmForm = "Beneficiários Plano Saúde" Or nmForm = "Ficha Financeira Plano Saude" Then

                            CObj(PForm).txtCdMatricula.Text = glbCdMatricula
                        Else
                            CObj(PForm).txtCdMatricula.Text = Format6(glbCdMatricula, "######-#")
                        End If
                        CObj(PForm).txtNmFuncionario.Text = glbnmFuncionario
                        CObj(PForm).mskSqContrato.Text = glbSqContrato
                        ' Focus goes back to the contract field on every form except "Tempo
                        ' Anterior".
                        If nmForm <> "Tempo Anterior" Then supVoltaCampo(CObj(PForm).mskSqContrato)
                    End If

                Else
                    ' If the name query fails, the routine ends here with the codes already stored
                    ' and the form left unfilled.
                    Exit Sub
                End If
			Else
				glbCdMatricula = ""
				glbSqContrato = 0
				glbCdPessoa = 0
				' "S" marks for callers that the lookup ended without a choice.
				GlbDarExitSub = "S"
				If nmForm <> "Grid" 
					If nmForm = "Registro Contrato" Then 	
                        ' Focus returns to the registration field so the user can type again.
                        supVoltaCampo(CObj(PForm).mskCdMatricula)
					Else
                        supVoltaCampo(CObj(PForm).txtCdMatricula)
					End If	
				End If 
			End If
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End If 
	End Sub
	
End Module
