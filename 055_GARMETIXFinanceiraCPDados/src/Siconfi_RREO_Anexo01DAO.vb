' Computes prior-year surplus figures for the RREO Annex 01 report. It also computes how much was
' reopened as additional credit and what was forecast for the revenue group whose top three levels
' are 9. The constructor fixes the state, exercise year, fallback unit code and two database
' handles, and every query reads them. The one public method chooses one of three query paths by
' exercise year: from 2018 (built by the year-specific builders), 2017, or earlier. It then adds a
' revenue-forecast query from 2017 on. Results go back to the caller only through ByRef arguments,
' and the SQL text is built with this class's quoting helpers.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports GARMETIX.Financeira.Utils.FuncoesCalendario

Public Class Siconfi_RREO_Anexo01DAO

#Region "Propriedades"

    ''' <summary>
    ''' Chooses the set of cdEmenta codes used by the pre-2017 queries: "SC", "PR" and "ES" each get
    ''' their own list, and any other value falls to the default list.
    ''' </summary>
    Private _UFPrefeitura As String
    Private Property UFPrefeitura As String
        Get
            Return Me._UFPrefeitura
        End Get
        Set(value As String)
            Me._UFPrefeitura = value
        End Set
    End Property

    ''' <summary>
    ''' Drives every branch. At 2019 or later it uses the 2019 builder, at 2018 the 2018 builder, at
    ''' 2017 the inline 2017 query, and below that the two DATAVIEW_SALDO_DESPESA queries. From 2017
    ''' on it also runs the revenue-forecast query.
    ''' </summary>
    Private _Exercicio As Integer
    Private Property Exercicio As Integer
        Get
            Return Me._Exercicio
        End Get
        Set(value As Integer)
            Me._Exercicio = value
        End Set
    End Property

    ''' <summary>
    ''' Used only as the fallback handed to supValorSQL when the unit-group list is looked up,
    ''' wrapped in parentheses so it has the same shape as an IN list.
    ''' </summary>
    Private _CdUgCriacao As String
    Private Property CdUgCriacao As String
        Get
            Return Me._CdUgCriacao
        End Get
        Set(value As String)
            Me._CdUgCriacao = value
        End Set
    End Property

    ''' <summary>
    ''' Only reaches the database through supCreateRecordset, which also receives the ODBC handle;
    ''' the lookups made with supConsultaSQL and supValorSQL use the ODBC handle alone.
    ''' </summary>
    Private _DatabaseMvto As DAODatabase
    Private Property DatabaseMvto As DAODatabase
        Get
            Return Me._DatabaseMvto
        End Get
        Set(value As DAODatabase)
            Me._DatabaseMvto = value
        End Set
    End Property

    Private _DatabaseMvtoODBC As DAODatabase
    Private Property DatabaseMvtoODBC As DAODatabase
        Get
            Return Me._DatabaseMvtoODBC
        End Get
        Set(value As DAODatabase)
            Me._DatabaseMvtoODBC = value
        End Set
    End Property

#End Region ''Propriedades

#Region "Construtores"

    ''' <summary>
    ''' Stores the arguments without checks, and no member changes them afterwards, so one instance
    ''' always reports for a single state, year and database pair.
    ''' </summary>
    Public Sub New(parUFPrefeitura As String, parExercicio As Integer, parCdUgCriacao As String, parDatabaseMvto As DAODatabase, parDatabaseMvtoODBC As DAODatabase)
        Me.UFPrefeitura = parUFPrefeitura
        Me.Exercicio = parExercicio
        Me.CdUgCriacao = parCdUgCriacao
        Me.DatabaseMvto = parDatabaseMvto
        Me.DatabaseMvtoODBC = parDatabaseMvtoODBC
    End Sub

#End Region ''Construtores

#Region "Metodos Públicos"

    ''' <summary>
    ''' Returns four values through ByRef arguments. Only parVlSuperavit and
    ''' parvlReabCredAdicionalRealizado are reset to zero; the other two keep whatever the caller
    ''' passed unless a query fills them. Any failed query ends the method at once, leaving the
    ''' outputs as they stood at that point. A unit code of 9999 drops every unit filter.
    ''' </summary>
    Public Sub subCalculaSaldoExerciciosAnteriores(pardtMesInicial As Int16, pardtMesFinal As Int16, parcdUnidadeGestora As Int16, ByRef parVlSuperavitInicial As [Decimal], ByRef parVlSuperavit As [Decimal], ByRef parvlReabCredAdicionalRealizado As [Decimal], ByRef parVlRecursosArrecRPPSInicial As [Decimal], ByRef parVlRecursosArrecRPPSAtualizada As [Decimal], Optional parDataFinal As Date = #12/30/1899#)
        Dim glfSQL As String = ""
        Dim glfemenda As String = ""
        Dim glfRsSuperavit As DAORecordset = Nothing
        Dim glfINGrupoUnidadeGestora As String = ""

        ' Looked up before the year branches, although only the 2017, pre-2017 and revenue queries
        ' use it; the 2018+ builders filter by equality on the single unit code instead.
        glfINGrupoUnidadeGestora = funObterInGrupoUnidadeGestora(parcdUnidadeGestora)

        '' Filtro de emendas para desconta-las dos superávits de exercícios anteriores, pois as emendas são passíveis
        '' de devolução.
        If UFPrefeitura = "SC" Then
            glfemenda = "(13,52,56)"
        ElseIf UFPrefeitura = "PR" Then
            glfemenda = "(1,2,7,8,13,14)"
        ElseIf UFPrefeitura = "ES" Then
            glfemenda = "(3)"
        Else
            glfemenda = "(13,52,62)"
        End If

        ''Inicialização dos valores
        parVlSuperavit = 0
        ' parVlSuperavitInicial is not reset here, so on the 2017 and earlier paths the caller's
        ' value comes back unchanged.
        parvlReabCredAdicionalRealizado = 0

        ' #12/30/1899# is the default for the Optional date, so an omitted date becomes the date
        ' FugObterUltimoDiaMes returns for day 1 of pardtMesFinal in Exercicio. New DateTime
        ' throws if pardtMesFinal is outside 1–12. Only the 2017 query reads parDataFinal.
        If parDataFinal <= #12/30/1899# Then
            parDataFinal = FugObterUltimoDiaMes(New DateTime(Exercicio, pardtMesFinal, 1))
        End If

        If Exercicio >= 2018 Then
            ' The "N" argument becomes the idBCTEFinanceiro filter inside the builder. Both
            ' builders name their columns vlReceitaRealizadaAteBimestre and vlPrevisaoAtualizada,
            ' which the next lines read.
            glfSQL = fun_Receitas_SuperavitFinanceiro(pardtMesFinal, "N", parcdUnidadeGestora)
            If Not supConsultaSQL(glfSQL, 0, DatabaseMvtoODBC, glfRsSuperavit) Then
                Exit Sub
            End If
            ' The builders aggregate with no GROUP BY, so at most one row comes back and COALESCE
            ' turns an empty match into 0 rather than NULL.
            If Not glfRsSuperavit.EOF Then
                parVlSuperavit = glfRsSuperavit!vlReceitaRealizadaAteBimestre.Value
                parVlSuperavitInicial = glfRsSuperavit!vlPrevisaoAtualizada.Value
            End If
            glfRsSuperavit.Close()
        ElseIf Exercicio >= 2017 Then
            ' Entries under 5.2.2.1.3.01 add to the surplus and entries under the two 5.2.2.1.2
            ' prefixes subtract. The reopened column sums only those two prefixes. Example: 1000
            ' on 5.2.2.1.3.01, 200 on 02.02 and 50 on 03.02 give vlSuperavit 750 and
            ' vlReabCredAdicionalRealizado 250.
            glfSQL = "SELECT     COALESCE(SUM(CASE WHEN SUBSTRING(cdnivelcontabil,1,12) = '5.2.2.1.3.01' THEN vlSaldoMenosEstorno"
            glfSQL &= "          ELSE CASE WHEN SUBSTRING(cdnivelcontabil,1,15) = '5.2.2.1.2.02.02' THEN vlSaldoMenosEstorno * -1"
            glfSQL &= "          ELSE CASE WHEN SUBSTRING(cdnivelcontabil,1,15) = '5.2.2.1.2.03.02' THEN vlSaldoMenosEstorno * -1 "
            glfSQL &= "          ELSE 0 END END END),0) vlSuperavit,"
            glfSQL &= "  COALESCE(SUM(CASE WHEN SUBSTRING(cdnivelcontabil,1,15) = '5.2.2.1.2.02.02'"
            glfSQL &= "                 OR SUBSTRING(cdnivelcontabil,1,15) = '5.2.2.1.2.03.02' THEN vlSaldoMenosEstorno "
            glfSQL &= "               ELSE 0 END),0) vlReabCredAdicionalRealizado"
            glfSQL &= "  FROM DATAVIEW_SALDO_CONTA_CONTABIL"

            glfSQL &= " WHERE (cdnivelcontabil like '5.2.2.1.3.01%'"
            glfSQL &= "     OR cdnivelcontabil like '5.2.2.1.2.02.02%'"
            glfSQL &= "     OR cdNivelContabil like '5.2.2.1.2.03.02%')"
            ' Unlike the other paths, this one filters by a full date via funSQLAjustaData,
            ' producing a #-delimited literal, rather than by month number.
            glfSQL &= "   AND DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento <= " & funSQLAjustaData(parDataFinal)
            glfSQL &= "   AND DATAVIEW_SALDO_CONTA_CONTABIL.idBCTEFinanceiro = " & funSQLAjustaString("N")
            If parcdUnidadeGestora <> 9999 Then
                glfSQL &= " AND DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora IN " & glfINGrupoUnidadeGestora
            End If

            If Not supConsultaSQL(glfSQL, 0, DatabaseMvtoODBC, glfRsSuperavit) Then
                Exit Sub
            End If

            If Not glfRsSuperavit.EOF Then
                parVlSuperavit = glfRsSuperavit!vlSuperavit.Value
                parvlReabCredAdicionalRealizado = glfRsSuperavit!vlReabCredAdicionalRealizado.Value
            End If
            glfRsSuperavit.Close()

        Else ''Exercício anterior a 2017

            ''Buscando o superavit de exercícios anteriores
            glfSQL = " SELECT COALESCE(SUM(vlCreditoSuplementarMenosEstorno) + SUM(vlCreditoEspecialMenosEstorno) + SUM(vlCreditoExtraordinarioMenosEstorno),0) AS vlSuperavit "
            ' The first pre-2017 query sums the three credit columns only for the cdEmenta codes
            ' chosen above. The second query at 167 excludes those same codes, so the two totals
            ' never share a row.
            glfSQL &= " FROM DATAVIEW_SALDO_DESPESA WHERE cdEmenta IN " & glfemenda
            ''Histórico dos lançamentos do património
            glfSQL &= " AND DATAVIEW_SALDO_DESPESA.cdHistoricoSistema in (402,403,404,406,407,408) "
            ' Filters by month only, with no year condition written in this text.
            glfSQL &= " AND Month(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & CStr(pardtMesFinal)
            If parcdUnidadeGestora <> 9999 Then
                glfSQL &= " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfINGrupoUnidadeGestora
            End If


            If Not supCreateRecordset(glfSQL, 0, DatabaseMvto, DatabaseMvtoODBC, TipoRecordset.lngRsDBMS, glbPlataforma, glfRsSuperavit) Then
                Exit Sub
            End If
            If Not glfRsSuperavit.EOF Then
                parVlSuperavit = glfRsSuperavit!vlSuperavit.Value
            End If
            glfRsSuperavit.Close()

            ''Buscando o que reabilitou em crédito adicional
            glfSQL = ""
            glfSQL &= " SELECT COALESCE(SUM(vlCreditoSuplementarMenosEstorno) + SUM(vlCreditoEspecialMenosEstorno) + SUM(vlCreditoExtraordinarioMenosEstorno),0) AS vlReabCredAdicionalRealizado "
            glfSQL &= "   FROM DATAVIEW_SALDO_DESPESA  "
            ' The EXISTS restricts the sum to expenses whose Despesa row has idTipoDotacao 4 or 5,
            ' matched on cdDespesa.
            glfSQL &= "  WHERE EXISTS(SELECT 1 FROM Despesa D WHERE D.idTipoDotacao IN (4,5) "
            glfSQL &= "                 AND DATAVIEW_SALDO_DESPESA.cdDespesa = D.cdDespesa) "
            glfSQL &= "  AND DATAVIEW_SALDO_DESPESA.cdHistoricoSistema in (402,403,404,406,407,408) "
            glfSQL &= "  AND Month(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & CStr(pardtMesFinal)
            If parcdUnidadeGestora <> 9999 Then
                glfSQL &= " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfINGrupoUnidadeGestora
            End If
            glfSQL &= "  AND cdEmenta NOT IN " & glfemenda

            If Not supCreateRecordset(glfSQL, 0, DatabaseMvto, DatabaseMvtoODBC, TipoRecordset.lngRsDBMS, glbPlataforma, glfRsSuperavit) Then
                Exit Sub
            End If
            If Not glfRsSuperavit.EOF Then
                parvlReabCredAdicionalRealizado = glfRsSuperavit!vlReabCredAdicionalRealizado.Value
            End If
            glfRsSuperavit.Close()
        End If

        If Exercicio >= 2017 Then
            ' Assigns the shared glbSQL rather than a local. The revenue query groups by the four
            ' levels of cdNaturezaReceita, keeping levels 1–3 equal to 9. vlPrevisaoInicial and
            ' vlPrevistaAno use the same expression, so both outputs receive the same sum.
            glbSQL = "SELECT  dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) AS Nivel1, " & _
             " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) AS Nivel2, " & _
             " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) AS Nivel3, " & _
             " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) AS Nivel4, " & _
             "SUM(IIF(month(dtmovimento) <= " & CStr(pardtMesFinal) & ", vlReceitaPrevistaLiquida,0)) As vlPrevisaoInicial, " & _
             "SUM(IIF(month(dtmovimento) <= " & CStr(pardtMesFinal) & ", vlReceitaPrevistaLiquida,0)) AS vlPrevistaAno, " & _
             "SUM(IIF(month(dtmovimento) BETWEEN " & CStr(Val(pardtMesInicial)) & " AND " & CStr(Val(pardtMesFinal)) & ",vlReceitaArrecadadaLiquida,0)) As vlArrecadadoBim, " & _
             "SUM(IIF(month(dtmovimento) <= " & CStr(pardtMesFinal) & ", vlReceitaArrecadadaLiquida,0)) AS vlArrecadadoAno " & _
             " FROM dataview_natureza_receita Natureza LEFT JOIN (Receita LEFT JOIN DATAVIEW_SALDO_RECEITA SaldoReceita " & _
             " ON Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora AND Receita.cdReceita = SaldoReceita.cdReceita) " & _
             " ON Natureza.idNaturezaReceita = Receita.idNaturezaReceita " & _
             " WHERE dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 9 " & _
             "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = 9 " & _
             "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 9 " & _
             "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) >= 0 "

            ' Val on an Int16 simply returns the number; a value of 9999 again means no unit
            ' filter.
            If Val(parcdUnidadeGestora) <> 9999 Then
                glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora IN " & glfINGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " GROUP BY " & _
                    " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), " & _
                    " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), " & _
                    " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3), " & _
                    " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) " & _
                    " ORDER BY " & _
                    " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), " & _
                    " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), " & _
                    " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3), " & _
                    " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4)"

            If (Not supCreateRecordset(glbSQL, 0, DatabaseMvto, DatabaseMvtoODBC, TipoRecordset.lngRsDBMS, glbPlataforma, glfRsSuperavit)) = 0 Then
                If Not glfRsSuperavit.EOF Then
                    ' Because of ORDER BY, only the first group, the one with the lowest level 4,
                    ' fills the two RRPS outputs; any later groups are ignored.
                    parVlRecursosArrecRPPSInicial = glfRsSuperavit!vlPrevisaoInicial.Value
                    parVlRecursosArrecRPPSAtualizada = glfRsSuperavit!vlPrevistaAno.Value
                End If
                glfRsSuperavit.Close()
            End If
        End If


    End Sub

#End Region ''Métodos Públicos

#Region "Métodos Privados"

    Private Function funObterInGrupoUnidadeGestora(parcdUnidadeGestora As Int16) As String

        ' The returned text is appended right after "IN" by the callers, so the value stored in
        ' inGrupoUnidadeGestora must already be a parenthesised list such as "(1,2)".
        funObterInGrupoUnidadeGestora = supValorSQL("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora = " & CStr(parcdUnidadeGestora), 512, DatabaseMvtoODBC, "inGrupoUnidadeGestora", "(" & CdUgCriacao & ")")

    End Function

    ''- Calcula as receitas utilizadas como Superávit Financeiro
    ''- Função para ser utilizada a partir de 2018
    Private Function fun_Receitas_SuperavitFinanceiro(glfDtMesFinal As Int16, parIDEncerramento As String, glfCdUG As Int16) As String

        ' This local hides the shared glbSQL, so building the 2018+ query does not overwrite it.
        Dim glbSQL As String

        '' Em 2018, todo o sistema (incluindo o SELLENOR) mudou a lógica de registro das receitas
        '' utilizadas como Superávit Financeiro para o mesmo padrão do SC, usando a conta
        '' 5.2.2.1.3.01 com lançamento de crédito. O PR, no entanto, continuou com o lançamento
        '' a débito, apenas junto da conta 5.2.2.1.3.01. Com isso, as consultas são diferentes
        '' nesta função, havendo especificação por exercício
        If Exercicio >= 2019 Then
            '' A partir de 2019, o PR e demais UFs seguem a mesma lógica, iniciada pelo SC em 2018,
            '' que é de lançamento a crédito na 5.2.2.1.3.01
            glbSQL = fun_2019_Receitas_SuperavitFinanceiro(glfDtMesFinal, parIDEncerramento, glfCdUG)
        Else
            glbSQL = fun_2018_Receitas_SuperavitFinanceiro(glfDtMesFinal, parIDEncerramento, glfCdUG)
        End If

        fun_Receitas_SuperavitFinanceiro = glbSQL

    End Function

    Private Function fun_2019_Receitas_SuperavitFinanceiro(parDtMesFinal As Int16, parIDEncerramento As String, parCdUG As Int16) As String

        ' AutoStringBuilder accepts string assignment and &=, and CStr turns it back into plain
        ' text when the function returns.
        Dim glbSQL As New AutoStringBuilder

        ' The fixed inOrdem and description columns are not read by the caller; only the two value
        ' columns are used.
        glbSQL = "SELECT 17 as inOrdem, 'Superávit Financeiro Utilizado para Créditos Adicionais' AS dsLinha,   "

        glbSQL &= " SPACE(3) + 'Superávit Financeiro Utilizado para Créditos Adicionais' AS dsNaturezaReceita,"

        ' Both value columns are the same plain sum of 5.2.2.1.3.01 balances. Example: balances
        ' 400 and 600 give 1000 in each column.
        glbSQL &= " COALESCE(SUM(vlSaldoMenosEstorno), 0) vlPrevisaoAtualizada, "
        glbSQL &= " COALESCE(SUM(vlSaldoMenosEstorno), 0) vlReceitaRealizadaAteBimestre "
        glbSQL &= "  FROM DATAVIEW_SALDO_CONTA_CONTABIL"

        glbSQL &= " WHERE cdnivelcontabil like '5.2.2.1.3.01%'"

        ''Forçando o final do último bimestre
        glbSQL &= "   AND MONTH(DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento) <= " & CStr(parDtMesFinal)
        ''Filtro de lançamentos encerrados/abertos
        glbSQL &= "   AND DATAVIEW_SALDO_CONTA_CONTABIL.idBCTEFinanceiro = " & funSQLAjustaString(parIDEncerramento)
        ' Filters on the single unit code, not on the group list the 2017 and earlier paths use.
        If parCdUG <> 9999 Then
            glbSQL &= " AND DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora = " & CStr(parCdUG)
        End If

        fun_2019_Receitas_SuperavitFinanceiro = CStr(glbSQL)
    End Function

    Private Function fun_2018_Receitas_SuperavitFinanceiro(parDtMesFinal As Int16, parIDEncerramento As String, parCdUG As Int16) As String

        Dim glbSQL As New AutoStringBuilder

        glbSQL = "SELECT 17 as inOrdem, 'Superávit Financeiro Utilizado para Créditos Adicionais' AS dsLinha,   "

        glbSQL &= " SPACE(3) + 'Superávit Financeiro Utilizado para Créditos Adicionais' AS dsNaturezaReceita,"

        ' The sign depends only on the first 12 characters. Any 5.2.2.1.2 row among the five
        ' prefixes is subtracted. Example: 1000 under 5.2.2.1.3.01 and 300 under 5.2.2.1.2.03.03
        ' give 700 in both columns.
        glbSQL &= " COALESCE(SUM(CASE WHEN SUBSTRING(cdnivelcontabil,1,12) = '5.2.2.1.3.01' THEN vlSaldoMenosEstorno"

        glbSQL &= "          ELSE vlSaldoMenosEstorno * -1 "

        glbSQL &= "          END),0) vlPrevisaoAtualizada, "
        glbSQL &= " COALESCE(SUM(CASE WHEN SUBSTRING(cdnivelcontabil,1,12) = '5.2.2.1.3.01' THEN vlSaldoMenosEstorno"

        glbSQL &= "          ELSE vlSaldoMenosEstorno * -1 "

        glbSQL &= "          END),0) vlReceitaRealizadaAteBimestre "
        glbSQL &= "  FROM DATAVIEW_SALDO_CONTA_CONTABIL"

        glbSQL &= " WHERE (cdnivelcontabil like '5.2.2.1.3.01%'"
        glbSQL &= "     OR cdnivelcontabil like '5.2.2.1.2.02.02%'"
        glbSQL &= "     OR cdnivelcontabil like '5.2.2.1.2.02.03%'"
        glbSQL &= "     OR cdnivelcontabil like '5.2.2.1.2.03.02%'"
        glbSQL &= "     OR cdNivelContabil like '5.2.2.1.2.03.03%')"

        ''Forçando o final do último bimestre
        glbSQL &= "   AND MONTH(DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento) <= " & CStr(parDtMesFinal)
        ''Filtro de lançamentos encerrados/abertos
        glbSQL &= "   AND DATAVIEW_SALDO_CONTA_CONTABIL.idBCTEFinanceiro = " & funSQLAjustaString(parIDEncerramento)
        If parCdUG <> 9999 Then
            glbSQL &= " AND DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora = " & CStr(parCdUG)
        End If

        fun_2018_Receitas_SuperavitFinanceiro = CStr(glbSQL)
    End Function

    Public Function funSQLAjustaString(parValor As Object) As String

        Dim Auxnum As String

        ' Concatenating with "" turns Nothing into an empty string, so a null argument takes the
        ' empty branch instead of failing in CStr.
        Auxnum = CStr(parValor & "")

        If Auxnum = "" Then
            ' Empty input becomes a double-quoted single space, not an empty literal.
            funSQLAjustaString = """ """
        Else
            ' The text passes through supDuplicaAspas before being wrapped in double quotes.
            ' Example: N becomes "N", which the 2017 and 2018+ queries compare against
            ' idBCTEFinanceiro.
            funSQLAjustaString = """" & supDuplicaAspas(Auxnum) & """"
        End If

    End Function

    Public Function funSQLAjustaData(parValor As Object) As String

        Dim Auxnum As String

        ' Any non-empty value is converted to text first, so a Date argument goes to Format6 as
        ' its string form.
        Auxnum = CStr(parValor & "")

        If Auxnum = "" Then
            ' Empty or Nothing input yields the bare SQL keyword NULL, without delimiters.
            funSQLAjustaData = "NULL"
        Else
            ' Wraps the value in # delimiters after applying the mm/dd/yyyy mask through Format6,
            ' giving the month-first date literal that the 2017 query compares dtMovimento
            ' against.
            funSQLAjustaData = "#" & Format6(Auxnum, "mm/dd/yyyy", 0, 0) & "#"
        End If

    End Function

#End Region ''Métodos Privados


End Class
