' Builds the vacation-charge entries of a payroll calculation by writing quantities, values and
' flags into arrayVerbaFicha slots, each reached through arrayVerbaApontador by a numeric code.
' EncargosINSSFeriasNormais first fills a per-period vacation entry: 1393 when LocTipoPeriodo is
' "A", and 1394 or 1365 otherwise. It does this through ValorFicha when GlcTipoCalculo is 1, or by
' copying day counts from locDiasFerias_2Mes otherwise. It then sums 1393, 1394 and 1365 into 3190
' and, when that sum is positive, spreads it into the INSS, IRRF, receipt, base and FGTS entries.
' It depends on shared state set elsewhere: sncFuncionario, snpWorkFerias and sncInstalacaoFerias
' must already point at the current employee, vacation row and installation settings.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports VB = Microsoft.VisualBasic
Imports Torravo.GP.Sucessoquery
Imports GARMETIX.eSocial.eSocialFila
Imports MD = GARMETIX.eSocial.Model
Imports System.Linq
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Imports GARMETIX.GP.Utils

Public Module modCALCULO

	
	''' <summary>
	''' Calculation type shared with the rest of the payroll code. Here the value 1 selects the
	''' ValorFicha-driven branches, and any other value selects the branches that copy day counts.
	''' </summary>
	Public GlcTipoCalculo As Short
	
	''' <summary>
	''' Installation settings recordset. This routine reads only inPgtoDiferencaFerias from it, to
	''' decide whether the salary-difference entry 1365 is used.
	''' </summary>
	Public sncInstalacaoFerias As VBLibrary.DAORecordset
	
	''' <summary>
	''' Current vacation row. It must be positioned before the call, because dtInicioConcessao and
	''' inPgtoFerias are read from it without checking for EOF.
	''' </summary>
	Public snpWorkFerias As VBLibrary.DAORecordset

	
	
	''' <summary>
	''' PLeituraTabela is not used in the branching. It is only passed through to the two
	''' BuscaEncargosAnterior calls that fill 1329 and 1261.
	''' </summary>
	Public Sub EncargosINSSFeriasNormais(ByVal PLeituraTabela As Boolean)
		
		' Period type "A" works on entry 1393, day count locDiasFerias_2Mes(2) and the INSS
		' sources 1077/1083/1084. Any other value works on 1394 (or 1365), locDiasFerias_2Mes(1)
		' and 1060/1066/1067.
		If LocTipoPeriodo.Value = "A" Then
			' In this branch ValorFicha fills 1393 from 1391 for the concession start date. The
			' lines below then override its monthly quantity and value and mark movement as "I"
			' instead of "S".
			If GlcTipoCalculo = 1 Then 
				ValorFicha("G", 9, 1, "C", snpWorkFerias("dtInicioConcessao").Value, 1391, 1393, 0)
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).QtMensal = locDiasFerias_2Mes(2)
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).InHabilitadoMovto.Value = "I"
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).vlAuxiliar = 0.99999
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).vlMensal = 0
			Else 
				' Manual fill: the integral quantity comes from entry 1206 and the monthly
				' quantity from the day count. Complement and auxiliary mirror that monthly
				' quantity while both values stay zero, which is the same pattern used for every
				' summary entry below.
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).qtIntegral
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).QtMensal = locDiasFerias_2Mes(2)
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).vlIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).vlMensal = 0
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).QtMensal
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).QtMensal
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).InHabilitadoMovto.Value = "S"
				' The earlier concession is looked up only while 1394 still has no integral
				' quantity. If 1394 was already filled earlier in the run, that result is kept.
				If arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).qtIntegral = 0 Then 
					' ** Calcula dedução ref. saldo de salário 1/2 mês - entre 01 e 14 **
					glbSQL = "Select dtInicioConcessao from PeriodoConcessao"
					glbSQL = glbSQL &" where cdMatricula =" & sncFuncionario("cdMatricula").Value
					glbSQL = glbSQL &" and sqContrato =" & sncFuncionario("Sqcontrato").Value
					' The previous concession is the one whose end date is the day before the
					' current start date. The date is written as a #mm/dd/yyyy# literal, and
					' matricula and contract are concatenated unquoted as numbers.
					glbSQL = glbSQL &" and dtFimConcessao =#" & Format6(DateAdd6("d", -1, snpWorkFerias("dtInicioConcessao").Value), "mm/dd/yyyy") & "#"
					glbSQL = glbSQL & " and FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA = 0"
					' If the recordset cannot be opened, the routine ends here, so 3190 and every
					' entry derived from it are left as they were.
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork1) Then Exit Sub
					
					' The shared parameter is cleared first, so a value left by an earlier use
					' cannot pass the IsDate6 check when no row matches.
					glbParametro1 = ""
					If Not snpWork1.EOF Then glbParametro1 = snpWork1("dtInicioConcessao").Value
					snpWork1.Close()
					
					' ** Incidência de Encargos sobre Férias Simples **
					If IsDate6(glbParametro1) Then
						' ValorFicha receives the earlier concession's start date instead of the
						' current one. The monthly quantity is then zeroed, so this entry adds its
						' integral quantity to 3190 but nothing to the monthly sum.
						ValorFicha("G", 9, 1, "C", glbParametro1, 1392, 1394, 0)
						arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).QtMensal = 0
						arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).InHabilitadoMovto.Value = "I"
						arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).vlAuxiliar = 0.99999
						arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).vlMensal = 0

					End If
				End If
			End If
		Else 
			If GlcTipoCalculo = 1 Then 
				ValorFicha("G", 9, 1, "C", snpWorkFerias("dtInicioConcessao").Value, 1392, 1394, 0)
				' The monthly quantity comes from the fifth calendar entry's nrDias_1 rather than
				' from locDiasFerias_2Mes.
				arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).QtMensal = MatrizInstalacaoCalendario(5).nrDias_1
				arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).InHabilitadoMovto.Value = "I"
				arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).vlAuxiliar = 0.99999
				arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).vlMensal = 0
			Else 
				' se for usuário que tem diferença de férias/rescisão
				If sncFuncionario("TemAlteracaoSlr").Value = 1 And sncInstalacaoFerias("inPgtoDiferencaFerias").Value = "S" And snpWorkFerias("inPgtoFerias").Value = "N" And Format6(glcDataCalculo, "yyyy/mm") > Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") Then 
					arrayVerbaFicha(arrayVerbaApontador(1365).Apontador).qtIntegral = locDiasFerias_2Mes(1)
					arrayVerbaFicha(arrayVerbaApontador(1365).Apontador).QtMensal = locDiasFerias_2Mes(1)
					arrayVerbaFicha(arrayVerbaApontador(1365).Apontador).vlIntegral = 0
					arrayVerbaFicha(arrayVerbaApontador(1365).Apontador).vlMensal = 0
					arrayVerbaFicha(arrayVerbaApontador(1365).Apontador).vlComplemento.Value = locDiasFerias_2Mes(1)
					arrayVerbaFicha(arrayVerbaApontador(1365).Apontador).vlAuxiliar = locDiasFerias_2Mes(1)
					arrayVerbaFicha(arrayVerbaApontador(1365).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1365).Apontador).InHabilitadoMovto.Value = "S"
				Else 
					' Default non-"A" fill, mirroring the 1393 fill: the integral quantity comes
					' from 1207 and the monthly quantity from locDiasFerias_2Mes(1).
					arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).qtIntegral
					arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).QtMensal = locDiasFerias_2Mes(1)
					arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).vlIntegral = 0
					arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).vlMensal = 0
					arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).InHabilitadoMovto.Value = "S"
				End If
			End If
		End If
		' ** Encargos em Férias (40) **
		If arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1365).Apontador).QtMensal > 0 Then 
			' The test just above sums the monthly quantities of 1393, 1394 and 1365, including
			' entries not written on this call, which keep their prior contents. For example,
			' monthly values of 10, 20 and 0 give 3190 a monthly quantity, complement and
			' auxiliary of 30. If the sum is zero, nothing below is touched.
			arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).qtIntegral + arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).qtIntegral + arrayVerbaFicha(arrayVerbaApontador(1365).Apontador).qtIntegral
			arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1365).Apontador).QtMensal
			arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlIntegral = 0
			arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlMensal = 0
			arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).QtMensal
			arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).QtMensal
			arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlIntegral = 0
			arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlMensal = 0
			arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).inGravaFicha.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).InHabilitadoMovto.Value = "S"
			' INSS debits use the same period split as the start of the routine. Type "A" feeds
			' 3141/3142 and other types feed 3143/3144.
			If LocTipoPeriodo.Value = "A" Then 
				' ** Débito de I.N.S.S. (42) **
				If arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).qtIntegral > 0 Then 
					' The integral quantity comes from 1077 while the monthly quantity comes from
					' 1083, the entry that is tested above.
					arrayVerbaFicha(arrayVerbaApontador(3141).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).qtIntegral
					arrayVerbaFicha(arrayVerbaApontador(3141).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3141).Apontador).vlIntegral = 0
					arrayVerbaFicha(arrayVerbaApontador(3141).Apontador).vlMensal = 0
					arrayVerbaFicha(arrayVerbaApontador(3141).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(3141).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3141).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(3141).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3141).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(3141).Apontador).InHabilitadoMovto.Value = "S"
				Else 
					' When 1083 has no integral quantity, the helper is given the target 3141 and
					' the source 1077 instead of the direct copy above.
					HabilitaIncidenciaSomenteBaseDeducaoBINSSFerias(3141, 1077)
				End If
				' ** Débito de I.N.S.S. (Patronal) (43) **
				If arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).qtIntegral > 0 Then 
					' The employer entry has no alternative branch: if 1084 is zero, 3142 keeps
					' its previous contents. Its complement is taken directly from 1084's monthly
					' quantity, which equals the value just copied.
					arrayVerbaFicha(arrayVerbaApontador(3142).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).qtIntegral
					arrayVerbaFicha(arrayVerbaApontador(3142).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3142).Apontador).vlIntegral = 0
					arrayVerbaFicha(arrayVerbaApontador(3142).Apontador).vlMensal = 0
					arrayVerbaFicha(arrayVerbaApontador(3142).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3142).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(3142).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3142).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(3142).Apontador).InHabilitadoMovto.Value = "S"
				End If
			Else 
				' ** Débito de I.N.S.S. (42) **
				If arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).qtIntegral > 0 Then 
					' Same scheme as 3141 for the other period types: the integral quantity comes
					' from 1060 and the monthly quantity from 1066.
					arrayVerbaFicha(arrayVerbaApontador(3143).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral
					arrayVerbaFicha(arrayVerbaApontador(3143).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3143).Apontador).vlIntegral = 0
					arrayVerbaFicha(arrayVerbaApontador(3143).Apontador).vlMensal = 0
					arrayVerbaFicha(arrayVerbaApontador(3143).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(3143).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3143).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(3143).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3143).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(3143).Apontador).InHabilitadoMovto.Value = "S"
				Else 
					' Fallback for the other period types, given the pair 3143 and 1060.
					HabilitaIncidenciaSomenteBaseDeducaoBINSSFerias(3143, 1060)
				End If
				' ** Débito de I.N.S.S. (Patronal) (43) **
				If arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).qtIntegral > 0 Then 
					' Like 3142, this entry is left unchanged when 1067 has no integral quantity.
					arrayVerbaFicha(arrayVerbaApontador(3144).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).qtIntegral
					arrayVerbaFicha(arrayVerbaApontador(3144).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3144).Apontador).vlIntegral = 0
					arrayVerbaFicha(arrayVerbaApontador(3144).Apontador).vlMensal = 0
					arrayVerbaFicha(arrayVerbaApontador(3144).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3144).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(3144).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(3144).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(3144).Apontador).InHabilitadoMovto.Value = "S"
				End If
			End If
			' ** IRRF (41) **
			arrayVerbaFicha(arrayVerbaApontador(1329).Apontador).qtIntegral = 0
			arrayVerbaFicha(arrayVerbaApontador(1329).Apontador).QtMensal = 0
			' Both quantities are zero, and the integral value comes from BuscaEncargosAnterior,
			' which is given 3190 as its source code and 1329 as its target. The entry is flagged
			' for writing with processing "N" and habilitation type "B", the same flags used by
			' the receipt entries below.
			arrayVerbaFicha(arrayVerbaApontador(1329).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 3190, -1, 1329, False, PLeituraTabela, True)
			arrayVerbaFicha(arrayVerbaApontador(1329).Apontador).vlMensal = 0
			arrayVerbaFicha(arrayVerbaApontador(1329).Apontador).inGravaFicha.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(1329).Apontador).InHabilitadoMovto.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(1329).Apontador).inHabilitadoProcesso.Value = "N"
			arrayVerbaFicha(arrayVerbaApontador(1329).Apontador).tpHabilitacao.Value = "B"
			
			' ** Cálculo de Adiantamento Recibo de Férias (19) **
			arrayVerbaFicha(arrayVerbaApontador(1313).Apontador).inGravaFicha.Value = "S"
			' Only the flags of 1313 are set. Its quantities and values are left as they were.
			arrayVerbaFicha(arrayVerbaApontador(1313).Apontador).InHabilitadoMovto.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(1313).Apontador).inHabilitadoProcesso.Value = "N"
			arrayVerbaFicha(arrayVerbaApontador(1313).Apontador).tpHabilitacao.Value = "B"
			' ** Deduções Recibo de Férias (20) **
			arrayVerbaFicha(arrayVerbaApontador(1314).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).qtIntegral
			' The receipt deduction copies both quantities from 3190. It is filled before 1261,
			' whose lookup is given 1314 as its source code.
			arrayVerbaFicha(arrayVerbaApontador(1314).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).QtMensal
			arrayVerbaFicha(arrayVerbaApontador(1314).Apontador).inGravaFicha.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(1314).Apontador).InHabilitadoMovto.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(1314).Apontador).inHabilitadoProcesso.Value = "N"
			arrayVerbaFicha(arrayVerbaApontador(1314).Apontador).tpHabilitacao.Value = "B"
			' ** IRRF Férias (18) **
			arrayVerbaFicha(arrayVerbaApontador(1261).Apontador).qtIntegral = 0
			arrayVerbaFicha(arrayVerbaApontador(1261).Apontador).QtMensal = 0
			' Same lookup as for 1329, but with 1314 as the source code and 1261 as the target.
			arrayVerbaFicha(arrayVerbaApontador(1261).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 1314, -1, 1261, False, PLeituraTabela, True)
			arrayVerbaFicha(arrayVerbaApontador(1261).Apontador).inGravaFicha.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(1261).Apontador).InHabilitadoMovto.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(1261).Apontador).inHabilitadoProcesso.Value = "N"
			arrayVerbaFicha(arrayVerbaApontador(1261).Apontador).tpHabilitacao.Value = "B"
			
			' Only employees whose TpInss is "C" or "T" get the extra employer entries 1309 and
			' 1310.
			If sncFuncionario("TpInss").Value = "C" Or sncFuncionario("TpInss").Value = "T" Then ' Casa Familiar / Trabalhador Autônomo
				' The block runs only while 1309's movement flag is "N". Because it sets that flag
				' to "S", a later call with the same array state skips both entries.
				If arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).InHabilitadoMovto.Value = "N" Then
					' ** Débito de INSS Patronal - Diretor e/ou Casa Familiar (32) **
					arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).QtMensal
					' Unlike most entries here, both quantities of 1309 and 1310 come from 3190's
					' monthly quantity.
					arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlIntegral = 0
					arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlMensal = 0
					arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).InHabilitadoMovto.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).inHabilitadoProcesso.Value = "N"
					arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).tpHabilitacao.Value = "B"
					' ** Débito de INSS Patronal - Diretor s/ FGTS (33) **
					arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).QtMensal
					arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).vlIntegral = 0
					arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).vlMensal = 0
					arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).InHabilitadoMovto.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).inHabilitadoProcesso.Value = "N"
					arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).tpHabilitacao.Value = "B"
				End If
			End If
			' ** Base de Cálculo sobre Férias (34) **
			arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).qtIntegral
			' Here both quantities come from 3190's integral quantity, not its monthly one. The
			' complement and auxiliary therefore also carry the integral total.
			arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).qtIntegral
			arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlIntegral = 0
			arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal = 0
			arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).QtMensal
			arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).QtMensal
			arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).inGravaFicha.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).InHabilitadoMovto.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).inHabilitadoProcesso.Value = "N"
			arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).tpHabilitacao.Value = "B"
			
			' ** FGTS 8% **
			arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).qtIntegral
			' FGTS uses the same integral-based copy as 3159. With 3190 integral at 30 and monthly
			' at 20, both of its quantities, its complement and its auxiliary become 30.
			arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).qtIntegral
			arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).vlIntegral = 0
			arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).vlMensal = 0
			arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).QtMensal
			arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).QtMensal
			arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).inGravaFicha.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).InHabilitadoMovto.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).inHabilitadoProcesso.Value = "N"
			arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).tpHabilitacao.Value = "B"
		End If
	End Sub
	
End Module
