' Registers the menu entries of three add-on executables in the MenusEspecificos table, but only
' where the permission tables already refer to one of those entries. Each routine builds a list of
' quoted menu tags and an array of INSERT statements, one per tag. It then queries PERMISSAONEGADA
' and PERMISSAOGRAVACAOEXCLUSAO for those tags through supCreateRecordset, using the shared
' glbSQL, glbDatabase, glbDataBaseODBC, glbPlataforma and glbSnapShot globals. When a row comes
' back, the inserts run in array order, and the routine stops at the first one that fails. The
' three routines differ only in the executable name, tags and captions.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Strings
Imports VBLibrary.ConversionRoutines
Imports VBLibrary.VB6ArrayMethods
Imports System.Data.Odbc
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUClientServer
Imports SULibrary.modSUServices
Imports SULibrary.modSMENU
Imports SULibrary.modSUConversao


Partial Module modMenuEsp

	''' <summary>
	''' Adds the GPRMIP.EXE menu tree: one root tag, three level-1 groups (Parametrização, Tabelas,
	''' Gera Arquivo) and their level-2 items. The rows keep a fixed pattern: nrNivel 0 for the
	''' root, 1 for groups and 2 for leaf items, with inMenu 1 on the root and groups and 0 on
	''' leaves. Each leaf is inserted right after its own group.
	''' </summary>
	Private Sub VerificaInclui_GPRMIP()
		
		' Loop index over sSQL; as a Short it tops out at 32767, far above the 29 statements built
		' here.
		Dim iVb6State As Short
		
		' Comma-separated list of tags that already carry their single quotes, pasted verbatim
		' into both IN clauses below. It names the same 29 tags as the dsTag values of the
		' inserts, in the same order, so the list and the inserts must be edited together.
		Dim curMnuOpcaEspe As String
		
		'UPGRADE_WARNING: Lower bound of array sSQL was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-1904-476A-AC0E-F0607CAC4DC9"'
		Dim sSQL(0) As String
		
		'GPRMIP.EXE
		'-----------------------------------------------------------------------------------------------
		curMnuOpcaEspe = _
		"'Gestão Pessoal RMP', " & _
		"'MenuP_RMP', " & _
		"'MenuVE_RMP', " & _
		"'MenuPR_RMP', " & _
		"'MenuPR_TIDE', " & _
		"'MenuTB_RMP', " & _
		"'mnuNE_RMIP', " & _
		"'mnuNED_RMIP', " & _
		"'mnuRC_RMIP', " & _
		"'mnuRCD_RMIP', " & _
		"'mnuSIT_RMIP', " & _
		"'mnuSITG_RMIP', " & _
		"'mnuTIT_RMIP', " & _
		"'mnuTITG_RMIP', " & _
		"'MenuSTESCI_RMP', " & _
		"'MenuES_RMP', " & _
		"'MenuST_RMP', " & _
		"'MenuSFC_RMP', " & _
		"'MenuVIC_RMP', " & _
		"'MenuVI_RMP', " & _
		"'MenuGRIN_RMP', " & _
		"'MenuCCF_RMP', " & _
		"'MenuPTQ_rmip', " & _
		"'MenuPTQD_remip', " & _
		"'mnuRmipCadastro_RMP', " & _
		"'mnuRmipLocal_RMP', " & _
		"'mnuRmipFundo_RMP', " & _
		"'MenuG_RMP', " & _
		"'menuGG_RMP'"
		
		' Each ReDim Preserve grows the array by one slot, and the next line fills that new top
		' slot. Slot 0 from the declaration is never filled, so after 29 grow-and-fill pairs the
		' upper bound is 29 and the statements sit at slots 1 to 29.
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		' Root row: nrNivel 0, inMenu 1, the tag is the menu title and the caption is a single
		' space. Captions are embedded as SQL string literals, so an apostrophe in a caption would
		' have to be doubled.
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 0, 1, 'Gestão Pessoal RMP', ' ')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 1, 1, 'MenuP_RMP', 'Parametrização')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuVE_RMP', 'Verbas - Agregação')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuPR_RMP', 'Verbas Descontos Proventos/Vantagens e Encargos')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuPR_TIDE', 'TIDE')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		' Second level-1 group; its fourteen leaf items follow before the next group row.
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 1, 1, 'MenuTB_RMP', 'Tabelas')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'mnuNE_RMIP', 'Necessidades Especiais (2.21)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'mnuNED_RMIP', 'Necessidades Especiais (2.21) - Deficiência')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'mnuRC_RMIP', 'Raça/Cor (2.16)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'mnuRCD_RMIP', 'Raça/Cor (2.16) - Raça/Cor GP')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'mnuSIT_RMIP', 'Situação Titulação (2.18)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'mnuSITG_RMIP', 'Situação Titulação (2.18) - Grau de Instrução')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'mnuTIT_RMIP', 'Titulação (2.17)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'mnuTITG_RMIP', 'Titulação (2.17) - Grau de Instrução')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuSTESCI_RMP', 'Estado Civil (2.15)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuES_RMP', 'Estado Civil – Estado civil (2.15)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuST_RMP', 'Situação (3.23)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuSFC_RMP', 'Motivo Afastamento – Situação Funcionário (3.23)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuVIC_RMP', 'Tipo Regime (3.26)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuVI_RMP', 'Tipo Regime - Vínculo Empresa (3.26)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuGRIN_RMP', 'Nivel Escolaridade (3.29)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuCCF_RMP', 'Nível Escolaridade – Cargo - (3.29)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuPTQ_rmip', 'Quadro (3.34)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'MenuPTQD_remip', 'Quadro - Cargo (3.34)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'mnuRmipCadastro_RMP', 'Manutenção Cadastral (3.30)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'mnuRmipLocal_RMP', 'Localização Trabalho (3.33)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'mnuRmipFundo_RMP', 'Tipo Fundo - Vínculo Empresa (3.43)')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		' Third level-1 group; its single leaf comes next, keeping the group-then-items order.
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 1, 1, 'MenuG_RMP', 'Gera Arquivo')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRMIP.EXE', 2, 0, 'menuGG_RMP', 'Gera Arquivo RMIP')"
		
		' Looks for any of the tags in both permission tables. UNION ALL keeps duplicate rows,
		' which has no effect here because only the presence of a row is tested.
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & curMnuOpcaEspe & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & curMnuOpcaEspe & ")"
		
		' Read-only query over the shared connection globals. Not of the result is compared with
		' 0, so the block runs when Not yields False, which is the case for a True result. Any
		' other outcome skips the inserts and the array reset alike.
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma)) = 0 Then
			' The EOF test on glbSnapShot after the query is the gate: if none of the tags has a
			' permission entry, nothing is inserted.
			If Not glbSnapShot.EOF Then
				
				' Starts at 1 because slot 0 is always empty; UBound6 gives the last filled slot,
				' so each built statement runs once, in build order.
				For iVb6State = 1 To UBound6(sSQL, 1) Step 1
					glbSQL = sSQL(iVb6State)
					
					' ExecucaoSQL mode runs the statement as a command rather than a row query. A
					' False result ends the routine at once and skips the remaining statements; no
					' rollback is issued here for rows inserted by earlier iterations.
					If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecucaoSQL, glbPlataforma) Then
						Exit Sub
					End If
				Next iVb6State
				
			End If
			
			'UPGRADE_WARNING: Lower bound of array sSQL was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-1904-476A-AC0E-F0607CAC4DC9"'
			ReDim sSQL(0)
		End If
		
	End Sub
	
	''' <summary>
	''' Same flow as the GPRMIP routine, for GPIMPORT.EXE. It has the root 'menuExpImpE' and two
	''' level-1 groups, Importação de Dados and Restrito, each followed by its two level-2 items.
	''' Seven tags give seven inserts, so the loop later runs from 1 to 7.
	''' </summary>
	Private Sub VerificaInclui_GPIMPORT()
		
		Dim iVb6State As Short
		
		' Seven quoted tags, matching the dsTag values of the inserts below one for one.
		Dim curMnuOpcaEspe As String
		
		'UPGRADE_WARNING: Lower bound of array sSQL was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-1904-476A-AC0E-F0607CAC4DC9"'
		Dim sSQL(0) As String
		
		'GPIMPORT.EXE
		'-----------------------------------------------------------------------------------------------
		curMnuOpcaEspe = _
		"'menuExpImpE', " & _
		"'menuImporta', " & _
		"'menuExpImpSISL', " & _
		"'menuExpImpSISI', " & _
		"'menuRestrito', " & _
		"'menuExpImpSIST', " & _
		"'menuExpImpSISE'"
		
		' Slot 0 stays empty; after seven grow-and-fill pairs the upper bound is 7.
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		' Root row of this tree; unlike the other two routines, it carries a real caption instead
		' of a single space.
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMPORT.EXE', 0, 1, 'menuExpImpE', 'Importação')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMPORT.EXE', 1, 1, 'menuImporta', 'Importação de Dados')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMPORT.EXE', 2, 0, 'menuExpImpSISL', 'Layout Importação')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMPORT.EXE', 2, 0, 'menuExpImpSISI', 'Importação')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMPORT.EXE', 1, 1, 'menuRestrito', 'Restrito')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMPORT.EXE', 2, 0, 'menuExpImpSIST', 'Sistema Tabelas')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMPORT.EXE', 2, 0, 'menuExpImpSISE', 'Sistema Exportação')"
		
		' Any row in either permission table for these seven tags enables the inserts; UNION ALL
		' duplicates do not change the outcome.
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & curMnuOpcaEspe & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & curMnuOpcaEspe & ")"
		
		' Same gate as in the GPRMIP routine: a True result makes Not give False, which compares
		' equal to 0.
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				
				' Runs slots 1 to 7; slot 0 is skipped because it was never filled.
				For iVb6State = 1 To UBound6(sSQL, 1) Step 1
					glbSQL = sSQL(iVb6State)
					
					' The first failed insert stops the routine, and later slots are not
					' attempted.
					If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecucaoSQL, glbPlataforma) Then
						Exit Sub
					End If
				Next iVb6State
				
			End If
			
			'UPGRADE_WARNING: Lower bound of array sSQL was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-1904-476A-AC0E-F0607CAC4DC9"'
			ReDim sSQL(0)
		End If
		
	End Sub
	
	''' <summary>
	''' GPIPERGS.EXE variant: one root, a single level-1 group captioned SYSALIA and five level-2
	''' items under it, seven rows in all.
	''' </summary>
	Private Sub VerificaInclui_GPIPERGS()
		
		Dim iVb6State As Short
		
		' Seven quoted tags, identical in text and order to the dsTag values inserted below.
		Dim curMnuOpcaEspe As String
		
		'UPGRADE_WARNING: Lower bound of array sSQL was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-1904-476A-AC0E-F0607CAC4DC9"'
		Dim sSQL(0) As String
		
		'GPIPERGS.EXE
		'-----------------------------------------------------------------------------------------------
		curMnuOpcaEspe = _
		"'Gestão Pessoal IPS', " & _
		"'MenuEsp_IPS', " & _
		"'menuEsp0_IPS', " & _
		"'menuEsp1_IPS', " & _
		"'MenuEsp3_IPS', " & _
		"'menuEsp4_IPS', " & _
		"'menuEsp2_IPS'"
		
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		' Root row with a one-space caption, the same convention as the GPRMIP root.
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGS.EXE', 0, 1, 'Gestão Pessoal IPS', ' ')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		' The only level-1 group; every remaining row is a level-2 leaf under it.
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGS.EXE', 1, 1, 'MenuEsp_IPS', 'SYSALIA')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGS.EXE', 2, 0, 'menuEsp0_IPS', 'Situação')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGS.EXE', 2, 0, 'menuEsp1_IPS', 'Estado Civil')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGS.EXE', 2, 0, 'MenuEsp3_IPS', 'Verbas')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGS.EXE', 2, 0, 'menuEsp4_IPS', 'Empresa Agrupada')"
		ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
		sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGS.EXE', 2, 0, 'menuEsp2_IPS', 'Movimento')"
		
		' Same existence check as the other routines, run against this routine's seven tags.
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & curMnuOpcaEspe & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & curMnuOpcaEspe & ")"
		
		' Entered when the read-only query returns True; otherwise nothing below runs.
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				
				' With seven statements in slots 1 to 7, the loop makes seven calls unless one
				' fails first.
				For iVb6State = 1 To UBound6(sSQL, 1) Step 1
					glbSQL = sSQL(iVb6State)
					
					' Stops at the first insert that fails; rows already written by earlier calls
					' are not removed here.
					If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecucaoSQL, glbPlataforma) Then
						Exit Sub
					End If
				Next iVb6State
				
			End If
			
			'UPGRADE_WARNING: Lower bound of array sSQL was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-1904-476A-AC0E-F0607CAC4DC9"'
			ReDim sSQL(0)
		End If
		
	End Sub
	
End Module
