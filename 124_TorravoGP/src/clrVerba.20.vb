' Checks whether a numeric payroll code, passed in as PVerba, is still referenced anywhere in the
' company database, and builds a readable list of the places that reference it. The single method
' runs one existence query per dependent table in a fixed order, hands the same recordset variable
' to each query, and adds a labelled line to the message for every query that returns at least one
' row. On the desktop, a notice panel is repainted before each query to show progress. If any
' query cannot be opened, the whole check stops and the caller gets Nothing instead of a list.
Imports SULibrary

Partial Public Class clrVerba
    Inherits SULibrary.SUControlador

	''' <summary>
	''' The result takes one of three forms. It is the header plus one line per referencing table
	''' when uses are found. It is the header alone when nothing references the code. It is Nothing
	''' when PVerba is not numeric or a query fails. PVerba has no declared type and is concatenated
	''' unquoted into every statement, so a value of 15 yields "... where cdVerba = 15". Only the
	''' presence of a row is tested, never its contents.
	''' </summary>
	Private Function VerificaIntegridade(ByVal PVerba) As String
        'SMS-1003 - Consiste Dependente ao Integrar Verba no Ponto Web
        Const cSQLDependenteVerba = "SELECT cdVerba from DependenteVerba where cdVerba = "
        Const cSQLFichaFinanceira = "SELECT cdVerba from FichaFinanceira where cdVerba = "
        Const cSQLInstalacaoDependente = "SELECT cdVerba from InstalacaoDependente where cdVerba = "
        Const cSQLMovimentoEmprestimo = "SELECT cdVerba from MovimentoEmprestimo where cdVerba = "
        Const cSQLMovimentoVariavel = "SELECT cdVerba from MovimentoVariavel where cdVerba = "
        Const cSQLMovimentoFixo = "SELECT cdVerba from MovimentoFixo where cdVerba = "
        Const cSQLVerbaAfastamento = "SELECT cdVerba from VerbaAfastamento where cdVerba = "
        ' The formula check compares cdConteudo rather than cdVerba and is completed by
        ' cSQLFormulaVerbaFinal. A formula line counts only if its tpLancamento is one of the
        ' listed values and its cdFormula is below 9000. A formula numbered 9000 or above that
        ' points to the code is not reported.
        Const cSQLFormulaVerba = "SELECT cdConteudo from BaseFormula where cdConteudo = "
        Const cSQLFormulaVerbaFinal = " and tpLancamento IN ('VM','VB','VI','QI','QM','VL','CP','CN') and cdFormula < 9000"
        Const cSQLIncidenciaCalculo = "SELECT cdVerba from IncidenciaCalculo where cdVerba = "
        ' This is a message label rather than a query, because the customization check goes
        ' through VerbaPersonalizada instead of a recordset.
        Const cMsgPersonalizacaoVerba = "   - Personalização Verba"
        Const cSQLTipoMedia = "SELECT * from TipoMedia where cdVerbaMedia = "
        Const cSQLTipoMediaIncidencia = "SELECT * from TipoMediaIncidencia where cdVerba = "
        Const cSQLHistoricoMedia = "SELECT * from HistoricoMedia where cdVerbaIncidencia = "
        Const cSQLInstalacaoCalendario = "SELECT * from InstalacaoCalendario where cdVerbaHorasDia = "
        Const cSQLContrachequeRelatorioCampo = "SELECT * from ContrachequeRelatorioCampo where cdVerba = "
        Const cSQLPosicaoCampoRelatorio = "SELECT * from PosicaoCampoRelatorio where cdVerba = "
        ' From here down, most constants end without a WHERE clause, and each call site appends
        ' its own filter with a leading space.
        Const cSQLVerbaContabil = "SELECT * FROM ICEventoVerba "
        Const cSQLVerbaVencimentoLiquido = "SELECT * FROM VerbaVencimentoLiquido "
        Const cSQLVinculoEmpregaticioVerba = "SELECT * from VinculoEmpregaticioVerba where cdVerbaDestino = "
        Const cSQLTipoEfetividade = "Select * from TipoEfetividade"
        Const cSQLEventoContabilVerba = "Select * from ICEVENTOVERBA"
        Const cSQLMotivoAfastamentoIntervalo = "Select * from MotivoAfastamentoIntervalo"
        Const cSQLProjetoVerba = "Select * from ProjetoVerba"
        Const cSQLAusencia = "Select * from Ausencia"
        Const cSQLCTCMP154 = "Select * from CTCparametro"
        Const cSQLVerbasFormadoras = "Select * from MANARDVERBASFORMADORAS"
        ' TOP 1 keeps this query to at most one row, which is all the EOF test needs.
        Const cSQLOperadoraConvenioVerba = "SELECT TOP 1 cdOperadora FROM OperadoraConvenioVerba"
        Const cSQLClausulaTipoRestituicaoPgtoInd = "SELECT * FROM Tipo_restituicao_pgto_ind "
        Const cSQLVerbaSaldoNegativoBloqueio = "Select ID_VERBA From SALDO_NEGATIVO_BLOQUEIO_VERBA"
        Dim SQL As String
        Dim msg As String
        Dim rs As VBLibrary.DAORecordset

        ' This test runs before any SQL is built, so a non-numeric value never reaches the
        ' database. Leaving here keeps the function result at its default of Nothing, which
        ' differs from the header-only result returned when the code is simply unused.
        If Not IsNumeric(PVerba) Then
            Exit Function
        End If

        SQL = cSQLDependenteVerba & PVerba

        ' A successful result always starts with this header. For example, if code 15 is found
        ' only in FichaFinanceira and MovimentoFixo, the result is the header, then vbCr and "   -
        ' Ficha Financeira", then vbCr and "   - Movimento Fixo".
        msg = "Esta Verba está cadastrada para:"

        ' The notice panel is only touched on the desktop. Update repaints it immediately, so the
        ' caption is visible while the following query runs rather than only after the method
        ' returns.
        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Dependente Verba."
            Me.pnlAviso.Update()
        End If
        ' supCreateRecordset signals failure by returning False. On failure the function leaves
        ' with its result still Nothing, and the message built so far is discarded. rs is passed
        ' in on every call and afterwards holds the recordset for that query, which is why rs.EOF
        ' can be read next.
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            Exit Function
        End If

        ' Not EOF means at least one row matched, so a single reference is enough to list the
        ' table.
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Dependente Verba"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Ficha Financeira."
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLFichaFinanceira & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If

        If Not rs.EOF Then
            msg = msg & vbCr & "   - Ficha Financeira"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Instalação Dependente."
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLInstalacaoDependente & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If

        If Not rs.EOF Then
            msg = msg & vbCr & "   - Instalação Dependente"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Movimento."
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLMovimentoEmprestimo & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Movimento Empréstimo"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Movimento Variável."
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLMovimentoVariavel & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Movimento Variável"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Movimento Fixo."
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLMovimentoFixo & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Movimento Fixo"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Afastamento."
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLVerbaAfastamento & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Verba Afastamento"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Fórmula."
            Me.pnlAviso.Update()
        End If
        ' The statement is built as head constant, then the code, then the tail constant. With 15
        ' it reads "SELECT cdConteudo from BaseFormula where cdConteudo = 15 and tpLancamento IN
        ' (...) and cdFormula < 9000".
        If Not supCreateRecordset(cSQLFormulaVerba & PVerba & cSQLFormulaVerbaFinal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Fórmula"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Incidência de Cáclulo."
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLIncidenciaCalculo & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Incidência Cálculo"
        End If

        'SMS-2818
        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Personalização de Verbas."
            Me.pnlAviso.Update()
        End If
        'SMS-2818
        If (VerbaPersonalizada(PVerba) <> "") Then
            msg = msg & vbCr & cMsgPersonalizacaoVerba
        End If

        'SMS-1714
        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Tipo de Média."
            Me.pnlAviso.Update()
        End If
        ' These queries select every column, which does not affect the outcome since only EOF is
        ' read.
        If Not supCreateRecordset(cSQLTipoMedia & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Tipo Média "
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Incidência de Média."
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLTipoMediaIncidencia & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Tipo Média Incidência "
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Histórico de Média."
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLHistoricoMedia & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Histórico Média "
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Instalação Calendário."
            Me.pnlAviso.Update()
        End If
        ' A calendar row can point to the code through any of four hour columns, so the four
        ' comparisons are joined with OR. With 15 the filter becomes "cdVerbaHorasDia = 15 or
        ' cdVerbaHorasExced = 15 or cdVerbaHorasNot = 15 or cdVerbaHorasNotExced = 15".
        If Not supCreateRecordset(cSQLInstalacaoCalendario & PVerba & " or cdVerbaHorasExced = " & PVerba & " or cdVerbaHorasNot = " & PVerba & " or cdVerbaHorasNotExced = " & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Instalação Calendário "
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Formulário Especial."
            Me.pnlAviso.Update()
        End If
        ' This query and the next one add the same "Formulário Especial" label, so a code found in
        ' both tables is listed twice.
        If Not supCreateRecordset(cSQLContrachequeRelatorioCampo & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Formulário Especial "
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Formulário Especial."
            Me.pnlAviso.Update()
        End If
        ' Rows with cdTipoRelatorio equal to 3 are excluded, so a placement only in that report
        ' type is not reported as a use.
        If Not supCreateRecordset(cSQLPosicaoCampoRelatorio & PVerba & " and cdTipoRelatorio <> 3", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Formulário Especial "
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Integração Contábil."
            Me.pnlAviso.Update()
        End If
        ' The table name is written inline here rather than held in a constant, and any match is
        ' labelled as accounting integration.
        If Not supCreateRecordset("SELECT * from Variavel1 where cdVerba = " & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Integração Contábil "
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Verba Contábil."
            Me.pnlAviso.Update()
        End If
        ' The constant ends in a space, so the appended filter produces "SELECT * FROM
        ' ICEventoVerba  Where cdVerba = 15". The same table name, differing only in letter case,
        ' is queried again under a different label further down.
        If Not supCreateRecordset(cSQLVerbaContabil & " Where cdVerba = " & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Verba Contábil"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Verba de Vencimento Líquido."
            Me.pnlAviso.Update()
        End If
        ' The code counts as used whether it appears as cdVerbaOrigem or as cdVerbaDestino.
        If Not supCreateRecordset(cSQLVerbaVencimentoLiquido & " Where cdVerbaOrigem = " & PVerba & " OR cdVerbaDestino = " & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Verba de Vencimento Líquido"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Vínculo Empregatício"
            Me.pnlAviso.Update()
        End If
        ' Only the destination column of this table is compared with the code.
        If Not supCreateRecordset(cSQLVinculoEmpregaticioVerba & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Vínculo Empregatício"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando TipoEfetividade"
            Me.pnlAviso.Update()
        End If
        ' Rows here link to codes through cdIntegracao, and the cdTipoIntegracao = 4 condition
        ' limits the match to rows of integration type 4. The concatenation gives "where
        ' cdTipoIntegracao = 4   and cdIntegracao =15"; the extra spaces do not change the SQL.
        If Not supCreateRecordset(cSQLTipoEfetividade & " where cdTipoIntegracao = 4" & "   and cdIntegracao =" & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Tipo Efetividade"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando EVENTO CONTÁBIL VERBA"
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLEventoContabilVerba & " where cdVerba = " & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Evento Contábil Verba"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando MotivoAfastamento Intervalo"
            Me.pnlAviso.Update()
        End If
        ' The same four hour columns as the calendar check are compared, joined with OR.
        If Not supCreateRecordset(cSQLMotivoAfastamentoIntervalo & " where cdVerbaHorasDia = " & PVerba & "   or cdVerbaHorasExced =" & PVerba & "   or cdVerbaHorasNot =" & PVerba & "   or cdVerbaHorasNotExced =" & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - MotivoAfastamento Intervalo"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando ProjetoVerba"
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLProjetoVerba & " where cdVerba = " & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - ProjetoVerba"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Ausencia"
            Me.pnlAviso.Update()
        End If
        ' The absence table is matched on the same four hour columns as the calendar and interval
        ' checks.
        If Not supCreateRecordset(cSQLAusencia & " where cdVerbaHorasDia = " & PVerba & "   or cdVerbaHorasExced =" & PVerba & "   or cdVerbaHorasNot =" & PVerba & "   or cdVerbaHorasNotExced =" & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Ausencia"
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando CTC MP-154"
            Me.pnlAviso.Update()
        End If
        If Not supCreateRecordset(cSQLCTCMP154 & " where cdVerbaFundo = " & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - CTC MP-154"
        End If


        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Verbas Formadoras MANAD"
            Me.pnlAviso.Update()
        End If
        ' One row of this table holds nine separate code columns, any of which may name the code,
        ' hence nine comparisons joined with OR. The label added differs from the panel caption
        ' shown for this step.
        If Not supCreateRecordset(cSQLVerbasFormadoras & " where VerValTot = " & PVerba & "   or VerBasIns = " & PVerba & "   or VerBasIrr = " & PVerba & "   or VerDesAdt = " & PVerba & "   or VerLiquido = " & PVerba & "   or VerDesRat = " & PVerba & "   or VerDesCon = " & PVerba & "   or VerDesIrr = " & PVerba & "   or VerInsEmp = " & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Verbas por Valor de Pagamentos"
        End If


        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Operadora de Convênio."
            Me.pnlAviso.Update()
        End If
        ' The four code columns are grouped in parentheses after WHERE. Together with TOP 1, this
        ' means one matching operator row is enough to list the entry.
        If Not supCreateRecordset(cSQLOperadoraConvenioVerba & " WHERE (cdVerbaBaseFuncionario = " & PVerba & " OR cdVerbaDifBaseFuncionario = " & PVerba & " OR cdVerbaBaseFaixaPart = " & PVerba & " OR cdVerbaInscricaoFuncionario = " & PVerba & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Operadora de Convênio."
        End If


		'# SFP07-48 #
		If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Verba do Tipo de Restituição de Pagamento Indevido."
            Me.pnlAviso.Update()
        End If
        ' The code is matched only against the restitution code column of this table.
        If Not supCreateRecordset(cSQLClausulaTipoRestituicaoPgtoInd & " Where cd_verba_restituicao = " & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Tipo de Restituição de Pagamento Indevido."
        End If

        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Aguarde... Verificando Bloqueio de Verba por Saldo Negativo."
            Me.pnlAviso.Update()
        End If
        ' A row whose ID_VERBA equals the code means a negative-balance block is registered for
        ' it.
        If Not supCreateRecordset(cSQLVerbaSaldoNegativoBloqueio & " Where ID_VERBA = " & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        If Not rs.EOF Then
            msg = msg & vbCr & "   - Bloqueio de Verba por Saldo Negativo."
        End If

		'XMASTER-456 - Projeto TCE
		If TypeOf locFactoryTriggerTCE Is clsTriggerTCE_Verba Then
			If supAmbienteDesktop Then
				Me.pnlAviso.Caption = "Aguarde... Verificando utilização de verba no TCE."
				Me.pnlAviso.Update()
			End If
			If Not CType(locFactoryTriggerTCE, clsTriggerTCE_Verba).VerificaIntegridade(PVerba) Then
				msg = msg & vbCr & "   - TCE."
			End If
		End If

        ' The caption is reset to a general text without calling Update, so it appears whenever
        ' the form next repaints.
        If supAmbienteDesktop Then
            Me.pnlAviso.Caption = "Verificando Integridade"
        End If
        ' Assigning to the function name sets the return value. The Close that follows applies to
        ' the recordset from the last query opened and does not change the result.
        VerificaIntegridade = msg
        rs.Close()
    End Function
End Class
