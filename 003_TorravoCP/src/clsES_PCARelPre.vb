' Produces a yearly consolidated listing of precatórios, with their movements and balances, for
' one management unit, a unit group or every unit coded below 8000, and hands it back as ADO
' recordsets. RecordSetRelacaoConsolidadaPrecatorios turns the unit argument into a parenthesised
' SQL IN list. subGeraRelacaoConsolidadaPrecatorios declares the container columns and copies each
' row of the query that funMontaConsultaSQL builds. clsContainerToADORecordSet then converts the
' containers into the caller's ByRef recordsets. The year always comes from glbExercicio, the
' tables from the PPA database prefixed by glbPrefixoPPA, and the queries run through global
' connection and snapshot objects that InitDatabase's initializer works with.
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary
Imports VBLibrary


''' <summary>
''' Registered for COM under this ProgId, so callers can create the class by that name as well as
''' through .NET.
''' </summary>
<System.Runtime.InteropServices.ProgId("CPRel.clsES_PCARelPre")>
<VB6Annotation(GlobalClass:=True)>
<VB6Object("CPRel.clsES_PCARelPre")>
Public Class clsES_PCARelPre

    ''' <summary>
    ''' Shared-globals helper; InitDatabase uses it to prepare the database settings that the
    ''' queries below read.
    ''' </summary>
    Private objIAGlobals As clsIAGlobals
    Private clsGrupoUnidadeGestora As objGrupoUnidadeGestora

    Public Sub New()

        objIAGlobals = New clsIAGlobals

        clsGrupoUnidadeGestora = New objGrupoUnidadeGestora

    End Sub

    ''' <summary>
    ''' Passes the INI path to the global initializer; the glbDatabaseMvto and glbDatabaseMvtoODBC
    ''' connections used by the recordset method go through that shared state.
    ''' </summary>
    Public Function InitDatabase(parINI As String)

        objIAGlobals.InitDatabaseGlobal(parINI, False, Nothing, True)

    End Function

    ''' <summary>
    ''' Entry point: parUG selects which units are reported, the two ByRef recordsets receive the
    ''' result, and the month arguments are passed on to the query builder. On any lookup failure it
    ''' jumps to Sair and leaves both ByRef recordsets unassigned.
    ''' </summary>
    Public Sub RecordSetRelacaoConsolidadaPrecatorios(parMesInicial As Short, parMesFinal As Short, parUG As Integer, ByRef parListaContas As ADODB.Recordset, ByRef parListaContasFonte As ADODB.Recordset)

        Dim clsCRS As clsContainerToADORecordSet
        clsCRS = New clsContainerToADORecordSet
        Dim strListaUG As String = ""
        Dim clsListaContas As New clsContainer
        Dim clsListaContasFonte As New clsContainer

        'Monta o filtro
        If parUG <> 9999 Then

            ' Results of supCreateRecordset are read afterwards from the global glbSnapShot, so
            ' each query here replaces the previous snapshot.
            If Not supCreateRecordset("SELECT dsUnidadeGestora FROM UNIDADEGESTORA WHERE cdUnidadeGestora = " & parUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo Sair

            If Not glbSnapShot.EOF Then
                Dim strUG As String
                strUG = glbSnapShot("dsUnidadeGestora").Value
            End If

        End If

        ' The value 9999 switches to a list built from every UnidadeGestora code below 8000; any
        ' other value is first looked up as a unit group.
        If parUG = 9999 Then
            If Not supCreateRecordset("SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora < 8000", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo Sair

            Do While Not glbSnapShot.EOF

                'Verificar o primeiro grupo de Despesa e se for o primeiro não colocar vírgula
                If Trim(strListaUG) <> "" Then
                    strListaUG = strListaUG & ","
                End If

                strListaUG = strListaUG & glbSnapShot("cdUnidadeGestora").Value

                glbSnapShot.MoveNext()
            Loop

        Else

            ' A matching group supplies its stored inGrupoUnidadeGestora text as the list; with no
            ' matching group, parUG itself becomes a one-element list, e.g. 12 gives "(12)".
            If Not supCreateRecordset("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora where cdGrupoUnidadeGestora = " & parUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo Sair
            If Not glbSnapShot.EOF Then
                strListaUG = glbSnapShot("inGrupoUnidadeGestora").Value

            Else
                strListaUG = "(" & parUG & ")"
            End If

        End If

        'Montagem da Consulta
        If InStr(1, strListaUG, "(") <> 0 Then   'Vários Grupos
            strListaUG = strListaUG
        Else 'Um Grupo Somente
            strListaUG = "(" & strListaUG & ")"
        End If

        subGeraRelacaoConsolidadaPrecatorios(parMesInicial, parMesFinal, strListaUG, clsListaContas, clsListaContasFonte)

        ' When a container reports EOF, a blank record is inserted before conversion, so the
        ' recordset handed back has a row in that case.
        If clsListaContas.EOF Then clsListaContas.Insert()
        If clsListaContasFonte.EOF Then clsListaContasFonte.Insert()

        parListaContas = clsCRS.Convert(clsListaContas, False)

        ' A fresh converter instance is used for the second container rather than reusing the one
        ' that converted the first.
        clsCRS = New clsContainerToADORecordSet
        parListaContasFonte = clsCRS.Convert(clsListaContasFonte, False)

Sair:
    End Sub

    ''' <summary>
    ''' Builds one SELECT over the PPA precatório tables for glbExercicio. Each output alias matches
    ''' a container field name that subGeraRelacaoConsolidadaPrecatorios reads by name, so renaming
    ''' an alias here breaks the copy there. parUG must already be a parenthesised list.
    ''' </summary>
    Private Function funMontaConsultaSQL(parMesInicial As Short, parMesFinal As Short, parUG As String) As String

        Dim strSQL As String
        Dim strUltimoDia As String

        strSQL = "SELECT  prec.NrPrecatorio AS IdNumRegistro,  "

        strUltimoDia = fugRetornaUltimoDiaMes(CDate("01/" & parMesFinal & "/" & glbExercicio))

        strSQL = strSQL & " ord.OrdemCronologica as OrdemCronologicaPagamento,   "
        strSQL = strSQL & " prec.nmTribunalOrigem as TribunalOrigem,   "
        strSQL = strSQL & " prec.NrAcao as NumeroAcao,   "
        strSQL = strSQL & " prec.DtAjuizamento as DataAjuizamentoPrecatorio,   "
        strSQL = strSQL & " prec.DtApresentacao as DataApresentacaoPrecatorio,   "
        strSQL = strSQL & " prec.NrPrecatorio as NumeroPrecatorio,   "
        strSQL = strSQL & " prec.cdtipoPrecatorio as NaturezaPrecatorio,   "
        strSQL = strSQL & " prec.nrCgcCpf as CPFCNPJBeneficiario,   "
        strSQL = strSQL & " prec.NmBeneficiario as NomeBeneficiario,   "
        strSQL = strSQL & " prec.cdRegimePagamento as RegimePagamentoAdotado,   "
        strSQL = strSQL & " prec.VlOriginal as ValorOriginalPrecatorio,   "
        ' Previous-year balance takes vlatualizado only for precatórios presented before
        ' glbExercicio; one presented during glbExercicio gets zero here and instead shows its
        ' original value in ValorInclusaoExercicio.
        strSQL = strSQL & " CASE WHEN year(prec.dtApresentacao) < " & glbExercicio & " THEN prec.vlatualizado "
        strSQL = strSQL & "   ELSE '0,00' "
        strSQL = strSQL & "   END as SaldoAtualizadoPrecatorioFinalExercicioAnterior,   "
        ' Each correlated subquery sums vlMovimento for the same precatório and action within
        ' glbExercicio, for one movement type: 1 feeds monetary update, 5 other increase, 3
        ' cancellation, 2 payment, 6 offset and 7 other decrease. COALESCE turns a type with no
        ' movements into 0 instead of NULL.
        strSQL = strSQL & " coalesce((SELECT SUM( mov2.vlMovimento ) as Valor FROM " & glbPrefixoPPA & "PPA.dbo.MovimentoPrecatorio mov2 WHERE " & " year(dtmovimento) = " & glbExercicio & " and  "
        strSQL = strSQL & "   mov2.nrPrecatorio = prec.nrPrecatorio  AND " & " mov2.NrAcao = prec.NrAcao " & " AND cdTipoMovimento =  1),0) "
        strSQL = strSQL & "   as ValorAtualizacaoMonetariaExercício, "
        strSQL = strSQL & " CASE WHEN year(prec.dtApresentacao) = " & glbExercicio & " THEN prec.vloriginal "
        strSQL = strSQL & "   ELSE '0,00' "
        strSQL = strSQL & "   END as ValorInclusaoExercicio,  "
        strSQL = strSQL & " coalesce((SELECT SUM( mov2.vlMovimento ) as Valor FROM " & glbPrefixoPPA & "PPA.dbo.MovimentoPrecatorio mov2 WHERE " & " year(dtmovimento) = " & glbExercicio & " and  "
        strSQL = strSQL & "   nrPrecatorio = prec.nrPrecatorio  AND " & " mov2.NrAcao = prec.NrAcao " & " AND cdTipoMovimento =  5),0) "
        strSQL = strSQL & "   as ValorOutroAcrescimoExercicio, "
        strSQL = strSQL & " coalesce((SELECT SUM( mov2.vlMovimento ) as Valor FROM " & glbPrefixoPPA & "PPA.dbo.MovimentoPrecatorio mov2 WHERE " & "  year(dtmovimento) = " & glbExercicio & " and   "
        strSQL = strSQL & "   nrPrecatorio = prec.nrPrecatorio  AND " & " mov2.NrAcao = prec.NrAcao " & " AND cdTipoMovimento =  3),0)  "
        strSQL = strSQL & "   as ValorCancelamentoExercicio, "
        strSQL = strSQL & " coalesce((SELECT SUM( mov2.vlMovimento ) as Valor FROM " & glbPrefixoPPA & "PPA.dbo.MovimentoPrecatorio mov2 WHERE " & "  year(dtmovimento) = " & glbExercicio & " and   "
        strSQL = strSQL & "   nrPrecatorio = prec.nrPrecatorio  AND " & " mov2.NrAcao = prec.NrAcao " & " AND cdTipoMovimento =  2),0) "
        strSQL = strSQL & "   as ValorPagamentoExercicio, "
        strSQL = strSQL & " coalesce((SELECT SUM( mov2.vlMovimento ) as Valor FROM " & glbPrefixoPPA & "PPA.dbo.MovimentoPrecatorio mov2 WHERE " & "  year(dtmovimento) = " & glbExercicio & " and   "
        strSQL = strSQL & "   nrPrecatorio = prec.nrPrecatorio  AND " & " mov2.NrAcao = prec.NrAcao " & " AND cdTipoMovimento =  6) ,0) "
        strSQL = strSQL & "   as ValorAbatimentoCompensacao, "
        strSQL = strSQL & " coalesce((SELECT SUM( mov2.vlMovimento ) as Valor FROM " & glbPrefixoPPA & "PPA.dbo.MovimentoPrecatorio mov2 WHERE " & "   year(dtmovimento) = " & glbExercicio & " and  "
        strSQL = strSQL & "   nrPrecatorio = prec.nrPrecatorio  AND " & " mov2.NrAcao = prec.NrAcao " & " AND cdTipoMovimento =  7),0)  "
        strSQL = strSQL & "   as ValorOutraDiminuicaoExercicio, "
        ' End-of-year balance: vlatualizado plus types 1 and 5, minus types 2, 3, 6 and 7, with
        ' any other type counting as 0. Example: vlatualizado 1000 with a type 1 movement of 200
        ' and a type 2 movement of 300 gives 1000 + 200 − 300 = 900. This subquery matches
        ' movements by precatório number and year.
        strSQL = strSQL & " prec.VlAtualizado + coalesce((select sum(    "
        strSQL = strSQL & "   CASE WHEN mov3.cdtipomovimento = 1 THEN mov3.vlmovimento  "
        strSQL = strSQL & "   ELSE case WHEN mov3.cdtipomovimento = 3 THEN -mov3.vlmovimento "
        strSQL = strSQL & "   ELSE case WHEN mov3.cdtipomovimento = 2 THEN -mov3.vlmovimento "
        strSQL = strSQL & "   ELSE case WHEN mov3.cdtipomovimento = 5 THEN +mov3.vlmovimento "
        strSQL = strSQL & "   ELSE case WHEN mov3.cdtipomovimento = 6 THEN -mov3.vlmovimento "
        strSQL = strSQL & "   ELSE case WHEN mov3.cdtipomovimento = 7 THEN -mov3.vlmovimento "
        strSQL = strSQL & "   else 0 END END END END END END ) as total "
        strSQL = strSQL & "   from " & glbPrefixoPPA & "PPA.dbo.movimentoprecatorio mov3 where nrprecatorio = prec.nrprecatorio and year(dtmovimento) = " & glbExercicio & "),0) as SaldoAtualizadoPrecatorioFinalExercicioAtual "
        strSQL = strSQL & " from " & glbPrefixoPPA & "PPA.dbo.precatorio prec   "
        ' The inner join keeps only precatórios that have a chronological payment order for
        ' glbExercicio, and it supplies OrdemCronologica.
        strSQL = strSQL & " Inner join " & glbPrefixoPPA & "PPA.dbo.OrdemCronologicaPrecatorio ord on prec.NrPrecatorio = ord.NrPrecatorio and prec.NrAcao = ord.NrAcao and ord.ano= " & glbExercicio
        ' The left join gives one row per movement in the year, or a NULL movpec row when there
        ' are none. The IS NOT NULL test below relies on it, and the GROUP BY collapses its extra
        ' rows back to one per precatório.
        strSQL = strSQL & " Left join " & glbPrefixoPPA & "PPA.dbo.MovimentoPrecatorio movpec on prec.NrPrecatorio = movpec.NrPrecatorio and prec.NrAcao = movpec.NrAcao and year(movpec.dtMovimento)= " & glbExercicio
        strSQL = strSQL & " where prec.cdUGCriacao in " & parUG & " and ("

        ' A precatório is listed when its computed end-of-year balance is not zero or when it has
        ' any movement in the year. For example, one paid off during the year ends at 0 but still
        ' appears because its payment movement exists.
        strSQL = strSQL & " prec.VlAtualizado + coalesce((select sum( "
        strSQL = strSQL & "   CASE WHEN mov3.cdtipomovimento = 1 THEN mov3.vlmovimento  "
        strSQL = strSQL & "   ELSE case WHEN mov3.cdtipomovimento = 3 THEN -mov3.vlmovimento "
        strSQL = strSQL & "   ELSE case WHEN mov3.cdtipomovimento = 2 THEN -mov3.vlmovimento "
        strSQL = strSQL & "   ELSE case WHEN mov3.cdtipomovimento = 5 THEN +mov3.vlmovimento "
        strSQL = strSQL & "   ELSE case WHEN mov3.cdtipomovimento = 6 THEN -mov3.vlmovimento "
        strSQL = strSQL & "   ELSE case WHEN mov3.cdtipomovimento = 7 THEN -mov3.vlmovimento "
        strSQL = strSQL & "   else 0 END END END END END END ) as total "
        strSQL = strSQL & "   from " & glbPrefixoPPA & "PPA.dbo.movimentoprecatorio mov3 where nrprecatorio = prec.nrprecatorio and year(dtmovimento) = " & glbExercicio & "),0) <> 0 "
        strSQL = strSQL & " OR " & " movpec.NrPrecatorio IS NOT NULL) "

        ' Groups by every plain precatório and order column in the select list, so the correlated
        ' subqueries can sit beside them and the join duplicates merge.
        strSQL = strSQL & " group by prec.NrPrecatorio,ord.OrdemCronologica, prec.nmTribunalOrigem ,prec.NrAcao ,prec.DtAjuizamento ,prec.DtApresentacao   "
        strSQL = strSQL & "   ,prec.NrPrecatorio ,prec.cdtipoPrecatorio ,prec.nrCgcCpf ,prec.NmBeneficiario ,prec.cdRegimePagamento ,prec.VlOriginal,prec.VlAtualizado   "

        funMontaConsultaSQL = strSQL

    End Function

    ''' <summary>
    ''' Declares identical column layouts on both containers, then fills parListaContas row by row
    ''' from the query. The field names must equal the query aliases because values are fetched by
    ''' name from objListaCPR.
    ''' </summary>
    Private Sub subGeraRelacaoConsolidadaPrecatorios(parMesInicial As Short, parMesFinal As Short, parUG As String, parListaContas As clsContainer, parListaContasFonte As clsContainer)

        parListaContas.AddField("idNumRegistro", enuContainerDataType.ctduInteger)
        parListaContas.AddField("OrdemCronologicaPagamento", enuContainerDataType.ctduVarChar)
        parListaContas.AddField("TribunalOrigem", enuContainerDataType.ctduVarChar)
        parListaContas.AddField("NumeroAcao", enuContainerDataType.ctduVarChar)
        parListaContas.AddField("DataAjuizamentoPrecatorio", enuContainerDataType.ctduVarChar)
        parListaContas.AddField("DataApresentacaoPrecatorio", enuContainerDataType.ctduVarChar)
        parListaContas.AddField("NumeroPrecatorio", enuContainerDataType.ctduVarChar)
        parListaContas.AddField("NaturezaPrecatorio", enuContainerDataType.ctduVarChar)
        parListaContas.AddField("CPFCNPJBeneficiario", enuContainerDataType.ctduVarChar)
        parListaContas.AddField("NomeBeneficiario", enuContainerDataType.ctduVarChar)
        parListaContas.AddField("RegimePagamentoAdotado", enuContainerDataType.ctduInteger)
        parListaContas.AddField("ValorOriginalPrecatorio", enuContainerDataType.ctduMonetary)
        parListaContas.AddField("SaldoAtualizadoPrecatorioFinalExercicioAnterior", enuContainerDataType.ctduMonetary)
        parListaContas.AddField("ValorAtualizacaoMonetariaExercício", enuContainerDataType.ctduMonetary)
        parListaContas.AddField("ValorInclusaoExercicio", enuContainerDataType.ctduMonetary)
        parListaContas.AddField("ValorOutroAcrescimoExercicio", enuContainerDataType.ctduMonetary)
        parListaContas.AddField("ValorCancelamentoExercicio", enuContainerDataType.ctduMonetary)
        parListaContas.AddField("ValorPagamentoExercicio", enuContainerDataType.ctduMonetary)
        parListaContas.AddField("ValorAbatimentoCompensacao", enuContainerDataType.ctduMonetary)
        parListaContas.AddField("ValorOutraDiminuicaoExercicio", enuContainerDataType.ctduMonetary)
        parListaContas.AddField("SaldoAtualizadoPrecatorioFinalExercicioAtual", enuContainerDataType.ctduMonetary)

        ' The second container receives the same column names, so both converted recordsets share
        ' one set of headings.
        parListaContasFonte.AddField("idNumRegistro", enuContainerDataType.ctduInteger)
        parListaContasFonte.AddField("OrdemCronologicaPagamento", enuContainerDataType.ctduVarChar)
        parListaContasFonte.AddField("TribunalOrigem", enuContainerDataType.ctduVarChar)
        parListaContasFonte.AddField("NumeroAcao", enuContainerDataType.ctduVarChar)
        parListaContasFonte.AddField("DataAjuizamentoPrecatorio", enuContainerDataType.ctduVarChar)
        parListaContasFonte.AddField("DataApresentacaoPrecatorio", enuContainerDataType.ctduInteger)
        parListaContasFonte.AddField("NumeroPrecatorio", enuContainerDataType.ctduVarChar)
        parListaContasFonte.AddField("NaturezaPrecatorio", enuContainerDataType.ctduVarChar)
        parListaContasFonte.AddField("CPFCNPJBeneficiario", enuContainerDataType.ctduVarChar)
        parListaContasFonte.AddField("NomeBeneficiario", enuContainerDataType.ctduVarChar)
        parListaContasFonte.AddField("RegimePagamentoAdotado", enuContainerDataType.ctduInteger)
        parListaContasFonte.AddField("ValorOriginalPrecatorio", enuContainerDataType.ctduMonetary)
        parListaContasFonte.AddField("SaldoAtualizadoPrecatorioFinalExercicioAnterior", enuContainerDataType.ctduMonetary)
        parListaContasFonte.AddField("ValorAtualizacaoMonetariaExercício", enuContainerDataType.ctduMonetary)
        parListaContasFonte.AddField("ValorInclusaoExercicio", enuContainerDataType.ctduMonetary)
        parListaContasFonte.AddField("ValorOutroAcrescimoExercicio", enuContainerDataType.ctduMonetary)
        parListaContasFonte.AddField("ValorCancelamentoExercicio", enuContainerDataType.ctduMonetary)
        parListaContasFonte.AddField("ValorPagamentoExercicio", enuContainerDataType.ctduMonetary)
        parListaContasFonte.AddField("ValorAbatimentoCompensacao", enuContainerDataType.ctduMonetary)
        parListaContasFonte.AddField("ValorOutraDiminuicaoExercicio", enuContainerDataType.ctduMonetary)
        parListaContasFonte.AddField("SaldoAtualizadoPrecatorioFinalExercicioAtual", enuContainerDataType.ctduMonetary)

        Dim lngLinha As Short

        Dim objListaCPR As DAORecordset

        ' supConsultaSQL runs the built query on the ODBC connection and returns the rows in
        ' objListaCPR. When it reports failure, the containers keep their declared fields and no
        ' rows.
        If supConsultaSQL(funMontaConsultaSQL(parMesInicial, parMesFinal, parUG), 0, glbDatabaseMvtoODBC, objListaCPR) Then

            ' idNumRegistro is a running number starting at 1 in query order; it replaces the
            ' precatório number the query returns under the IdNumRegistro alias.
            lngLinha = 1

            Do While Not objListaCPR.EOF

                ' Insert appends a record and the FieldByName assignments that follow write into
                ' it, so Insert must come before them.
                parListaContas.Insert()

                parListaContas.FieldByName("idNumRegistro").AsInteger = lngLinha
                parListaContas.FieldByName("OrdemCronologicaPagamento").AsString = objListaCPR("OrdemCronologicaPagamento").Value
                parListaContas.FieldByName("TribunalOrigem").AsString = objListaCPR("TribunalOrigem").Value
                parListaContas.FieldByName("NumeroAcao").AsString = objListaCPR("NumeroAcao").Value
                ' Dates are stored as text in year-month-day form, e.g. a four-digit year, then a
                ' two-digit month and a two-digit day joined by hyphens.
                parListaContas.FieldByName("DataAjuizamentoPrecatorio").AsString = VB6Methods.Format6(objListaCPR("DataAjuizamentoPrecatorio").Value, "YYYY-MM-DD", 0, 0)
                parListaContas.FieldByName("DataApresentacaoPrecatorio").AsString = VB6Methods.Format6(objListaCPR("DataApresentacaoPrecatorio").Value, "YYYY-MM-DD", 0, 0)
                parListaContas.FieldByName("NumeroPrecatorio").AsString = objListaCPR("NumeroPrecatorio").Value
                parListaContas.FieldByName("NaturezaPrecatorio").AsString = objListaCPR("NaturezaPrecatorio").Value
                parListaContas.FieldByName("CPFCNPJBeneficiario").AsString = objListaCPR("CPFCNPJBeneficiario").Value
                parListaContas.FieldByName("NomeBeneficiario").AsString = objListaCPR("NomeBeneficiario").Value
                parListaContas.FieldByName("RegimePagamentoAdotado").AsInteger = objListaCPR("RegimePagamentoAdotado").Value
                ' Monetary columns are assigned through AsCurrency. The CASE columns can produce
                ' the literal '0,00' instead of a number, and it arrives here through the same
                ' field.
                parListaContas.FieldByName("ValorOriginalPrecatorio").AsCurrency = objListaCPR("ValorOriginalPrecatorio").Value
                parListaContas.FieldByName("SaldoAtualizadoPrecatorioFinalExercicioAnterior").AsCurrency = objListaCPR("SaldoAtualizadoPrecatorioFinalExercicioAnterior").Value
                parListaContas.FieldByName("ValorAtualizacaoMonetariaExercício").AsCurrency = objListaCPR("ValorAtualizacaoMonetariaExercício").Value
                parListaContas.FieldByName("ValorInclusaoExercicio").AsCurrency = objListaCPR("ValorInclusaoExercicio").Value
                parListaContas.FieldByName("ValorOutroAcrescimoExercicio").AsCurrency = objListaCPR("ValorOutroAcrescimoExercicio").Value
                parListaContas.FieldByName("ValorCancelamentoExercicio").AsCurrency = objListaCPR("ValorCancelamentoExercicio").Value
                parListaContas.FieldByName("ValorPagamentoExercicio").AsCurrency = objListaCPR("ValorPagamentoExercicio").Value
                parListaContas.FieldByName("ValorAbatimentoCompensacao").AsCurrency = objListaCPR("ValorAbatimentoCompensacao").Value
                parListaContas.FieldByName("ValorOutraDiminuicaoExercicio").AsCurrency = objListaCPR("ValorOutraDiminuicaoExercicio").Value
                parListaContas.FieldByName("SaldoAtualizadoPrecatorioFinalExercicioAtual").AsCurrency = objListaCPR("SaldoAtualizadoPrecatorioFinalExercicioAtual").Value

                ' The cursor is advanced before the counter, so the next inserted row gets the
                ' next running number.
                objListaCPR.MoveNext()

                lngLinha += 1

            Loop
            ' The query recordset is closed only on the success path, after the loop has read past
            ' the last row.
            objListaCPR.Close()

        End If

    End Sub

End Class
