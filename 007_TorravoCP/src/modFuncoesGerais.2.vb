' Module-level helpers that look up descriptions in the accounting, PPA and movement databases by
' building SQL text from codes, fill combo boxes, validate revenue and expense natures of VPA and
' VPD records, compute the accountability deadline of a commitment and test whether subprojects
' exist. Every combo filler ends in the three-argument sugInsereRegistroCombo, which appends the
' text and stores the code as ItemData. Several routines read or overwrite shared globals such as
' glbSQL, glbSnapShot, glbExercicio and the connection variables, so callers must not rely on
' glbSQL keeping its value across these calls.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports System.Data.OleDb
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Validacoes
Imports System.Reflection
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Xml.Serialization
Imports JALVIVIK.Xbrl.App
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Looks in the UnidadeGestora table of the accounting database first and, only when no row
    ''' comes back, in PPAUnidadeGestoraConsulta of the PPA database. It returns an empty string
    ''' when neither table has the code or when a query fails to run.
    ''' </summary>
    Function fugBuscaDsUG(ByVal parCdUnidadeGestora As Short) As String

        Dim strsqlUG As String = ""
        Dim rsUG As RecordSetFinanceira

        Try

            ' Set before any query so that each early Exit Function returns an empty string rather
            ' than Nothing.
            fugBuscaDsUG = ""

            rsUG = New RecordSetFinanceira

            strsqlUG = "SELECT TOP 1 dsUnidadeGestora" &
                       " FROM UnidadeGestora" &
                       " WHERE cdUnidadeGestora = " & parCdUnidadeGestora

            If Not rsUG.ExecSQL(strsqlUG, enuBancoFinanceira.Contabil) Then
                Exit Function
            End If

            ' A row here ends the search; the PPA fallback below runs only when the accounting
            ' table has no unit with this code.
            If Not rsUG.EOF Then
                fugBuscaDsUG = rsUG("dsUnidadeGestora")
            Else
                ' A new recordset is used for the fallback query, so nothing from the first query
                ' is carried over.
                rsUG = Nothing

                rsUG = New RecordSetFinanceira

                strsqlUG = "SELECT TOP 1 dsUnidadeGestora" &
                           " FROM PPAUnidadeGestoraConsulta" &
                           " WHERE cdUnidadeGestora = " & parCdUnidadeGestora

                If Not rsUG.ExecSQL(strsqlUG, enuBancoFinanceira.PPA, 128) Then
                    Exit Function
                End If

                If Not rsUG.EOF Then
                    fugBuscaDsUG = rsUG("dsUnidadeGestora")
                End If

            End If

        Catch ex As Exception
            ' Any exception is shown to the user as a translated message; the result is left at
            ' whatever was already assigned, normally the empty string.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the combo from every legal-basis type that TipoFundamentoLegalServico returns for
    ''' the glbDataBasePAODBC connection. Each description is shown, and its Codigo is kept as
    ''' ItemData.
    ''' </summary>
    Public Sub sugPreencherComboTipoFundamentoLegal(ByVal parcboIdFundamentoLegal As SUControls.SUComboBox)

        parcboIdFundamentoLegal.Clear()

        Dim servico = New TipoFundamentoLegalServico(False)
        Dim listaFundamentoLegal = servico.ObterTodos(glbDataBasePAODBC)

        For Each fundamentoLegal As TipoFundamentoLegalViewModel In listaFundamentoLegal
            Dim strDescricao As String = fundamentoLegal.Descricao
            Dim intCodigo As Integer = fundamentoLegal.Codigo
            sugInsereRegistroCombo(parcboIdFundamentoLegal, strDescricao, intCodigo)
        Next

        ' Selects the first entry so the combo does not start blank when the service returned
        ' items.
        parcboIdFundamentoLegal.ListIndex = 0

    End Sub

    ''' <summary>
    ''' Adds one entry for each value of the enum type T, using the text from
    ''' EnumHelper.GetEnumDescription and the value converted to Integer as ItemData. If T is not an
    ''' enum type, [Enum].GetValues throws.
    ''' </summary>
    Public Sub sugInsereRegistroCombo(Of T)(ByVal parCombo As VBLibrary.VB6ComboBox)

        For Each valorEnum As T In [Enum].GetValues(GetType(T))
            If TypeOf (valorEnum) Is [Enum] Then
                ' The boxed value is passed to the Integer overload, so the enum value is
                ' converted at run time. An enum whose values exceed the Integer range would fail
                ' at this point.
                sugInsereRegistroCombo(parCombo, EnumHelper.GetEnumDescription(CType(CObj(valorEnum), [Enum])), CObj(valorEnum))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Appends at the end of the list (index -1) and then writes the code into the last position.
    ''' ItemData must therefore be set after AddItem, and parValor lands on the item that was just
    ''' added.
    ''' </summary>
    Public Sub sugInsereRegistroCombo(ByVal parCombo As VBLibrary.VB6ComboBox,
                                      ByVal parDescricao As String,
                                      ByVal parValor As Integer)

        parCombo.AddItem(parDescricao, -1)
        parCombo.ItemData(parCombo.ListCount - 1) = parValor

    End Sub

    ''' <summary>
    ''' Fills the combo from a dictionary in its enumeration order, with the key as text and the
    ''' Short value as ItemData, then selects parIndexDefault. An empty dictionary returns False and
    ''' leaves the combo as it was. For example, {"A":1,"B":2} with default 1 shows A and B and
    ''' selects B.
    ''' </summary>
    Public Function PreencherComboFromDicionario(ByVal parCombo As SUControls.SUComboBox, ByVal parLista As Dictionary(Of String, Short), ByVal parIndexDefault As Integer) As Boolean

        'se existe itens na lista
        If parLista.Count > 0 Then

            'Limpa combo
            parCombo.Clear()

            For Each lista As KeyValuePair(Of String, Short) In parLista
                sugInsereRegistroCombo(parCombo, lista.Key, lista.Value)
            Next

            ' parIndexDefault is used as given, with no check against the number of items just
            ' added.
            parCombo.ListIndex = parIndexDefault

            Return True
        Else
            Return False

        End If

    End Function

    ''' <summary>
    ''' Returns True when the record is not in inclusion status or when no other active VPA
    ''' (idSituacao = 0, id different from paridVPA) clashes with the chosen revenue nature at
    ''' parDtVigencia. Otherwise it returns False, and parMensagemErro lists the clashing VPAs. A
    ''' query that fails to run also returns False, with the message left unchanged.
    ''' </summary>
    Function fugValidaReceitaVPA(ByVal paridVPA As Integer,
                                 ByVal parDtVigencia As Date,
                                 ByVal paridSituacao As Short,
                                 ByVal parIDNaturezaReceita As Integer,
                                 ByRef parMensagemErro As String) As Boolean

        Dim strSelect As String = ""
        Dim rsVPA As RecordSetFinanceira = New RecordSetFinanceira
        Dim MsgErro As String = ""

        'Confere se o registro é mesmo necessário. 
        If paridSituacao <> enuIdSituacaoVPA.Inclusao Then
            ' Only records being included are checked; every other status is accepted without
            ' touching the database.
            GoTo goValidacaoOk
        End If

        strSelect = "SELECT DISTINCT idVPA, dtVigencia"
        strSelect = strSelect & "  FROM PPAVPA, PPAHierarquiaNaturezaReceita Hierarquia"
        strSelect = strSelect & " WHERE PPAVPA.idVPA <> " & paridVPA
        strSelect = strSelect & "   AND PPAVPA.idSituacao = 0"
        ' The join keeps VPAs whose nature appears as the parent (idNaturezaReceitaPai) of the
        ' chosen nature in the hierarchy table. The message below therefore reports them as the
        ' same or a higher level.
        strSelect = strSelect & "   AND Hierarquia.idNaturezaReceitaPai = PPAVPA.idNaturezaReceita"
        strSelect = strSelect & "   AND Hierarquia.idNaturezaReceita = " & parIDNaturezaReceita
        ' The correlated subquery keeps, for each idVPA, only its latest version dated on or
        ' before parDtVigencia. For example, with versions dated D1 < D2 and a target between
        ' them, only the D1 version is compared.
        strSelect = strSelect & "   AND PPAVPA.dtVigencia = (SELECT MAX(dtVigencia) FROM PPAVPA Vigencia WHERE Vigencia.idVPA = PPAVPA.idVPA AND Vigencia.dtVigencia <= " & funSQLAjustaData(parDtVigencia) & ")"

        'faço a comparação direta da natureza da receita
        rsVPA.setSQL(strSelect, enuBancoFinanceira.PPA)

        If Not rsVPA.Exec() Then
            GoTo goExitFunction
        End If

        If Not rsVPA.EOF Then

            'primeiro verifica se a mesma vigência já não foi utilizada, para a mesma natureza da receita
            MsgErro = "Nas seguintes VPA's já foi utilizada a mesma Natureza da Receita ou então uma Natureza de Nível Superior a selecionada:"

            Do While Not rsVPA.EOF
                ' Only rows whose AbsolutePosition is below 10 are added to the message, which
                ' keeps it short. The loop still walks to the end of the recordset.
                If rsVPA.AbsolutePosition < 10 Then
                    MsgErro = MsgErro & vbCrLf & "Código: " & rsVPA("idVPA") &
                              " Vigência: " & VBLibrary.VB6Methods.Format6(rsVPA("dtVigencia"), "dd/mm/yyyy", 0, 0)
                    parMensagemErro = MsgErro
                End If
                rsVPA.MoveNext()
            Loop

            ' Leaves without passing goValidacaoOk, so the function keeps its default value of
            ' False.
            GoTo goExitFunction

        End If

        ' A fresh recordset is used for the second query; this check is reached only when the
        ' first one found nothing.
        rsVPA = Nothing
        rsVPA = New RecordSetFinanceira

        'agora, verifica se existe um registro de nível inferior ao selecionado
        strSelect = "SELECT DISTINCT idVPA, dtVigencia"
        strSelect = strSelect & "  FROM PPAVPA, PPAHierarquiaNaturezaReceita Hierarquia"
        strSelect = strSelect & " WHERE PPAVPA.idVPA <> " & paridVPA
        strSelect = strSelect & "   AND PPAVPA.idSituacao = 0"
        strSelect = strSelect & "   AND Hierarquia.idNaturezaReceita = PPAVPA.idNaturezaReceita"
        ' The join is reversed here: it keeps VPAs whose nature has the chosen nature as its
        ' parent, that is, natures one level below the chosen one.
        strSelect = strSelect & "   AND Hierarquia.idNaturezaReceitaPai = " & parIDNaturezaReceita
        strSelect = strSelect & "   AND PPAVPA.dtVigencia = (SELECT MAX(dtVigencia) FROM PPAVPA Vigencia WHERE Vigencia.idVPA = PPAVPA.idVPA AND Vigencia.dtVigencia <= " & funSQLAjustaData(parDtVigencia) & ")"

        rsVPA.setSQL(strSelect, enuBancoFinanceira.PPA)

        If Not rsVPA.Exec() Then
            GoTo goExitFunction
        End If

        If Not rsVPA.EOF Then

            MsgErro = "Nas seguintes VPA's já foi utilizada uma Natureza de Receita de Nível Inferior a selecionada:"

            Do While Not rsVPA.EOF
                If rsVPA.AbsolutePosition < 10 Then
                    MsgErro = MsgErro & vbCrLf & "Código: " & rsVPA("idVPA") &
                              " Vigência: " & VBLibrary.VB6Methods.Format6(rsVPA("dtVigencia"), "dd/mm/yyyy", 0, 0)
                    parMensagemErro = MsgErro
                End If
                rsVPA.MoveNext()
            Loop

            GoTo goExitFunction

        End If

' Reached either by the status shortcut or after both hierarchy checks came back empty.
goValidacaoOk:

        fugValidaReceitaVPA = True

goExitFunction:

    End Function

    ''' <summary>
    ''' Mirrors fugValidaReceitaVPA for expense natures against PPAVPD, with the same status
    ''' shortcut, the same active-record and latest-version filters, and the same two checks (parent
    ''' level first, then child level). Here the heading is written straight into parMensagemErro
    ''' before the rows are listed.
    ''' </summary>
    Function fugValidaDespesaVPD(ByVal paridVPD As Integer,
                                 ByVal parDtVigencia As Date,
                                 ByVal paridSituacao As Short,
                                 ByVal parIDNaturezaDespesa As Integer,
                                 ByRef parMensagemErro As String) As Boolean

        Dim strSelect As String = ""
        Dim rsVPD As RecordSetFinanceira = New RecordSetFinanceira

        'Confere se o registro é mesmo necessário. 
        If paridSituacao <> enuIdSituacaoVPD.Inclusao Then
            GoTo goValidacaoOk
        End If

        strSelect = "SELECT DISTINCT idVPD, dtVigencia"
        strSelect = strSelect & "  FROM PPAVPD, PPAHierarquiaNaturezaDespesa Hierarquia"
        strSelect = strSelect & " WHERE PPAVPD.idVPD <> " & paridVPD
        strSelect = strSelect & "   AND PPAVPD.idSituacao = 0"
        ' Picks, for each idVPD, the newest version not later than parDtVigencia, so older or
        ' future versions of the same VPD are ignored.
        strSelect = strSelect & "   AND PPAVPD.dtVigencia = (SELECT MAX(dtVigencia) FROM PPAVPD P1"
        strSelect = strSelect & "                             WHERE P1.idVPD = PPAVPD.idVPD"
        strSelect = strSelect & "                               AND P1.dtVigencia <= " & funSQLAjustaData(parDtVigencia) & ")"
        strSelect = strSelect & "   AND Hierarquia.idNaturezaDespesaPai = PPAVPD.idNaturezaDespesa"
        strSelect = strSelect & "   AND Hierarquia.idNaturezaDespesa = " & parIDNaturezaDespesa


        'faço a comparação direta da natureza da despesa
        rsVPD.setSQL(strSelect, enuBancoFinanceira.PPA)

        If Not rsVPD.Exec() Then
            GoTo goExitFunction
        End If

        If Not rsVPD.EOF Then

            'primeiro verifica se a mesma vigência já não foi utilizada, para a mesma natureza da despesa
            parMensagemErro = "Nas seguintes VPD's já foi utilizada a mesma Natureza da Despesa ou então uma Natureza de Nível Superior a selecionada:"

            Do While Not rsVPD.EOF
                ' Caps the message at the rows whose AbsolutePosition is below 10, while the loop
                ' still reads every row.
                If rsVPD.AbsolutePosition < 10 Then
                    parMensagemErro = parMensagemErro & vbCrLf & "Código: " & rsVPD("idVPD") &
                                    " Vigência: " & VBLibrary.VB6Methods.Format6(rsVPD("dtVigencia"), "dd/mm/yyyy", 0, 0)
                End If
                rsVPD.MoveNext()
            Loop

            ' Leaves with the default value False, so the caller receives False together with the
            ' filled message.
            GoTo goExitFunction

        End If

        rsVPD = Nothing
        rsVPD = New RecordSetFinanceira

        'agora, verifica se existe um registro de nível inferior ao selecionado
        strSelect = "SELECT DISTINCT idVPD, dtVigencia"
        strSelect = strSelect & "  FROM PPAVPD, PPAHierarquiaNaturezaDespesa Hierarquia"
        strSelect = strSelect & " WHERE PPAVPD.idVPD <> " & paridVPD
        strSelect = strSelect & "   AND PPAVPD.idSituacao = 0"
        strSelect = strSelect & "   AND PPAVPD.dtVigencia = (SELECT MAX(dtVigencia) FROM PPAVPD P1"
        strSelect = strSelect & "                             WHERE P1.idVPD = PPAVPD.idVPD"
        strSelect = strSelect & "                               AND P1.dtVigencia <= " & funSQLAjustaData(parDtVigencia) & ")"
        strSelect = strSelect & "   AND Hierarquia.idNaturezaDespesa = PPAVPD.idNaturezaDespesa"
        ' Matches VPDs whose nature has the chosen nature as its parent, that is, natures one
        ' level below the chosen one.
        strSelect = strSelect & "   AND Hierarquia.idNaturezaDespesaPai = " & parIDNaturezaDespesa

        rsVPD.setSQL(strSelect, enuBancoFinanceira.PPA)

        If Not rsVPD.Exec() Then
            GoTo goExitFunction
        End If

        If Not rsVPD.EOF Then

            parMensagemErro = "Nas seguintes VPD's já foi utilizada uma Natureza de Despesa de Nível Inferior a selecionada:"

            Do While Not rsVPD.EOF
                If rsVPD.AbsolutePosition < 10 Then
                    parMensagemErro = parMensagemErro & vbCrLf & "Código: " & rsVPD("idVPD") &
                                      " Vigência: " & VBLibrary.VB6Methods.Format6(rsVPD("dtVigencia"), "dd/mm/yyyy", 0, 0)
                End If
                rsVPD.MoveNext()
            Loop

            GoTo goExitFunction

        End If

goValidacaoOk:

        fugValidaDespesaVPD = True

goExitFunction:

    End Function

    ''' <summary>
    ''' Returns the deadline for rendering accounts. parTipoData reports which date the deadline is
    ''' based on. The defaults are DataMov and the fixed sentinel date, and these are kept for
    ''' advance commitments and for exercises up to 2010 outside the SC rule.
    ''' </summary>
    Function fugCalculaDataLimitePrestacaoContas(ByVal parCategoriaEmpenho As Short,
                                                ByVal pardtPagamento As Date,
                                                ByRef parTipoData As Short) As Date

        Dim rsPrestacao As RecordSetFinanceira
        Dim strsqlPrestacao As String = ""
        Dim intNrDias As Short
        Dim intTipoData As Short

        rsPrestacao = New RecordSetFinanceira

        On Error GoTo goErro

        '*******************************************
        ' DEFAULT LIMITE PRESTAÇÂO DE CONTAS
        '*******************************************
        parTipoData = enuIdTipoPrestContas.DataMov
        fugCalculaDataLimitePrestacaoContas = CDate("1900-01-01")

        ' The advance-payment branch is empty on purpose; its comment says the triggering date is
        ' the commitment date, so the defaults set above are returned.
        If parCategoriaEmpenho = enuIdCategoriaEmpenho.ADiantamento Then
            '*******************************************
            ' ADIANTAMENTO
            ' Normativa 022/2004, de 20.12.2004
            ' A data termo fato gerador eh a data do empenho.
            '*******************************************
        ElseIf glbUFPrefeitura = "SC" And Year(VariaveisGlobais.glbDtMovimento) > 2004 And glbExercicio < 2011 Then
            ' For SC with a movement year after 2004 and an exercise before 2011, the deadline is
            ' the payment date itself, flagged as DataPagto.
            fugCalculaDataLimitePrestacaoContas = pardtPagamento
            parTipoData = enuIdTipoPrestContas.DataPagto
        Else
            If glbExercicio > 2010 Then

                strsqlPrestacao = "SELECT NrDiasPrestContasSuprimentoFundos, idDataLimiteSuprimentoFundos, "
                strsqlPrestacao = strsqlPrestacao & " NrDiasPrestContasViagens , idDataLimiteViagens, "
                strsqlPrestacao = strsqlPrestacao & " NrDiasPrestContasDemais , idDataLimiteDemais"
                strsqlPrestacao = strsqlPrestacao & " FROM ParametrosMovimento "

                If Not rsPrestacao.ExecSQL(strsqlPrestacao, enuBancoFinanceira.Contabil) Then
                    GoTo goExitFunction
                End If

                ' Viagem and SuprimentoFundos each have their own day count and date type in
                ' ParametrosMovimento; every other category uses the "Demais" columns. The values
                ' are read from the first row that the query returns.
                Select Case parCategoriaEmpenho
                    Case enuIdCategoriaEmpenho.Viagem
                        intNrDias = rsPrestacao("nrDiasPrestContasViagens")
                        intTipoData = rsPrestacao("idDataLimiteViagens")

                    Case enuIdCategoriaEmpenho.SuprimentoFundos
                        intNrDias = rsPrestacao("nrDiasPrestContasSuprimentoFundos")
                        intTipoData = rsPrestacao("idDataLimiteSuprimentoFundos")

                    Case Else
                        intNrDias = rsPrestacao("nrDiasPrestContasDemais")
                        intTipoData = rsPrestacao("idDataLimiteDemais")
                End Select

                ' Adds the configured number of days to the payment date. For example, 30 days
                ' after a payment on the 5th of a 31-day month gives the 4th of the following
                ' month. parTipoData receives the configured type.
                fugCalculaDataLimitePrestacaoContas = VBLibrary.VB6VariantMethods.DateAdd6("d", intNrDias, pardtPagamento)
                parTipoData = intTipoData
            End If
        End If

        GoTo goExitFunction

' A runtime error is reported to the user, and execution resumes at the exit. The function then
' returns whatever had been assigned so far, usually the sentinel date.
goErro:  'Label criada no novo Layout CP
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume goExitFunction

goExitFunction:
        rsPrestacao = Nothing

    End Function

    ''' <summary>
    ''' Returns the subprogram description for the code and for the Portaria 42 identifier, which is
    ''' taken from glbPortaria42 when parPortaria42 is 0. It returns an empty string when the code
    ''' is not registered or the recordset cannot be created.
    ''' </summary>
    Public Function funBuscaSubPrograma(ByVal parcdSubprograma As Integer, _
                                        ByVal parMensagem As Boolean, _
                                        Optional ByVal parPortaria42 As Integer = 0) As String

        Dim strSql As String = ""
        Dim strNomeSubPrograma As String = ""
        Dim lngNumeroIDPortaria42 As Integer

        strSql = "SELECT dsSubprograma FROM Subprograma "

        If parPortaria42 = 0 Then
            lngNumeroIDPortaria42 = glbPortaria42
        Else
            lngNumeroIDPortaria42 = parPortaria42
        End If

        strSql = strSql & " WHERE cdSubprograma = " & Val(parcdSubprograma)
        strSql = strSql & " AND idPortaria42 = " & lngNumeroIDPortaria42

        ' The row is read through the shared glbSnapShot after this call, which is why glbSnapShot
        ' is closed in both branches below.
        If supCreateRecordset(strSql, 0, glbDatabaseCP, _
                               glbDataBaseCPODBC, TipoRecordset.snapshot, _
                               glbPlataforma) Then

            If glbSnapShot.EOF Then
                ' The "not registered" message appears only when parMensagem is True; a failed
                ' recordset creation gives no message.
                If parMensagem Then
                    supSMsgBox("M1504 - Subprograma não cadastrado!", MsgBoxStyle.Exclamation)
                End If
                glbSnapShot.Close()
            Else
                strNomeSubPrograma = glbSnapShot("dsSubprograma").Value
                glbSnapShot.Close()
            End If
        End If

        funBuscaSubPrograma = strNomeSubPrograma

    End Function

    ''' <summary>
    ''' Picks the modality from the exercise. It starts at 1 and becomes enuIdTipoPortaria.Novo for
    ''' exercises from 2002 on or for negative values. The Subprograma table is used only when the
    ''' result equals enuIdTipoPortaria.Antigo; otherwise SubprogramaRestos is used.
    ''' </summary>
    Public Function fugBuscaSubProgramaRestos(ByVal parExercicio As Short,
                                             ByVal parcdSubprograma As Integer,
                                             ByVal parMostraMensagem As Boolean) As String

        Dim strSqlSubPrograma As String
        Dim nomeSubprograma As String
        Dim parModalidade As Short = 1

        ' verifica modalidade por ano.
        If parExercicio >= 2002 Or parExercicio < 0 Then
            parModalidade = enuIdTipoPortaria.Novo
        End If

        If parModalidade = enuIdTipoPortaria.Antigo Then
            strSqlSubPrograma = "Select dsSubprograma From Subprograma Where idPortaria42 = " & parModalidade & " and cdSubPrograma = " & parcdSubprograma
        Else
            strSqlSubPrograma = "Select dsSubprograma From SubprogramaRestos Where idPortaria42 = " & parModalidade & " and cdSubPrograma = " & parcdSubprograma
            ' The year filter applies only to positive exercises. For example, 2005 searches
            ' SubprogramaRestos with dtExercicio = 2005, while -1 searches it without a year
            ' filter.
            If parExercicio > 0 Then
                strSqlSubPrograma = strSqlSubPrograma & " AND dtExercicio = " & parExercicio
            End If
        End If

        nomeSubprograma = SULibrary.modSUSQL.supValorSQL(strSqlSubPrograma,
                                                         512,
                                                         glbDatabaseMvtoODBC,
                                                         "dsSubPrograma",
                                                         "")
        ' The wording of the message depends on glbPortaria42 and not on the modality chosen
        ' above.
        If nomeSubprograma.Length = 0 And parMostraMensagem Then
            If glbPortaria42 <> 0 Then
                supSMsgBox("Programa não cadastrado!", MsgBoxStyle.Exclamation)

            Else
                supSMsgBox("Subprograma não cadastrado!", MsgBoxStyle.Exclamation)
            End If
        End If

        fugBuscaSubProgramaRestos = nomeSubprograma

    End Function

    ''' <summary>
    ''' Builds into the shared glbSQL a query that returns True when at least one project or
    ''' activity row matching the given filters has cdSubprojetoSubatividade &gt; 0. Blank
    ''' parameters add no filter.
    ''' </summary>
    Function funUsaSubProjeto(Optional ByVal pcdChavePrimaria As String = "",
                          Optional ByVal pnrVersao As String = "",
                          Optional ByVal pcdDestino As String = "",
                          Optional ByVal pcdProjetoAtividade As String = "",
                          Optional ByVal pcdSubprojetoSubatividade As String = "") As Boolean

        Dim rsSubProj As DAORecordset

        funUsaSubProjeto = False

        glbSQL = "SELECT TOP 1 1"

        ' In LOA mode the query runs against ProjetoAtividade in the movement database, and the
        ' key and version parameters are ignored. Otherwise it runs against PPAProjetoAtividade in
        ' the PA database.
        If glbModuloLOA = True Then
            glbSQL = glbSQL & " FROM ProjetoAtividade"
            If pcdDestino <> "" Or pcdProjetoAtividade <> "" Or pcdSubprojetoSubatividade <> "" Then
                glbSQL = glbSQL & " WHERE"
            End If
        Else
            glbSQL = glbSQL & " FROM PPAProjetoAtividade"
        End If

        If glbModuloLOA <> True Then
            If pcdChavePrimaria <> "" Or pnrVersao <> "" Or pcdDestino <> "" Or pcdProjetoAtividade <> "" Or pcdSubprojetoSubatividade <> "" Then
                glbSQL = glbSQL & " WHERE"
            End If

            If pcdChavePrimaria <> "" Then
                ' Mid with start Len - 4 returns the last five characters, so " AND" is added only
                ' when the text does not already end in "WHERE". For example, "... WHERE" gets "
                ' cdChavePrimaria=..." directly, and the next filter is prefixed with " AND".
                If Mid(glbSQL, Len(glbSQL) - 4, 6) <> "WHERE" Then glbSQL = glbSQL & " AND"
                ' The given key and version are used only in the PPA module when the PPA starts
                ' before 2010; in every other case the filter is fixed at 0.
                If (glbModuloPPA And glbDadosPPA.DataInicial < 2010) Then
                    glbSQL = glbSQL & " cdChavePrimaria=" & Val(pcdChavePrimaria)
                Else
                    glbSQL = glbSQL & " cdChavePrimaria=0"
                End If

            End If

            If pnrVersao <> "" Then
                If Mid(glbSQL, Len(glbSQL) - 4, 6) <> "WHERE" Then glbSQL = glbSQL & " AND"
                If (glbModuloPPA And glbDadosPPA.DataInicial < 2010) Then
                    glbSQL = glbSQL & " nrVersao=" & Val(pnrVersao)
                Else
                    glbSQL = glbSQL & " nrVersao=0"
                End If
            End If
        End If

        If pcdDestino <> "" Then
            If Mid(glbSQL, Len(glbSQL) - 4, 6) <> "WHERE" Then glbSQL = glbSQL & " AND"
            glbSQL = glbSQL & " cdDestino=" & Val(pcdDestino)
        End If

        If pcdProjetoAtividade <> "" Then
            If Mid(glbSQL, Len(glbSQL) - 4, 6) <> "WHERE" Then glbSQL = glbSQL & " AND"
            glbSQL = glbSQL & " cdProjetoAtividade=" & Val(pcdProjetoAtividade)
        End If

        If pcdSubprojetoSubatividade <> "" Then
            If Mid(glbSQL, Len(glbSQL) - 4, 6) <> "WHERE" Then glbSQL = glbSQL & " AND"
            glbSQL = glbSQL & " cdSubprojetoSubatividade=" & Val(pcdSubprojetoSubatividade)
        End If

        ' The last condition is always added. With no other filters in LOA mode the query becomes
        ' "SELECT TOP 1 1 FROM ProjetoAtividade WHERE cdSubprojetoSubatividade > 0".
        If InStr(glbSQL, "WHERE") <= 0 Then
            glbSQL = glbSQL & " WHERE"
        Else
            glbSQL = glbSQL & " AND"
        End If
        glbSQL = glbSQL & " cdSubprojetoSubatividade > 0"

        If glbModuloLOA <> True Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, _
                                    glbDataBasePAODBC, TipoRecordset.snapshot, _
                                    glbPlataforma, rsSubProj) Then
                GoTo goExitLoop
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                    glbDatabaseMvtoODBC, TipoRecordset.snapshot, _
                                    glbPlataforma, rsSubProj) Then
                GoTo goExitLoop
            End If
        End If

        ' Any returned row is enough, because the query only asks whether one exists.
        If Not rsSubProj.EOF Then
            funUsaSubProjeto = True
        End If

        rsSubProj.Close()

' When the recordset cannot be created, execution jumps here with the result still False, and no
' Close is attempted.
goExitLoop:


    End Function

    '--> SC C001
    'Passado o código do orgão/unidade/departamento retorna o respectivo nome
    Function funBuscaDadosOrgaoUnidade(ByVal parOrgao As Short,
                                      ByVal parUnidade As Short,
                                      ByVal parDepartamento As Short,
                                      Optional ByVal parListaOrgao As String = "",
                                      Optional ByVal parUG As Short = -1) As String

        Dim strSql As String = ""

        strSql = "SELECT dsOrgaoUnidade"
        strSql = strSql & "  FROM OrgaoUnidade"
        ' "1 = 1" lets every following filter start with AND, whichever filters are present.
        strSql = strSql & " WHERE 1 = 1"
        ' A non-blank parListaOrgao replaces the single parOrgao filter with an IN list, which
        ' fugListaNumerica normalises first.
        If Trim(parListaOrgao) <> "" Then
            strSql = strSql & " AND cdOrgao IN " & fugListaNumerica(parListaOrgao)
        Else
            strSql = strSql & " AND cdOrgao =  " & parOrgao
        End If
        strSql = strSql & " AND cdUnidade = " & parUnidade
        strSql = strSql & " AND cdDepartamento = " & parDepartamento

        ' A negative parUG, the default -1, applies no unit filter. 9999 accepts any management
        ' unit, limited to idFormaContabilizacao = 1 when glbTipoInstituicao is 1. Any other value
        ' is matched exactly.
        If parUG >= 0 Then
            If parUG = 9999 Then
                strSql = strSql & " AND OrgaoUnidade.cdUnidadeGestora in (SELECT cdUnidadeGestora FROM UnidadeGestora"
                If glbTipoInstituicao = 1 Then
                    strSql = strSql & " WHERE idFormaContabilizacao = 1"
                End If
                strSql = strSql & ")"
            Else
                strSql = strSql & " AND (OrgaoUnidade.cdUnidadeGestora = " & parUG
                ' When asking for an organ or unit row (department 0), that row also matches if
                ' some row of the same organ with cdUnidade > 0 belongs to parUG; the match is
                ' restricted to the same unit when parUnidade > 0. For example, organ 2, unit 0,
                ' department 0 and UG 3 finds the organ row even if its own UG differs, provided
                ' one of its units is in UG 3.
                If parDepartamento = 0 Then
                    strSql = strSql & " OR EXISTS (SELECT 1 FROM OrgaoUnidade Departamento"
                    strSql = strSql & "             WHERE Departamento.cdUnidadeGestora = " & parUG
                    strSql = strSql & "               AND Departamento.cdOrgao = OrgaoUnidade.cdOrgao"
                    If parUnidade > 0 Then
                        strSql = strSql & "               AND Departamento.cdUnidade = OrgaoUnidade.cdUnidade"
                    End If
                    strSql = strSql & "               AND Departamento.cdUnidade > 0"
                    strSql = strSql & "           )"
                End If
                strSql = strSql & ")"
            End If
        End If

        ' Returns dsOrgaoUnidade from the first row, or the empty default when nothing matches.
        funBuscaDadosOrgaoUnidade = supValorSQL(strSql,
                                                512,
                                                glbDatabaseMvtoODBC,
                                                "dsOrgaoUnidade",
                                                "")
    End Function

    ''' <summary>
    ''' Turns free text into a numeric IN list. It trims the text, removes one outer pair of
    ''' parentheses, splits on commas and passes each item through Val. For example, " (1, 2a, x) "
    ''' becomes "(1,2,0)", and empty input becomes "(0)".
    ''' </summary>
    Private Function fugListaNumerica(ByVal parLista As String) As String
        Dim strItens As String = Trim(parLista)
        If strItens.StartsWith("(") AndAlso strItens.EndsWith(")") Then
            strItens = strItens.Substring(1, strItens.Length - 2)
        End If
        Dim lstValores As New List(Of String)
        For Each strItem As String In strItens.Split(","c)
            lstValores.Add(CStr(Val(strItem)))
        Next
        Return "(" & String.Join(",", lstValores) & ")"
    End Function

    ''' <summary>
    ''' Sets TopMost on the given form; nothing in this module sets it back.
    ''' </summary>
    Public Sub sugTornaJanelaSempreVisivel(ByVal parForm As VBLibrary.VB6Form)
        parForm.TopMost = True
    End Sub

End Module
