' Prepares the ES payroll-to-accounting integration. It makes sure the ICMovimento_ES work table
' exists with its current primary key, checks that pension funds in use have a TCES fund type, and
' emits type 11 records either as '@'-separated lines in an open file or through
' funIntGestaoPessoal. Init must run first, because it stores the competence date, movement date,
' file number, integration type and calculation type in fields that Critica and GeraRegistro11
' read. GeraMovimentoContabilES is the accounting path: for a competence earlier than the active
' exercise it builds synthetic ICMovimento rows, runs the report builders and then removes those
' rows. All queries share the single locContainerIC field, and each step replaces it with a fresh
' container.
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.clsContainer
Imports GP.Calculo
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods

Imports SUControls

Partial Public Class clsTriggerTCEES_GPCP
	Implements clsTriggerTCE_GPCP
	''' <summary>
	''' The competence and movement dates, file number, integration type, calculation type and
	''' company UF are filled by Init and read by the later trigger methods; they stay empty or zero
	''' until Init runs.
	''' </summary>
	Private glfdtMovimento As String = ""
	Private glfdtCompetencia As String = ""
	Private locContainerIC_lazy As SULibrary.clsContainer
	Private glfNrArquivo As Short
	Private glfTipoIntegracao As String = ""
	Private glfUFEmpresa As String = ""
	Private glfTpCalculo As Short
	Private locMovimentoContabilidade() As TypMovimentoContabilidade
	Private locContainerICTipo_lazy As SULibrary.clsContainer
	Private locVerbas As String = ""
	Private locVerbaFGTS As Short
	''' <summary>
	''' Name of the work table passed to zzzGeraICMovimentoSintetico; a new name is built on every
	''' GeraMovimentoContabilES call.
	''' </summary>
	Private locNomeTabelaTemp As String = ""

	''' <summary>
	''' Shared container for every query in this class; the getter creates an empty container on
	''' first read, so after a method sets it to Nothing the next read gets a new one instead of
	''' failing.
	''' </summary>
	Private Property locContainerIC As SULibrary.clsContainer
		Get
			If locContainerIC_lazy Is Nothing Then
				locContainerIC_lazy = New SULibrary.clsContainer
			End If
			Return locContainerIC_lazy
		End Get
		Set(value As SULibrary.clsContainer)
			locContainerIC_lazy = value
		End Set
	End Property

	Private Property locContainerICTipo As SULibrary.clsContainer
		Get
			If locContainerICTipo_lazy Is Nothing Then
				locContainerICTipo_lazy = New SULibrary.clsContainer
			End If
			Return locContainerICTipo_lazy
		End Get
		Set(value As SULibrary.clsContainer)
			locContainerICTipo_lazy = value
		End Set
	End Property

	'Verifica se existe a tabela ICMovimento_ES e cria caso ela não exista.
	Function CriaTabela_ICMovimento_ES() As Boolean
		' Starts False so that a failed CREATE TABLE, which jumps to SAI, reports failure to the
		' caller.
		CriaTabela_ICMovimento_ES = False
		' AuditaBaseDados is asked whether ICMovimento_ES exists in the GP base; when it does not,
		' the full table is created, and when it does, only its primary key is rebuilt.
		If Not AuditaBaseDados("GP", "ICMovimento_ES", " ", " ", 0) Then
			glbSQL = " CREATE TABLE [dbo].[ICMovimento_ES]("
			glbSQL = glbSQL & "   [cdTipoIntegracao]   [smallint] NOT NULL,"
			glbSQL = glbSQL & "   [dtLancamento] [datetime] NOT NULL,"
			glbSQL = glbSQL & "   [dtMovimento] [datetime] NOT NULL,"
			glbSQL = glbSQL & "   [cdTipoRegistro] [smallint] NOT NULL,"
			glbSQL = glbSQL & "   [cdContaContabil] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdDespesa] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdFornecedor] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdUnidadeFinanceira] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdObjetoDespesa] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdContaExercicioAPagar] [int] NOT  NULL,"
			glbSQL = glbSQL & "   [cdBancoCaixa] [int] NOT NULL,"
			glbSQL = glbSQL & "   [vlMovimento] [float] NOT NULL,"
			glbSQL = glbSQL & "   [cdFonteRecurso] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdContraFonteRecurso] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdCentroCusto] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdFornecedorRetencao] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdUnidadeGestora] [int] NOT NULL,"
			glbSQL = glbSQL & "   [CDCONVENIO] [int] NOT NULL,"
			glbSQL = glbSQL & "   [idEducacao] [int] NOT NULL,"
			glbSQL = glbSQL & "   [nrContrato] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdAplicacao] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdTCE] [int] NOT NULL,"
			glbSQL = glbSQL & "   [cdRegimePrevidenciario] [smallint] NOT NULL,"
			glbSQL = glbSQL & "   [vlPercContribuicao] [float] NOT NULL,"
			glbSQL = glbSQL & "   [vlBaseCalculo] [float] NOT NULL,"
			' The primary key spans eleven columns, including the contribution percentage,
			' application and retention supplier, so two rows for the same account, expense and
			' supplier stay distinct when any of these differ.
			glbSQL = glbSQL & "   CONSTRAINT [PK_ICMovimento_ES1] PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "   ("
			glbSQL = glbSQL & "   [cdTipoIntegracao] ASC,"
			glbSQL = glbSQL & "   [dtLancamento] ASC,"
			glbSQL = glbSQL & "   [dtMovimento] ASC,"
			glbSQL = glbSQL & "   [cdTipoRegistro] ASC,"
			glbSQL = glbSQL & "   [cdContaContabil] ASC,"
			glbSQL = glbSQL & "   [cdDespesa] ASC,"
			glbSQL = glbSQL & "   [cdFornecedor] ASC,"
			glbSQL = glbSQL & "   [cdRegimePrevidenciario] ASC,"
			glbSQL = glbSQL & "   [vlPercContribuicao] Asc,"
			glbSQL = glbSQL & "   [cdAplicacao] asc,"
               glbSQL = glbSQL & "   [cdFornecedorRetencao] asc"


               glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 95) ON [PRIMARY]"

			' This parenthesis closes the column list opened by CREATE TABLE; the one before WITH
			' closes only the key column list.
			glbSQL = glbSQL & ") ON [PRIMARY]"

			' Success jumps to RETIRA_TRANSACAO to return True; failure jumps past it so the
			' function returns False.
			If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsDynamic, glbPlataforma) = True Then
				GoTo RETIRA_TRANSACAO
			Else
				GoTo SAI
			End If

		Else
			Dim dbNomeLink As String = ""
			dbNomeLink = TraduzBancoDadosINI(glbCdEmpresa, "")
			'Aplica na tabela local
			glbSQL = "   [cdTipoIntegracao] ASC, "
			glbSQL = glbSQL & "   [dtLancamento] ASC,"
			glbSQL = glbSQL & "   [dtMovimento] ASC,"
			glbSQL = glbSQL & "   [cdTipoRegistro] ASC,"
			glbSQL = glbSQL & "   [cdContaContabil] ASC,"
			glbSQL = glbSQL & "   [cdDespesa] ASC,"
			glbSQL = glbSQL & "   [cdFornecedor] ASC,"
			glbSQL = glbSQL & "   [cdRegimePrevidenciario] ASC,"
			glbSQL = glbSQL & "   [vlPercContribuicao] Asc,"
			glbSQL = glbSQL & "   [cdAplicacao] asc,"
               glbSQL = glbSQL & "   [cdFornecedorRetencao] asc"

               ' Receives the old key name PK_ICMovimento_ES and the new name PK_ICMovimento_ES1;
               ' its result is not checked, so this branch always returns True.
               zzzfunRemoveAlteraPKTabela(dbNomeLink, "ICMovimento_ES", "PK_ICMovimento_ES", "PK_ICMovimento_ES1", glbSQL)
		End If


RETIRA_TRANSACAO:
		CriaTabela_ICMovimento_ES = True
SAI:
	End Function
	Function GeraMovimentoContabilES(ByVal parDataCompetencia As String) As Boolean
           Dim vld As String = ""
           GeraMovimentoContabilES = False

           ' On Error GoTo 0 turns off any error handler, so a runtime error here propagates to
           ' the caller instead of reaching ROLLBACK.
           On Error GoTo 0
           vld = ""
           If CriaTabela_ICMovimento_ES() = False Then
               GoTo ROLLBACK
           End If

           ' The timer value formatted to six digits follows workCont, so calls made at different
           ' timer values get different work table names.
           locNomeTabelaTemp = "workCont" & Format6(Timer6(), "000000", 0, 0)

           ' Reads the active exercise from ICTipo; if the load fails nothing is generated and the
           ' function returns False without a rollback.
           glbSQL = " SELECT nrMesExercicio, nrAnoExercicio FROM ICTipo WHERE INSITUACAO = 'A'"
           locContainerIC = New clsContainer
           If locContainerIC.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False) = True Then
               ' vld is the first day of the active exercise month as YYYYMMDD; for example, year
               ' 2024 and month 3 give 20240301. Both sides are eight-digit strings, so the string
               ' comparison below orders them by date.
               vld = locContainerIC.FieldByName("nrAnoExercicio").asString & Format6(locContainerIC.FieldByName("nrMesExercicio").asInteger, "00", 0, 0) & "01"
               ' Only a competence before the active exercise month, such as 20240101 < 20240301,
               ' gets synthetic movement. Its range ends one month later minus one day, which is
               ' 01/31/2024 for a competence of 01/01/2024.
               If Format6(parDataCompetencia, "YYYYMMDD", 0, 0) < vld Then
                   Call zzzGeraICMovimentoSintetico(locNomeTabelaTemp, 1, parDataCompetencia, _
                                                    parDataCompetencia, DateAdd6("D", -1, DateAdd6("M", 1, parDataCompetencia)), _
                                                    1, 9)
                   Call zzzIntegracaoGPCP(parDataCompetencia)
               End If


               ' The type 11 and 12 report builders run for every competence, and a failure of
               ' either one rolls back.
               If GeraRegistro11_Relatorio(parDataCompetencia) = False Then
                   GoTo ROLLBACK
               End If

               If GeraRegistro12_Relatorio(parDataCompetencia, True) = False Then
                   GoTo ROLLBACK
               End If

               ' Same test as above, so zzzDeletaRegistrosICMovimentoArquivo is called for the
               ' competence only when synthetic rows were generated for it.
               If Format6(parDataCompetencia, "YYYYMMDD", 0, 0) < vld Then
                   Call zzzDeletaRegistrosICMovimentoArquivo(parDataCompetencia)
               End If
               GeraMovimentoContabilES = True


           End If
           GoTo SAI


RETIRA_TRANSACAO:

ROLLBACK:
           supRollback()
SAI:

       End Function
	''' <summary>
	''' Returns an empty string when the pension fund setup passes; otherwise it returns a message
	''' or a comma-separated list of fund codes without a TCES fund type. A failed load of the first
	''' query also returns an empty string.
	''' </summary>
	Private Function Critica() As String Implements clsTriggerTCE_GPCP.Critica
           Dim Cid As String = ""
           Critica = ""

           glbSQL = " Select top 1 tcfp.*"
           glbSQL = glbSQL & "      from TCES_FUNDO_PREVIDENCIA TCFP "
           locContainerIC = New clsContainer
           If locContainerIC.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False) = False Then
           Else
               ' An empty TCES_FUNDO_PREVIDENCIA table is reported with a fixed message, and no
               ' further checks run.
               If locContainerIC.EOF = True Then
                   Cid = "Não existe parametrização dos fundos de previdência."
                   Critica = Cid
               Else
                   glbSQL = " Select distinct tfp.cdFundoPrevidencia, tfp.dsFundoPrevidencia , coalesce(TCFP.CD_TIPO_FUNDO ,0) as cd_tipo_fundo"
                   glbSQL = glbSQL & "      from TIPOFUNDOPREVIDENCIA  TFP"
                   glbSQL = glbSQL & "      left join TCES_FUNDO_PREVIDENCIA  TCFP on (tcfp.CD_FUNDO_PREVIDENCIA = tfp.cdFundoPrevidencia )"
                   glbSQL = glbSQL & "      LEFT JOIN historicofundoprevidencia HFP ON ( tfp.cdFundoPrevidencia = hfp.cdFundoPrevidencia  )"
                   ' The fund history must overlap the competence month: it starts on or before
                   ' the month's last day, and it ends on or after the competence date or is open.
                   ' For 02/01/2024 the upper bound is 03/01/2024 minus one day, 02/29/2024.
                   ' Filtering on hfp in WHERE drops funds that have no history row despite the
                   ' LEFT JOIN.
                   glbSQL = glbSQL & "      WHERE  hfp.dtinicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("M", 1, Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0))), "MM/DD/YYYY", 0, 0) & "# and (hfp.dtfim is null or hfp.dtFim >= #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#)"
                   ' coalesce turns a missing TCES row (NULL from the left join) and a stored type
                   ' of 0 into the same 0, so both count as unmapped.
                   glbSQL = glbSQL & "      and coalesce(TCFP.CD_TIPO_FUNDO , 0) = 0"
                   glbSQL = glbSQL & "      order by tfp.cdFundoPrevidencia"
                   locContainerIC = New clsContainer
                   If locContainerIC.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False) = False Then GoTo SAI
                   Do Until locContainerIC.EOF
                       ' The separator is added only once a code is present, giving "3, 7" with no
                       ' leading comma.
                       If Trim(Cid) <> "" Then
                           Cid = Cid & ", "
                       End If
                       Cid = Cid & locContainerIC.FieldByName("cdFundoPrevidencia").AsString
                       locContainerIC.MoveNext
                   Loop

                   ' Unmapped funds with current history are returned at once; the movement check
                   ' below runs only when that list is empty.
                   If Trim(Cid) <> "" Then
                       Critica = Cid
                       Exit Function
                   End If

                   ' The second pass finds funds reached through the competence's ICMovimento
                   ' rows. It keeps employees whose link has tpinss 'E', events with cdReferencia
                   ' 0, expense type 2, and a verba equal to the destination mapped from the
                   ' fund's cdverbadescfolha under link 0. With no DISTINCT, a code repeats once
                   ' per matching row.
                   glbSQL = " Select tfp.cdFundoPrevidencia "
                   glbSQL = glbSQL & "      from icmovimento ICM"
                   glbSQL = glbSQL & "      left join icevento ICEV on (icev.cdevento = icm.cdverba  )"
                   glbSQL = glbSQL & "      left join funcionario f on  (f.cdmatricula = icm.cdmatricula and f.sqcontrato = icm.sqcontrato)"
                   glbSQL = glbSQL & "      left join VINCULOEMPREGATICIO  VE on (VE.cdvinculoempregaticio = f.cdvinculoempregaticio )"
                   glbSQL = glbSQL & "      left join historicofundoprevidencia  HFP on (HFP.cdMatricula = f.cdmatricula and hfp.sqcontrato= f.sqcontrato)"
                   glbSQL = glbSQL & "      left join fichafinanceira ff on  (ff.cdmatricula = icm.cdmatricula and ff.sqcontrato = icm.sqcontrato and ff.tpCalculo = icm.tpCalculo and ff.dtcompetencia = icm.dtlancamento and  ff.cdverba = icm.cdverba)"
                   glbSQL = glbSQL & "      left join tipofundoprevidencia TFP on (tfp.cdFundoPrevidencia = hfp.cdFundoPrevidencia )"
                   glbSQL = glbSQL & "      left join TCES_FUNDO_PREVIDENCIA TCFP on (tfp.cdFundoPrevidencia = TCFP.cd_Fundo_Previdencia ) "
                   glbSQL = glbSQL & "      where icm.dtlancamento = #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
                   glbSQL = glbSQL & "       and  icev.nranoexercicio = " & Format6(glfdtCompetencia, "YYYY", 0, 0) & "  and icev.nrmesexercicio = " & Format6(glfdtCompetencia, "MM", 0, 0)
                   glbSQL = glbSQL & "      and hfp.dtinicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("M", 1, Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0))), "MM/DD/YYYY", 0, 0) & "# and (hfp.dtfim is null or hfp.dtFim >= #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#)"
                   glbSQL = glbSQL & "      and ve.tpinss = 'E'"
                   glbSQL = glbSQL & "      and icev.cdReferencia  = 0"
                   glbSQL = glbSQL & "      and icm.cdTipoDespesa = 2"
                   ' The scalar subquery must yield at most one cdVerbaDestino per origin verba,
                   ' or the database raises an error.
                   glbSQL = glbSQL & "      AND ICM.CDVERBA = ( Select cdVerbaDestino from vinculoempregaticioverba"
                   glbSQL = glbSQL & "                                       Where cdVinculoEmpregaticio = 0"
                   glbSQL = glbSQL & "                                       and cdverbaorigem = TFP.cdverbadescfolha )"
                   glbSQL = glbSQL & "      AND coalesce(TCFP.cd_tipo_Fundo, 0) = 0  "
                   locContainerIC = New clsContainer
                   If locContainerIC.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False) = False Then GoTo SAI
                   Do Until locContainerIC.EOF
                       If Trim(Cid) <> "" Then
                           Cid = Cid & ", "
                       End If
                       Cid = Cid & locContainerIC.FieldByName("cdFundoPrevidencia").AsString
                       locContainerIC.MoveNext
                   Loop
                   ' Cleared here; the lazy getter supplies a new container on the next use.
                   locContainerIC = Nothing

                   ' Cid is empty when no movement matched, so the function then returns an empty
                   ' string.
                   Critica = Cid
                   Exit Function
               End If
           End If

SAI:
       End Function
       Private Function HabilitaMenuES() As Boolean Implements clsTriggerTCE_GPCP.HabilitaMenuES
           ' Always returns True, whatever the stored state and whether or not Init has run.
           HabilitaMenuES = True

       End Function
       ''' <summary>
       ''' Must run before Critica and GeraRegistro11. It copies the ByRef arguments into fields
       ''' without writing back to them, and it looks up the company UF passed to
       ''' funIntGestaoPessoal.
       ''' </summary>
       Private Sub Init(ByRef pardtCompetencia As String, ByRef parnrArquivo As Short, ByRef pardtMovimento As String, ByRef parTipoIntegracao As String, ByRef partpCalculo As Short) Implements clsTriggerTCE_GPCP.Init
           glfdtCompetencia = pardtCompetencia
           glfNrArquivo = parnrArquivo
           glfdtMovimento = pardtMovimento
           glfTipoIntegracao = parTipoIntegracao
           glfTpCalculo = partpCalculo
           glfUFEmpresa = RetornaSiglaUFEmpresa()

           ' The Boolean result is ignored, so a failure to create or rekey the table shows only
           ' when later queries use it.
           CriaTabela_ICMovimento_ES()

       End Sub
       ''' <summary>
       ''' Builds the type 11 rows through GeraRegistro11_Relatorio for the stored competence, then
       ''' reads them back from ICMovimento_ES and emits each one. Returns True only after the loop
       ''' finishes.
       ''' </summary>
       Public Function GeraRegistro11() As Boolean Implements clsTriggerTCE_GPCP.GeraRegistro11
           Dim wLinha As String = ""
           GeraRegistro11 = False


           locContainerIC = New clsContainer

           ' On failure the transaction is rolled back here and the function returns False; the
           ' ROLLBACK label itself does no further work.
           If GeraRegistro11_Relatorio(glfdtCompetencia) = False Then
               supRollback()
               GoTo ROLLBACK
           End If

           locContainerIC = Nothing

           locContainerIC = New clsContainer

           ' Aliases rename the percentage, base and amount columns to VLCOMPLEMENTO, TOTALBC and
           ' TOTAL, the names read below.
           glbSQL = " SELECT "
           glbSQL = glbSQL & " cdContaContabil, cdDespesa,  CDFORNECEDOR ,  vlPercContribuicao as VLCOMPLEMENTO, vlBaseCalculo as TOTALBC, VlMovimento as TOTAL,"
           glbSQL = glbSQL & "  cdUnidadeGestora, CDFORNECEDORRetencao, cdCentroCusto , cdFonteRecurso, cdContaExercicioAPagar,"
           glbSQL = glbSQL & " cdUnidadeFinanceira, cdObjetoDespesa, cdBancoCaixa, cdRegimePrevidenciario, cdAplicacao "
           glbSQL = glbSQL & " FROM ICMovimento_ES  "

           glbSQL = glbSQL & " WHERE "
           ' Filters on integration type 1, the stored competence and movement dates, and record
           ' type 11, which are the four leading columns of the ICMovimento_ES key.
           glbSQL = glbSQL & " cdTipoIntegracao = 1 "

           glbSQL = glbSQL & " AND dtLancamento = #" & Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "# "
           glbSQL = glbSQL & " AND dtMovimento = #" & Format6(glfdtMovimento, "MM/DD/YYYY", 0, 0) & "# "
           glbSQL = glbSQL & " AND cdTipoRegistro = 11 "


           locContainerIC = New clsContainer
           If locContainerIC.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False) = False Then GoTo ROLLBACK
           Do Until locContainerIC.EOF

               ' Integration type A writes one '@'-separated text line per row to file number
               ' glfNrArquivo, which must already be open; any other type passes the values to
               ' funIntGestaoPessoal.
               If glfTipoIntegracao = "A" Then
                   ' Field order follows the arguments passed to funIntGestaoPessoal below, except
                   ' that fixed zeros replace the account and the retention supplier, and the
                   ' percentage and base come in the opposite order. TOTAL and the base use two
                   ' decimals, and the percentage uses four.
                   wLinha = glfdtMovimento
                   wLinha = wLinha & "@" & "11"
                   wLinha = wLinha & "@" & "1"
                   wLinha = wLinha & "@" & "0"
                   wLinha = wLinha & "@" & locContainerIC.FieldByName("cdDespesa").asInteger
                   wLinha = wLinha & "@" & locContainerIC.FieldByName("CDFORNECEDOR").asInteger
                   wLinha = wLinha & "@" & locContainerIC.FieldByName("cdUnidadeFinanceira").asInteger
                   wLinha = wLinha & "@" & locContainerIC.FieldByName("cdObjetoDespesa").asInteger
                   wLinha = wLinha & "@" & locContainerIC.FieldByName("cdContaExercicioAPagar").asInteger
                   wLinha = wLinha & "@" & locContainerIC.FieldByName("cdBancoCaixa").asInteger
                   wLinha = wLinha & "@" & funFormataValor(locContainerIC.FieldByName("TOTAL").asCurrency, 2)
                   wLinha = wLinha & "@" & locContainerIC.FieldByName("cdFonteRecurso").asInteger
                   wLinha = wLinha & "@" & "0"
                   wLinha = wLinha & "@" & locContainerIC.FieldByName("cdCentroCusto").asInteger
                   wLinha = wLinha & "@" & "0"
                   wLinha = wLinha & "@" & locContainerIC.FieldByName("cdUnidadeGestora").asInteger
                   wLinha = wLinha & "@" & Space(1)
                   wLinha = wLinha & "@" & "0"
                   wLinha = wLinha & "@" & Space(1)
                   wLinha = wLinha & "@" & locContainerIC.FieldByName("CdAplicacao").asString
                   wLinha = wLinha & "@" & "0"
                   wLinha = wLinha & "@" & locContainerIC.FieldByName("cdRegimePrevidenciario").asInteger
                   wLinha = wLinha & "@" & funFormataValor(locContainerIC.FieldByName("VLCOMPLEMENTO").asCurrency, 4)
                   wLinha = wLinha & "@" & funFormataValor(locContainerIC.FieldByName("TOTALBC").asCurrency, 2)
                   ' The trailing '@' ends the line with a separator after the last field.
                   wLinha = wLinha & "@"

                   FilePrintLine6(glfNrArquivo, wLinha)

               Else
                   ' CDate6 converts the stored movement date string. cdCentroCusto is a NOT NULL
                   ' int column, so its string form converts with CDbl. glfUFEmpresa from Init is
                   ' passed last.
                   Call funIntGestaoPessoal(CDate6(glfdtMovimento), 11, 1, _
                               locContainerIC.FieldByName("cdContaContabil").AsString, _
                               locContainerIC.FieldByName("cdDespesa").AsString, _
                               locContainerIC.FieldByName("CDFORNECEDOR").AsString, _
                               locContainerIC.FieldByName("cdUnidadeFinanceira").AsInteger, _
                               locContainerIC.FieldByName("cdObjetoDespesa").AsInteger, _
                               locContainerIC.FieldByName("cdContaExercicioAPagar").AsString, _
                               locContainerIC.FieldByName("cdBancoCaixa").AsString, _
                               locContainerIC.FieldByName("TOTAL").AsCurrency, _
                                locContainerIC.FieldByName("cdFonteRecurso").AsInteger, _
                                0, _
                                CDbl(locContainerIC.FieldByName("cdCentroCusto").AsString), _
                                locContainerIC.FieldByName("CDFORNECEDORRetencao").AsString, _
                                locContainerIC.FieldByName("cdUnidadeGestora").AsString, _
                                Space(1), _
                                0, _
                                Space(1), _
                                locContainerIC.FieldByName("CdAplicacao").AsString, _
                                "0", _
                                locContainerIC.FieldByName("cdRegimePrevidenciario").AsInteger, _
                                locContainerIC.FieldByName("TOTALBC").AsCurrency, _
                                locContainerIC.FieldByName("VLCOMPLEMENTO").AsCurrency, glfUFEmpresa)

               End If



               ' Advances the cursor; without it EOF is never reached and the loop repeats the
               ' same row.
               locContainerIC.MoveNext()
           Loop

           ' Releases the result set. A failed load instead jumps to ROLLBACK, leaving the result
           ' False with no rollback call.
           locContainerIC = Nothing

           GeraRegistro11 = True

RETIRA_TRANSACAO:

ROLLBACK:

       End Function

   End Class
