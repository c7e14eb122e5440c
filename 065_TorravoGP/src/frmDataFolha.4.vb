' Takes monthly snapshots of reference tables into matching *_HISTORICO tables, and records one
' parcel row per employee and year. All work is SQL text run through supCreateRecordset, whose
' False result the code treats as success. Most snapshot routines delete whatever is stored for
' the reference date and then INSERT ... SELECT the current rows stamped with that date. They
' report success only when both statements succeed, so rerunning a date replaces the earlier
' snapshot instead of duplicating it. They read the shared glbDtRef, glbCdEmpresa and glbSQL, so
' the caller must set the date and company before calling.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports GP.DAO
Imports VB = Microsoft.VisualBasic
Imports SuCAdmin
Imports System.Data.SqlClient
Imports SULibrary
Imports VBLibrary

Imports SuDAOCollections
Imports Torravo.GP.Variaveis

Partial Public Class frmDataFolha
	Inherits frmBase

    ''' <summary>
    ''' Turns back on the competence-date field, its first/last/next/previous buttons, the release
    ''' button, the two triggers and the button bar.
    ''' </summary>
    Private Sub HabilitaForm()
        mskDataCompetencia.Enabled = True
        cmdPrimeiroDataCompetencia.Enabled = True
        cmdUltimoDataCompetencia.Enabled = True
        cmdProximoDataCompetencia.Enabled = True
        cmdDataCompetenciaAnterior.Enabled = True
        cmdLibera.Enabled = True
        trgHabilitacaoCalculo.Enabled = True
        trgDataPagamento.Enabled = True
        sbbButtonBar.Enabled = True
    End Sub
	''' <summary>
	''' Adds a Periodo14sParcelas row for the given matricula and contract in glbDtRef's year, with
	''' PnrAvosParcela as the avos count, unless a parcel dated that month already exists; nothing
	''' is returned and failures are silent.
	''' </summary>
	Public Sub GravaProgramacaoDecimo14(PMatricula, PContrato, PnrAvosParcela)

        Dim rsRegistro As VBLibrary.DAORecordset
		
		' Verifica existência da parcela
		glbSQL = "SELECT * FROM Periodo14sParcelas "
		' Matricula and contract are concatenated unquoted, so both must be numeric text for the
		' query to parse.
		glbSQL = glbSQL & " WHERE CdMatricula = " & PMatricula
		glbSQL = glbSQL & " AND SqContrato = " & PContrato
        glbSQL = glbSQL & " AND NrAnoPeriodo =" & Year(CDate(glbDtRef))
        ' Builds the first day of glbDtRef's month by formatting it as mm/yyyy, prepending "01/"
        ' and reformatting as mm/dd/yyyy, so any day of the month finds the parcel for that month.
        glbSQL = glbSQL & " AND DtParcela = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
		' Realiza Leitura em Base
		Select Case supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
								glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, _
								glbPlataforma, rsRegistro)
			' False means the SELECT opened; any other result skips both the insert and the log
			' line.
			Case False				
				' An empty recordset means no parcel exists yet; only then is glbSQL replaced with
				' the INSERT text.
				If rsRegistro.EOF = True Then

					glbSQL = "INSERT INTO Periodo14sParcelas ("
					glbSQL = glbSQL & "CdMatricula, "
					glbSQL = glbSQL & "sqContrato, "
					glbSQL = glbSQL & "NrAnoPeriodo, "
					glbSQL = glbSQL & "dtParcela, "
					glbSQL = glbSQL & "nrAvosParcela, "
					glbSQL = glbSQL & "CdTipoMedia, "
					glbSQL = glbSQL & "InPagaMediaParcela, "
					glbSQL = glbSQL & "InPagaAvosPerdidos, "
					glbSQL = glbSQL & "dtPagamento, "
					glbSQL = glbSQL & "InParcela, "
					glbSQL = glbSQL & "VlBase14S, "
					glbSQL = glbSQL & "VlBaseMedia14S, "
					glbSQL = glbSQL & "VlCalculado, "
					glbSQL = glbSQL & "VlMediaCalculado, "
					glbSQL = glbSQL & "InColetivo) "
					glbSQL = glbSQL & "VALUES ("
					glbSQL = glbSQL & PMatricula
					glbSQL = glbSQL & ", " & PContrato
                    glbSQL = glbSQL & ", " & Year(CDate(glbDtRef))
                    ' The stored date is glbDtRef itself rather than the first-of-month value
                    ' searched above, so a later call for the same month finds this row only when
                    ' glbDtRef already falls on day one.
                    glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & ", " & PnrAvosParcela
					' Average type and the pay-average flag come from the current record of
					' snpInstalacao14s, which must already be open and positioned.
					glbSQL = glbSQL & ", " & snpInstalacao14s("cdTipoMedia").Value
					glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpInstalacao14s("InPagaMedia14s").Value) & Chr(34)
					' InPagaAvosPerdidos starts as "N"; text values are wrapped in double quotes
					' after passing through supDuplicaAspas.
					glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
					'Foi inserido o campo dtpagamento pois foi informado que se o campo não está preenchido o
					'mesmo será enviado com a data nula e irá apresentar erro no envio.
					glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
					' InParcela is also "N"; the five zeros that follow fill VlBase14S,
					' VlBaseMedia14S, VlCalculado, VlMediaCalculado and InColetivo in column
					' order.
					glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
					glbSQL = glbSQL & ",0 "
					glbSQL = glbSQL & ",0 "
					glbSQL = glbSQL & ",0 "
					glbSQL = glbSQL & ",0 "
					glbSQL = glbSQL & ",0 "
					glbSQL = glbSQL & ")"
					
					' Writes to file number 1, which must already be open. The employee shown
					' comes from sncFuncionario, not the parameters, so that recordset must sit on
					' the same employee.
					VB6FileMethods.FilePrintLine6(1, "Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Gerou Parcela 14º Salário (" & PnrAvosParcela & " avos)")
				End If
				
				' Runs whatever glbSQL now holds, and rsRegistro is closed only when that call
				' returns False.
				Select Case supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
										glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
					Case False
						rsRegistro.Close()
				End Select
			Case Else
				' Nada
		End Select
	End Sub
	''' <summary>
	''' Snapshots one month of HISTORICOCALENDARIODIA and the TABELAESCALA rows dated PData into
	''' their history tables. Returns -1 only when all four statements succeed, otherwise 0, the
	''' Short default.
	''' </summary>
	Function SalvaHistoricoCalendarioDia(PData) As Short
		' The transaction is committed right after the delete, so the three later statements run
		' outside it and are not undone if one of them fails.
		supBeginTrans()
		
		glbSQL = "Delete * from HISTORICOCALENDARIODIA_HISTORICO"
        ' Clears only the month and year taken from PData, leaving other months' history in place.
        glbSQL = glbSQL & " where nrMes = " & Month(PData)
        glbSQL = glbSQL & " and nrAno = " & Year(PData)
		
		Select Case supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
										glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
			Case False
				supCommitTrans()
				
				glbSQL = "INSERT INTO HISTORICOCALENDARIODIA_HISTORICO"
				glbSQL = glbSQL & " SELECT "
				glbSQL = glbSQL & "CdMatricula,"
				glbSQL = glbSQL & "SqContrato,"
				glbSQL = glbSQL & "dtAfastAusen,"
				glbSQL = glbSQL & "nrSequenciaDiaAjuste,"
				' Month and year are emitted as quoted literals and aliased to nrMes and nrAno,
				' tagging every copied row with PData's period.
				glbSQL = glbSQL & "'" & Month(PData) & "' As nrMes,"
				glbSQL = glbSQL & "'" & Year(PData) & "' As nrAno,"
				glbSQL = glbSQL & "tpCalendario,"
				glbSQL = glbSQL & "cdAfastAusen,"
				glbSQL = glbSQL & "QtUnicoHorasDia,"
				glbSQL = glbSQL & "QtUnicoHorasNot,"
				glbSQL = glbSQL & "QtUnicoHorasExced,"
				glbSQL = glbSQL & "QtUnicoHorasNotExced,"
				glbSQL = glbSQL & "QtRealHorasDia,"
				glbSQL = glbSQL & "QtRealHorasNot,"
				glbSQL = glbSQL & "QtRealHorasExced,"
				glbSQL = glbSQL & "QtRealHorasNotExced,"
				glbSQL = glbSQL & "tpDia,"
				glbSQL = glbSQL & "inFeriado,"
				glbSQL = glbSQL & "inPerdeFeriado,"
				glbSQL = glbSQL & "inPerdeRepouso,"
				glbSQL = glbSQL & "nrDiaInicioFalta,"
				glbSQL = glbSQL & "inMesAntFalta,"
				glbSQL = glbSQL & "nrSequenciaIndicador"
				glbSQL = glbSQL & " From HISTORICOCALENDARIODIA"
				'Identifica um mês para os calendários gerados
                glbSQL = glbSQL & " where dtAfastAusen between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#"

				
				Select Case supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
												glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
												glbPlataforma)
					Case False
						' Escala history is keyed on the exact dtCalculo, not a month range, so
						' PData must match the stored calculation date.
						glbSQL = "Delete * from TABELAESCALA_HISTORICO"
                        glbSQL = glbSQL & " where dtCalculo = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

						
						Select Case supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
														glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
														glbPlataforma)
							Case False
								glbSQL = "Insert into TABELAESCALA_HISTORICO"
								' SELECT * copies columns by position, so TABELAESCALA_HISTORICO
								' must have the same columns in the same order as TABELAESCALA.
								glbSQL = glbSQL & " Select * from TABELAESCALA"
                                glbSQL = glbSQL & " where dtCalculo = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

								
								Select Case supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
																glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
																glbPlataforma)
									Case False
										SalvaHistoricoCalendarioDia = -1
									Case Else
								End Select
								
							Case Else
						End Select
						
					Case Else
				End Select
				
			Case Else
		End Select
	End Function
	
	''' <summary>
	''' Replaces the INSTALACAODEPENDENTE snapshot for glbDtRef with a copy of every current row.
	''' Returns True only if both the delete and the insert succeed.
	''' </summary>
	Private Function SalvaHistorico_INSTALACAODEPENDENTE() As Boolean
		
		Dim SQL As String = "DELETE FROM INSTALACAODEPENDENTE_HISTORICO WHERE DtReferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
		SalvaHistorico_INSTALACAODEPENDENTE = False
		
		Select Case supCreateRecordset(SQL, 0, glbDataBaseEmpresa, _
										glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
			Case False
				' The reference date goes in as a quoted string literal rather than a #date#, so
				' the database must convert it into DtReferencia.
				Select Case supCreateRecordset("INSERT INTO INSTALACAODEPENDENTE_HISTORICO" & "  SELECT CdVerba" & "        ,NrIdadeLimite" & "        ,InLimite" & "        ,InPagaNasFerias" & "        ,inProporcionalInicio" & "        , '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "' AS DtReferencia" & " FROM INSTALACAODEPENDENTE", 0, glbDataBaseEmpresa, _
														glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
														glbPlataforma)
					Case False
						SalvaHistorico_INSTALACAODEPENDENTE = True
					Case Else
				End Select
			Case Else
		End Select
	End Function
	
	
	''' <summary>
	''' Same delete-then-copy pattern for AGENTENOCIVO: every current row is copied and stamped with
	''' glbDtRef.
	''' </summary>
	Private Function SalvaHisotrico_AGENTENOCIVO() As Boolean
		
		Dim SQL As String = "DELETE * FROM AGENTENOCIVO_HISTORICO WHERE DtReferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
		SalvaHisotrico_AGENTENOCIVO = False
		
		Select Case supCreateRecordset(SQL, 0, glbDataBaseEmpresa, _
										glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
			Case False
				Select Case supCreateRecordset("INSERT INTO AGENTENOCIVO_HISTORICO" & " SELECT cdAgenteNocivo " & "       ,dsAgenteNocivo" & "       ,pcSat" & "       ,pcPericulosidade" & "       ,pcInsalubridade" & "       ,nrAnosAposentadoriaHomem" & "       ,nrAnosAposentadoriaMulher" & "       ,cdVerbaInsalubridade" & "       ,cdVerbaPericulosidade" & "       ,'" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "' AS DtReferencia" & " FROM AGENTENOCIVO", 0, glbDataBaseEmpresa, _
														glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
														glbPlataforma)
					Case False
						SalvaHisotrico_AGENTENOCIVO = True
					Case Else
				End Select
			Case Else
		End Select
	End Function
	
	''' <summary>
	''' Snapshots EMPRESATRANSPORTE for glbDtRef; the whole table is copied with no company filter.
	''' </summary>
	Private Function SalvaHistorico_EMPRESATRANSPORTE() As Boolean
		Dim SQL As String
		SQL = "DELETE * FROM EMPRESATRANSPORTE_HISTORICO WHERE DtReferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
		SalvaHistorico_EMPRESATRANSPORTE = False
		Select Case supCreateRecordset(SQL, 0, glbDataBaseEmpresa, _
										glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
			Case False
				Select Case supCreateRecordset("INSERT INTO EMPRESATRANSPORTE_HISTORICO" & " SELECT CdLotacao" & "      ,inUsaCartao" & "      ,CdEmpresaTransp" & "      ,DsEmpresaTransp" & "      ,TpInscricao" & "      ,NrInscricao" & "      ,NrFone" & "      ,NrFax" & "      ,NrDDD" & "      ,NrDDDFax" & "      ,cdVerba" & "      ,cdVerbaDesconto" & "      ,'" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "' AS DtReferencia" & " FROM EMPRESATRANSPORTE", 0, glbDataBaseEmpresa, _
														glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
														glbPlataforma)
					Case False
						SalvaHistorico_EMPRESATRANSPORTE = True
					Case Else
				End Select
			Case Else
		End Select
	End Function
	
	''' <summary>
	''' Snapshots VerbaVencimentoLiquido, copying origin verba, calculation type and destination
	''' verba for glbDtRef.
	''' </summary>
	Private Function SalvaHistorico_VERBAVENCIMENTOLIQUIDO() As Boolean
		Dim SQL As String = "DELETE * FROM VERBAVENCIMENTOLIQUIDO_HISTORICO WHERE DtReferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
		SalvaHistorico_VERBAVENCIMENTOLIQUIDO = False
		Select Case supCreateRecordset(SQL, 0, glbDataBaseEmpresa, _
										glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
			Case False
				Select Case supCreateRecordset("INSERT INTO VERBAVENCIMENTOLIQUIDO_HISTORICO" & " SELECT cdVerbaOrigem" & "      ,tpCalculo" & "      ,cdverbaDestino" & "      ,'" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "' AS DtReferencia" & " FROM VerbaVencimentoLiquido", 0, glbDataBaseEmpresa, _
														glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
														glbPlataforma)
					Case False
						SalvaHistorico_VERBAVENCIMENTOLIQUIDO = True
					Case Else
				End Select
			Case Else
		End Select
	End Function
	
	''' <summary>
	''' Unlike the company-database snapshots, this one runs against glbDatabase and stamps each
	''' copied row with glbCdEmpresa, so several companies can keep history in one table.
	''' </summary>
	Private Function SalvarHistorico_INSS() As Boolean
		
		Dim SQL As String = "DELETE * FROM INSS_HISTORICO"
		SalvarHistorico_INSS = False
		
		' glbDtRef is inserted unformatted and compared through CONVERT with style 103
		' (dd/mm/yyyy), so its text must be in that form. CInt raises on a non-numeric
		' glbCdEmpresa.
		Select Case supCreateRecordset(SQL & " WHERE CONVERT(date, dtReferencia, 103) =  CONVERT(date, #" & glbDtRef & "# , 103)" & " AND cdEmpresa = " & CInt(glbCdEmpresa), 0, _
										glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
			Case False
				' Copies only the INSS rows whose own dtReferencia equals glbDtRef, keeping that
				' date instead of stamping a new one; if no such rows exist the insert adds
				' nothing and still returns True.
				Select Case supCreateRecordset("INSERT INTO INSS_HISTORICO" & " SELECT " & CInt(glbCdEmpresa) & " as cdEmpresa" & "        ,DtReferencia" & "        ,sqIntervalo" & "        ,vlFinalIntervalo" & "        ,pcEmpregado" & "        ,pcIR" & "  FROM INSS" & "  WHERE CONVERT(date, dtReferencia, 103) =  CONVERT(date, #" & glbDtRef & "# , 103)", 0, _
										glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
					Case False
						SalvarHistorico_INSS = True
					Case Else
				End Select
				
			Case Else
		End Select
	End Function
	
	''' <summary>
	''' Declared without a return type, so the result is an Object holding a Boolean. It follows the
	''' INSS pattern for the IR table.
	''' </summary>
	Private Function SalvarHistorico_IR()
		
		Dim SQL As String = "DELETE * FROM IR_HISTORICO "
		SalvarHistorico_IR = False
		
		Select Case supCreateRecordset(SQL & " WHERE CONVERT(date, dtReferencia, 103) =  CONVERT(date, #" & glbDtRef & "# , 103)" & " AND cdEmpresa = " & CInt(glbCdEmpresa), 0, _
										glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
			Case False
				Select Case supCreateRecordset("INSERT INTO IR_HISTORICO" & " SELECT " & CInt(glbCdEmpresa) & " as cdEmpresa" & "       ,cdTabelaIR" & "       ,DtReferencia" & "       ,VlPiso" & "       ,VlDependente" & "       ,NrLimiteDependente" & "       ,VDeducaoEstatutario65" & "  FROM IR" & "  WHERE CONVERT(date, dtReferencia, 103) =  CONVERT(date, #" & glbDtRef & "# , 103)", 0, _
										glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
					Case False
						SalvarHistorico_IR = True
					Case Else
				End Select
			Case Else
		End Select
	End Function

    ''' <summary>
    ''' Same pattern for INTERVALOIR brackets, again returning an Object that holds True or False.
    ''' </summary>
    Private Function SalvarHistorico_INTERVALOIR()

        Dim SQL As String = "DELETE * FROM INTERVALOIR_HISTORICO"
        SalvarHistorico_INTERVALOIR = False

        Select Case supCreateRecordset(SQL & " WHERE CONVERT(date, dtReferencia, 103) =  CONVERT(date, #" & glbDtRef & "# , 103)" & " AND cdEmpresa = " & CInt(glbCdEmpresa), 0, _
                                        glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, _
                                        glbPlataforma)
            Case False
                ' Brackets are copied by dtReferencia only, so every cdTabelaIR in force on
                ' glbDtRef lands in the snapshot under the current company.
                Select Case supCreateRecordset("INSERT INTO INTERVALOIR_HISTORICO" & " SELECT " & CInt(glbCdEmpresa) & " as cdEmpresa" & "      ,cdTabelaIR" & "      ,DtReferencia" & "      ,sqIntervalo" & "      ,VlFinalIntervalo" & "      ,PcIntervalo" & "      ,VlDeduzir" & " FROM INTERVALOIR" & "  WHERE CONVERT(date, dtReferencia, 103) =  CONVERT(date, #" & glbDtRef & "# , 103)", 0, _
                                        glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, _
                                        glbPlataforma)
                    Case False
                        SalvarHistorico_INTERVALOIR = True
                    Case Else
                End Select
            Case Else
        End Select
    End Function
	
	''' <summary>
	''' Snapshots PERSONALIZACAOVERBA for glbDtRef. The column list comes from BuscaStringCampos
	''' rather than being written out.
	''' </summary>
	Private Function SalvaHistorico_PERSONALIZACAOVERBA() As Boolean
		Dim SQL As String
		SQL = "DELETE FROM PERSONALIZACAOVERBA_HISTORICO WHERE DtReferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
		
		SalvaHistorico_PERSONALIZACAOVERBA = False
		
		Select Case supCreateRecordset(SQL, 0, glbDataBaseEmpresa, _
										glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
			Case False
				' The list BuscaStringCampos returns for the history table is selected from the
				' live table, so every name in it must exist in PERSONALIZACAOVERBA and line up
				' with the history columns.
				Select Case supCreateRecordset("INSERT INTO PERSONALIZACAOVERBA_HISTORICO" & " SELECT " & BuscaStringCampos("PERSONALIZACAOVERBA_HISTORICO") & " FROM PERSONALIZACAOVERBA", 0, glbDataBaseEmpresa, _
														glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
														glbPlataforma)
					Case False
						SalvaHistorico_PERSONALIZACAOVERBA = True
					Case Else
				End Select
			Case Else
		End Select
	End Function
	
	''' <summary>
	''' Same pattern for SALARIOFAIXA, with the column list again derived from the history table's
	''' name.
	''' </summary>
	Private Function SalvaHistorico_SALARIOFAIXA() As Boolean
		Dim SQL As String
		SQL = "DELETE FROM SALARIOFAIXA_HISTORICO WHERE DtReferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
		SalvaHistorico_SALARIOFAIXA = False
		Select Case supCreateRecordset(SQL, 0, glbDataBaseEmpresa, _
										glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
			Case False
				Select Case supCreateRecordset("INSERT INTO SALARIOFAIXA_HISTORICO" & " SELECT " & BuscaStringCampos("SALARIOFAIXA_HISTORICO") & " FROM SALARIOFAIXA", 0, glbDataBaseEmpresa, _
														glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, _
														glbPlataforma)
					Case False
						SalvaHistorico_SALARIOFAIXA = True
					Case Else
				End Select
			Case Else
		End Select
	End Function
	
	
	
	''' <summary>
	''' Snapshots one month of COTACAO quotes for the current company into COTACAO_HISTORICO,
	''' tagging each with glbDtRef.
	''' </summary>
	Private Function SalvaHistorico_COTACAO() As Boolean
		Dim SQL As String = "DELETE FROM COTACAO_HISTORICO "
		SalvaHistorico_COTACAO = False
        ' The delete covers a month-long window of dtReferencia from glbDtRef, using the same
        ' day-before-next-month end as the calendar snapshot, and is limited to glbCdEmpresa.
        SQL = SQL & " WHERE  dtReferencia BETWEEN #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
        SQL = SQL & " AND cdEmpresa = " & CInt(glbCdEmpresa)
		
		Select Case supCreateRecordset(SQL, 0, glbDatabase, _
										glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, _
										glbPlataforma)
			Case False
				SQL = "INSERT INTO COTACAO_HISTORICO"
                SQL = SQL & " SELECT " & CInt(glbCdEmpresa) & " as cdEmpresa"
				SQL = SQL & "      ,cdIndicador"
				SQL = SQL & "      ,CdMotivo"
				SQL = SQL & "      ,DtCotacao"
				SQL = SQL & "      ,VlCotacao"
				' Every copied quote gets glbDtRef as DtReferencia, which lies inside the window
				' the delete clears, so a rerun removes the earlier copy.
				SQL = SQL & ",#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# as DtReferencia FROM COTACAO"
                ' Quotes are chosen by DtCotacao inside the same window, so quotes dated before
                ' glbDtRef in its month are not copied.
                SQL = SQL & " WHERE  DtCotacao BETWEEN #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
				
				Select Case supCreateRecordset(SQL, 0, glbDatabase, _
												glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, _
												glbPlataforma)
					Case False
						SalvaHistorico_COTACAO = True
					Case Else
				End Select
				
			Case Else
		End Select
	End Function
End Class
