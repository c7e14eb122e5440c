' Seeds two configuration tables with fixed rows. funCriaCamposQuery58 through
' funCriaCamposQuery61 each write the field list of one query number into FD_FormataCampoQuery: an
' ordinal, a column name, a user label and a type code. funCriaFormataDocQueryCertidaoLicPremio
' links document type 7, number 9 to a list of query numbers in FD_FormataDocumentoQuery. Every
' function follows the same pattern: open a clsContainerDB on the table over glbDataBaseODBC,
' switch it to insert, fill its Data container row by row, release the container reference, then
' call Executar. Any exception is shown to the user, and the function then returns False.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Module modCAMPOSFD
	
	'** Tabela de Campos da Query
	
	'Função : Rotina de criação das queries
	'Parâmetro Saída  : Cria registros no BD
	Private Function funCriaCamposQuery61() As Boolean
		
		Try
			
			Dim objContainerDB As GP.clsContainerDB
			Dim objContainer As SULibrary.clsContainer
			
			Dim nrQuery As Integer
			' Declared as Short and raised by one before each row, so the ordinal follows
			' insertion order and needs no manual renumbering when a block is added or removed.
			Dim nrCampo As Short
			
			objContainerDB = New GP.clsContainerDB()
			
			' Binds the container to FD_FormataCampoQuery through the shared ODBC connection in
			' glbDataBaseODBC. The third argument is passed through unchanged.
			objContainerDB.InicializarDB("FD_FormataCampoQuery", glbDataBaseODBC, 2)
			
			' With the insert service set, Executar writes the buffered rows as new records
			' instead of updating existing ones.
			objContainerDB.Servico = GP.enumContainerDBServico.enuinsert
			
			nrCampo = 0
			
			objContainer = objContainerDB.Data
			
			' The first row is appended only when the container is empty, so the first field block
			' needs no Insert of its own. If the container already holds rows, that first block
			' fills whichever row is current.
			If objContainer.Count = 0 Then objContainer.Insert()
			nrQuery = 61
			
			' Trace: nrCampo goes 0 to 1 for dsTipoMovimento, then 2 for dsPeriodoMovimento, then
			' 3 for dsTempoMovimento.
			nrCampo = nrCampo + 1
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dsTipoMovimento"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Descrição do Tempo de Serviço Adicional e Redução"
			objContainer.get_FieldByName("tpCampo").AsInteger = 10
			
			nrCampo = nrCampo + 1
			' Each later block starts with Insert so that the assignments that follow fill a new
			' row and do not overwrite the previous one.
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dsPeriodoMovimento"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Período do Tempo de Serviço Adicional e Redução"
			objContainer.get_FieldByName("tpCampo").AsInteger = 10
			
			nrCampo = nrCampo + 1
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dsTempoMovimento"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Contagem do Tempo de Serviço Adicional e Redução"
			objContainer.get_FieldByName("tpCampo").AsInteger = 10
			
			' Only the local reference is dropped here. The rows stay buffered in objContainerDB
			' until Executar runs.
			objContainer = Nothing
			
			' The function returns Executar's result. If anything above throws, the result is
			' never assigned and the function returns the Boolean default, False.
			funCriaCamposQuery61 = objContainerDB.Executar
			
		Catch ex As Exception 
			' Inside a Catch block VB sets Err from the exception, so the translated message
			' describes this failure. The error is shown as a critical box and is not rethrown, so
			' callers see only the False result.
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
			
		End Try
		
	End Function
	
	'Função : Rotina de criação das queries
	'Parâmetro Saída  : Cria registros no BD
	Private Function funCriaCamposQuery60() As Boolean
		
		Try
			
			Dim objContainerDB As GP.clsContainerDB
			Dim objContainer As SULibrary.clsContainer
			
			Dim nrQuery As Integer
			Dim nrCampo As Short
			
			objContainerDB = New GP.clsContainerDB()
			
			objContainerDB.InicializarDB("FD_FormataCampoQuery", glbDataBaseODBC, 2)
			
			objContainerDB.Servico = GP.enumContainerDBServico.enuinsert
			
			nrCampo = 0
			
			objContainer = objContainerDB.Data
			
			' Same empty-container rule as the other routines: only the first row relies on this
			' Insert.
			If objContainer.Count = 0 Then objContainer.Insert()
			nrQuery = 60
			
			' Trace: nrCampo becomes 1 for dtInicioValidade, 2 for dtAnoDocumentoLegal and 3 for
			' nrDocumentoLegal.
			nrCampo = nrCampo + 1
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dtInicioValidade"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Data de Movimento do Ato"
			objContainer.get_FieldByName("tpCampo").AsInteger = 8
			
			nrCampo = nrCampo + 1
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dtAnoDocumentoLegal"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Ano do Documento"
			objContainer.get_FieldByName("tpCampo").AsInteger = 4
			
			nrCampo = nrCampo + 1
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "nrDocumentoLegal"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Número do Documento"
			objContainer.get_FieldByName("tpCampo").AsInteger = 10
			
			objContainer = Nothing
			
			' Returns Executar's result. If an exception is raised it stays False.
			funCriaCamposQuery60 = objContainerDB.Executar
			
		Catch ex As Exception 
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
			
		End Try
		
	End Function
	
	'Função : Rotina de criação das queries
	'Parâmetro Saída  : Cria registros no BD
	Private Function funCriaCamposQuery59() As Boolean
		
		Try
			
			Dim objContainerDB As GP.clsContainerDB
			Dim objContainer As SULibrary.clsContainer
			
			Dim nrQuery As Integer
			Dim nrCampo As Short
			
			objContainerDB = New GP.clsContainerDB()
			
			objContainerDB.InicializarDB("FD_FormataCampoQuery", glbDataBaseODBC, 2)
			
			objContainerDB.Servico = GP.enumContainerDBServico.enuinsert
			
			nrCampo = 0
			
			objContainer = objContainerDB.Data
			
			If objContainer.Count = 0 Then objContainer.Insert()
			nrQuery = 59
			
			' nrCampo becomes 1 here and 2 for dsFaixaTempo.
			nrCampo = nrCampo + 1
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "cdFaixaTempo"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Código da Faixa de Tempo"
			objContainer.get_FieldByName("tpCampo").AsInteger = 4
			
			nrCampo = nrCampo + 1
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dsFaixaTempo"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Descrição da Faixa de Tempo"
			objContainer.get_FieldByName("tpCampo").AsInteger = 10
			
			objContainer = Nothing
			
			' Returns Executar's result. On an exception it stays False.
			funCriaCamposQuery59 = objContainerDB.Executar
			
		Catch ex As Exception 
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
			
		End Try
		
	End Function
	
	'Função : Rotina de criação das queries
	'Parâmetro Saída  : Cria registros no BD
	Private Function funCriaCamposQuery58() As Boolean
		
		Try
			
			Dim objContainerDB As GP.clsContainerDB
			Dim objContainer As SULibrary.clsContainer
			
			Dim nrQuery As Integer
			Dim nrCampo As Short
			
			objContainerDB = New GP.clsContainerDB()
			
			objContainerDB.InicializarDB("FD_FormataCampoQuery", glbDataBaseODBC, 2)
			
			objContainerDB.Servico = GP.enumContainerDBServico.enuinsert
			
			nrCampo = 0
			
			objContainer = objContainerDB.Data
			
			If objContainer.Count = 0 Then objContainer.Insert()
			nrQuery = 58
			
			' Trace: dtPeriodoInicial gets 1, dtPeriodoFinal 2, the worked-day trio 3 to 5 and the
			' absence trio 6 to 8.
			nrCampo = nrCampo + 1
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dtPeriodoInicial"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Data de Período Inicial"
			objContainer.get_FieldByName("tpCampo").AsInteger = 8
			
			nrCampo = nrCampo + 1
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dtPeriodoFinal"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Data de Período Final"
			objContainer.get_FieldByName("tpCampo").AsInteger = 8
			
			nrCampo = nrCampo + 1
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			' Column names are stored exactly as written, including their capitalisation, so any
			' later lookup by nmCampo must match that spelling.
			objContainer.get_FieldByName("nmCampo").AsString = "NrDiasTrabalhados"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Número de Dias Trabalhados"
			objContainer.get_FieldByName("tpCampo").AsInteger = 4
			
			nrCampo = nrCampo + 1
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dsNrDiasTrabalhados"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Número de Dias Trabalhados (por extenso)"
			objContainer.get_FieldByName("tpCampo").AsInteger = 10
			
			' The years/months/days variant goes right after the spelled-out text, and the absence
			' trio repeats this same order.
			nrCampo = nrCampo + 1
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dsNrDiasTrabalhadosdet"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Número de Dias Trabalhados (Anos,Meses,Dias)"
			objContainer.get_FieldByName("tpCampo").AsInteger = 10
			
			nrCampo = nrCampo + 1
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "NrDiasAusencia"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Número de Dias de Ausência"
			objContainer.get_FieldByName("tpCampo").AsInteger = 4
			
			nrCampo = nrCampo + 1
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dsNrDiasAusencia"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Número de Dias de Ausência (por extenso)"
			objContainer.get_FieldByName("tpCampo").AsInteger = 10
			
			nrCampo = nrCampo + 1
			objContainer.Insert()
			objContainer.get_FieldByName("nrQuery").AsInteger = nrQuery
			objContainer.get_FieldByName("nrCampo").AsInteger = nrCampo
			objContainer.get_FieldByName("nmCampo").AsString = "dsNrDiasAusenciaDet"
			objContainer.get_FieldByName("dsCampoUsuario").AsString = "Número de Dias de Ausência (Anos,Meses,Dias)"
			objContainer.get_FieldByName("tpCampo").AsInteger = 10
			
			objContainer = Nothing
			
			' Returns Executar's result. On an exception it stays False.
			funCriaCamposQuery58 = objContainerDB.Executar
			
		Catch ex As Exception 
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
			
		End Try
		
	End Function
	
	'Função : Rotina de criação de pre formatado da query
	'        : Define ordem de nomes de campos da query
	'Parâmetro Saída  : Cria registros no BD
	'                 : Informa duas variáveis conforme dados do certidão
	Private Function funCriaFormataDocQueryCertidaoLicPremio() As Boolean
		
		' These are declared outside the Try, unlike in the field routines, so objContainerDB can
		' still be released after Executar inside the same block.
		Dim objContainerDB As GP.clsContainerDB
		Dim objContainer As SULibrary.clsContainer
		Dim cdTipoDocumento As Integer
		Dim nrDocumento As Integer
		
		Try
			
			objContainerDB = New GP.clsContainerDB()
			
			' Both keys are set once and copied into every row, so changing the target document
			' means editing only these two assignments.
			cdTipoDocumento = 7
			nrDocumento = 9
			
			' This targets FD_FormataDocumentoQuery, not the field table the other routines fill.
			objContainerDB.InicializarDB("FD_FormataDocumentoQuery", glbDataBaseODBC, 2)
			
			objContainerDB.Servico = enumContainerDBServico.enuinsert
			
			objContainer = objContainerDB.Data
			
			' As elsewhere, the first row is appended only when the container starts empty, and
			' each later row is opened by its own Insert.
			If objContainer.Count = 0 Then objContainer.Insert()
			
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			' The first three rows reference 58, 59 and 60, the queries whose field lists are
			' built by the routines above, followed by the lower-numbered ones.
			objContainer.get_FieldByName("nrQuery").AsInteger = 58
			' The same value 0 is repeated on every row. A query meant to return several records
			' would need a different value on its own row.
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 59
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 60
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			' From here on the query numbers ascend: 1, 2, 4, 6, then every number from 7 through
			' 20, then 23.
			objContainer.get_FieldByName("nrQuery").AsInteger = 1
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 2
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 4
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 6
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 7
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 8
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 9
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 10
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 11
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 12
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 13
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 14
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 15
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 16
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 17
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 18
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 19
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0

			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 20
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0

			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			objContainer.get_FieldByName("nrQuery").AsInteger = 23
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0

			objContainer.Insert()
			objContainer.get_FieldByName("cdTipoDocumento").AsInteger = cdTipoDocumento
			objContainer.get_FieldByName("nrDocumento").AsInteger = nrDocumento
			' The last row is query 44. A new query must get its own Insert block before the
			' container reference is released.
			objContainer.get_FieldByName("nrQuery").AsInteger = 44
			objContainer.get_FieldByName("inMultiplosRegistros").AsInteger = 0
			
			objContainer = Nothing

			' Returns Executar's result. On an exception it stays False.
			funCriaFormataDocQueryCertidaoLicPremio = objContainerDB.Executar
			' The container is released only on the success path. The Catch block leaves it for
			' the garbage collector.
			objContainerDB = Nothing
			
		Catch ex As Exception
			' Reports the translated error as a critical box and returns False without rethrowing.
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
		
	End Function
	
End Module
