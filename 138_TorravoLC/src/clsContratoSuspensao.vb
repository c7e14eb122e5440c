' Manages one contract suspension or cancellation record. InicializaContainer loads or creates its
' header row in cDados, then subCarregaItens loads the contract's items with this record's
' quantities into cItens. The caller edits those rows, and Grava saves header and items in one
' transaction. TipoOperacao (locTipo) decides which quantity column counts, QT_ITEM_SUSPENSO or
' QT_ITEM_CANCELADO, across queries, totals and validations. Exclui removes items and then the
' header, and Consulta sets global lookup settings and opens the search screen. Errors caught by
' the helper functions are shown in message boxes and answered with a default return value rather
' than rethrown.
Imports System.Math
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports [AS].Comum


''' <summary>
''' InicializaContainer must run before any member that reads cContrato, cDados or cItens, since
''' those are set there and nowhere else.
''' </summary>
Public Class clsContratoSuspensao

    ''' <summary>
    ''' Contract this record belongs to. It supplies UG, year, number, scenario and date to the
    ''' queries and checks, and is assigned only by InicializaContainer.
    ''' </summary>
    Private cContrato As clsContrato
    ''' <summary>
    ''' Header container holding one row of CONTRATO_SUSPENSAO plus an added "Itens" object field
    ''' that holds the item container. It is created once and cleared on each InicializaContainer
    ''' call.
    ''' </summary>
    Private cDados As New clsContainer
    ''' <summary>
    ''' Points at the container stored in cDados' "Itens" field. It stays Nothing until
    ''' subCarregaItens runs, so Grava and Exclui depend on items having been loaded first.
    ''' </summary>
    Private cItens As clsContainer
    ''' <summary>
    ''' Record type written as TP_REGISTRO. Queries filter on it, so suspensions and cancellations
    ''' are numbered and listed separately.
    ''' </summary>
    Private locTipo As Torravo.LC.enuTipo

#Region " Propriedades Públicas "

    Property TipoOperacao As enuTipo
        Get
            Return locTipo
        End Get
        Set(ByVal value As enuTipo)
            locTipo = value
        End Set
    End Property

    ''' <summary>
    ''' Data and Dados return the same container object, so edits made through either are seen by
    ''' both.
    ''' </summary>
    ReadOnly Property Data As clsContainer
        Get
            Return cDados
        End Get
    End Property

    ReadOnly Property Dados As clsContainer
        Get
            Return cDados
        End Get
    End Property

    ''' <summary>
    ''' Nothing until subCarregaItens has run. Afterwards it is the same container Grava reads, so
    ''' quantities the caller edits here are the ones saved.
    ''' </summary>
    ReadOnly Property Itens As clsContainer
        Get
            Return cItens
        End Get
    End Property

#End Region

    ''' <com>
    '''Inicializar
    ''' <pend>
    ''' Sub que Inicializa campos dos containeres
    ''' </pend>
    ''' </com>

    Public Sub InicializaContainer(ByVal parContrato As clsContrato, ByVal parNrSuspensao As Integer, ByVal parTipoRegistro As Short)

        Dim strSQL As String = ""

        cContrato = parContrato
        ' Both rows and field definitions are dropped. The next step rebuilds the field list from
        ' an empty query or from a stored record, and subCarregaItens then adds the "Itens" field
        ' again.
        cDados.DeleteAll()
        cDados.DeleteFields()

        ' locTipo must be set before ExisteSuspensao runs, because its query filters on
        ' TP_REGISTRO.
        locTipo = parTipoRegistro

        ' A number of 0 always counts as not existing. That starts a new record, and Grava later
        ' replaces the 0 with funProximoNR_SUSPENSAO.
        If Not ExisteSuspensao(parNrSuspensao) Then

            ' The always-false WHERE 1=2 returns no rows, only the column layout of
            ' CONTRATO_SUSPENSAO, so a blank row with the right fields can be inserted.
            cDados.LoadFieldsFromSQL("SELECT * FROM CONTRATO_SUSPENSAO WHERE 1=2", Nothing)

            ' The new row carries only key values. PKID stays 0, which Grava reads as an insert,
            ' and DT_SUSPENSAO and DS_MOTIVO are left for the caller to fill.
            cDados.Insert()
            cDados.FieldByName("CD_UG").AsInteger = cContrato.cdUnidadeGestora
            cDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsInteger = cContrato.ano
            cDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsInteger = cContrato.Numero
            cDados.FieldByName("TP_INSTRUMENTO_CONTRATUAL").AsInteger = enuTipoInstrumentoContratual.Contrato
            cDados.FieldByName("TP_REGISTRO").AsInteger = locTipo
            cDados.FieldByName("NR_SUSPENSAO").AsInteger = parNrSuspensao

        Else

            strSQL = "SELECT * "
            strSQL += " FROM CONTRATO_SUSPENSAO "
            ' Values are concatenated straight into the SQL text. Every one here comes from a
            ' numeric parameter or contract field.
            strSQL += " WHERE NR_SUSPENSAO = " & parNrSuspensao
            strSQL += "   AND TP_REGISTRO = " & locTipo
            strSQL += "   AND CD_UG = " & cContrato.cdUnidadeGestora
            strSQL += "   AND DT_ANO_INSTRUMENTO_CONTRATUAL = " & cContrato.ano
            strSQL += "   AND NR_INSTRUMENTO_CONTRATUAL = " & cContrato.Numero
            strSQL += "   AND TP_INSTRUMENTO_CONTRATUAL =  " & CStr(enuTipoInstrumentoContratual.Contrato)
            ' The EXISTS clause loads the header only if at least one of its items has a positive
            ' quantity of the current type. A record whose items are all zero for that type leaves
            ' cDados empty, and no items are loaded.
            strSQL += "   AND EXISTS (SELECT TOP 1 1 "
            strSQL += "                 FROM CONTRATO_SUSPENSAO_ITEM ITEM "
            strSQL += "                WHERE ITEM.FK_CONTRATO_SUSPENSAO = CONTRATO_SUSPENSAO.PKID "
            If locTipo = enuTipo.Cancelamento Then
                strSQL += "               AND ITEM.QT_ITEM_CANCELADO > 0 "
            ElseIf locTipo = enuTipo.SUSPENSAO Then
                strSQL += "               AND ITEM.QT_ITEM_SUSPENSO > 0  "
            End If
            strSQL += "              ) "

            cDados.LoadFromSQL(strSQL, glbDatabase, 0, False)

        End If

        ' When the load finds nothing, subCarregaItens is skipped and cItens keeps whatever it
        ' pointed to before this call.
        If Not cDados.EOF Then
            Call subCarregaItens()
        End If

    End Sub

#Region " Consultas "

    ''' <summary>
    ''' Opens the lookup screen for one contract's records of the current type. locTipo must already
    ''' be set, since the title, a column heading and the item filter all depend on it.
    ''' </summary>
    Public Sub Consulta(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoInstrumentoContratual As Short, ByVal parnrInstrumentoContratual As Integer)

        Dim strSQL As String = ""

        If locTipo = Torravo.LC.enuTipo.Cancelamento Then
            glbTituloConsulta = "Consulta de Cancelamento de Contratos"
        ElseIf locTipo = Torravo.LC.enuTipo.SUSPENSAO Then
            glbTituloConsulta = "Consulta de Suspensão de Contratos"
        End If

        glbNomeTabela = ""
        ' glbCampo lists five columns, matched by five titles and five widths. glbRetorno names
        ' the fields handed back when a row is picked.
        glbCampo = "CD_UG DT_ANO_INSTRUMENTO_CONTRATUAL NR_INSTRUMENTO_CONTRATUAL NR_SUSPENSAO DT_SUSPENSAO"
        glbNomeColunas = "[UG] [Ano do Contrato] [Número do Contrato]"
        If locTipo = Torravo.LC.enuTipo.Cancelamento Then
            glbNomeColunas = glbNomeColunas & " [Cancelamento]"
        ElseIf locTipo = Torravo.LC.enuTipo.SUSPENSAO Then
            glbNomeColunas = glbNomeColunas & " [Suspensão]"
        End If
        glbNomeColunas = glbNomeColunas & " [Data]"
        glbTamanhoColunas = "[5] [15] [17] [12] [12]"
        glbRetorno = "NR_SUSPENSAO PKID"

        ' CD_UG is zero-padded to four characters for display, so UG 12 shows as '0012'.
        strSQL = "SELECT      RIGHT('0000' + CAST(CONTRATO_SUSPENSAO.CD_UG AS VARCHAR),4) AS CD_UG "
        strSQL = strSQL + " , CONTRATO_SUSPENSAO.DT_ANO_INSTRUMENTO_CONTRATUAL "
        strSQL = strSQL + " , CONTRATO_SUSPENSAO.NR_INSTRUMENTO_CONTRATUAL "
        strSQL = strSQL + " , CONTRATO_SUSPENSAO.PKID "
        strSQL = strSQL + " , CONTRATO_SUSPENSAO.NR_SUSPENSAO "
        strSQL = strSQL + " , CONTRATO_SUSPENSAO.DT_SUSPENSAO "
        strSQL = strSQL + " FROM CONTRATO_SUSPENSAO "
        ' The join on PERMISSAOUSUARIOxUG keeps only UGs where the current user has
        ' InPossuiPermissao = -1.
        strSQL = strSQL + " INNER JOIN PERMISSAOUSUARIOxUG PU "
        strSQL = strSQL + "         ON PU.cdUnidadeGestora = CONTRATO_SUSPENSAO.CD_UG "
        strSQL = strSQL + "        AND PU.cdUsuario = " & glbCdUsuario
        strSQL = strSQL + "        AND PU.InPossuiPermissao = -1 "
        strSQL = strSQL + " WHERE CD_UG = " & parcdUnidadeGestora
        strSQL = strSQL + "   AND DT_ANO_INSTRUMENTO_CONTRATUAL = " & pardtAnoInstrumentoContratual
        strSQL = strSQL + "   AND NR_INSTRUMENTO_CONTRATUAL = " & parnrInstrumentoContratual
        ' This is the same item filter InicializaContainer uses, so the screen offers only records
        ' that would actually load.
        strSQL = strSQL + "   AND EXISTS (SELECT TOP 1 1 "
        strSQL = strSQL + "                 FROM CONTRATO_SUSPENSAO_ITEM ITEM "
        strSQL = strSQL + "                WHERE ITEM.FK_CONTRATO_SUSPENSAO = CONTRATO_SUSPENSAO.PKID "
        If locTipo = Torravo.LC.enuTipo.Cancelamento Then
            strSQL = strSQL + "               AND ITEM.QT_ITEM_CANCELADO > 0 "
        ElseIf locTipo = Torravo.LC.enuTipo.SUSPENSAO Then
            strSQL = strSQL + "               AND ITEM.QT_ITEM_SUSPENSO > 0  "
        End If
        strSQL = strSQL + "              ) "
        strSQL = strSQL + " ORDER BY CONTRATO_SUSPENSAO.NR_SUSPENSAO "

        glbSQL = strSQL

        'Abre a tela de consulta
        glbConnect = glbDataBaseODBC.Connect
        supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

    End Sub

#End Region

    ''' <summary>
    ''' Calls SaldoPorItem without parTipo, so parTipo takes the enum's zero value. The
    ''' remaining-balance branch is used as long as that value equals neither Cancelamento nor
    ''' SUSPENSAO.
    ''' </summary>
    Private Function SaldoDisponivel(parItem As Integer, parTipoExecucao As enuTipoExecucaoItem) As Decimal
        Return SaldoPorItem(parItem, parTipoExecucao)
    End Function

    ''' <summary>
    ''' Returns, for one CONTRATO_ITEM, the total cancelled, the total suspended, or what remains:
    ''' QT_ITEM minus both totals over every suspension row of that item. Example: QT_ITEM 100,
    ''' cancelled 20 and suspended 30 gives 50.
    ''' </summary>
    Private Function SaldoPorItem(ByVal parItem As Integer, ByVal parTipoExecucao As enuTipoExecucaoItem, Optional parTipo As enuTipo = Nothing) As Decimal
        Dim strSQL As String = ""
        ' This local cItens shadows the class field, so the loaded suspension items are left
        ' untouched.
        Dim cItens As New clsContainer

        Try

            strSQL = "SELECT       (SELECT SUM(QT_ITEM_CANCELADO) "
            strSQL += "       FROM CONTRATO_SUSPENSAO_ITEM "
            strSQL += "      WHERE FK_CONTRATO_ITEM = CONTRATO_ITEM.PKID"
            strSQL += "    ) QT_TOTAL_CANCELADO "
            strSQL += " ,  (SELECT SUM(QT_ITEM_SUSPENSO) "
            strSQL += "       FROM CONTRATO_SUSPENSAO_ITEM "
            strSQL += "      WHERE FK_CONTRATO_ITEM = CONTRATO_ITEM.PKID "
            strSQL += "    ) QT_TOTAL_SUSPENSO "

            ' For value-based execution, VL_UNITARIO is aliased as QT_ITEM, so the same
            ' subtraction yields a remaining value instead of a quantity.
            If parTipoExecucao = enuTipoExecucaoItem.Quantidade Then
                strSQL += " ,  CONTRATO_ITEM.QT_ITEM"
            Else
                strSQL += " ,  CONTRATO_ITEM.VL_UNITARIO AS QT_ITEM"
            End If

            strSQL += "   FROM CONTRATO_ITEM "
            strSQL = strSQL & "WHERE PKID = " & parItem

            cItens.LoadFromSQL(strSQL)

            If Not cItens.EOF Then
                If parTipo = enuTipo.Cancelamento Then
                    Return cItens.FieldByName("QT_TOTAL_CANCELADO").AsCurrency
                ElseIf parTipo = enuTipo.SUSPENSAO Then
                    Return cItens.FieldByName("QT_TOTAL_SUSPENSO").AsCurrency
                Else
                    Return cItens.FieldByName("QT_ITEM").AsCurrency - (cItens.FieldByName("QT_TOTAL_CANCELADO").AsCurrency + cItens.FieldByName("QT_TOTAL_SUSPENSO").AsCurrency)
                End If

            Else
                Return 0
            End If

        Catch ex As Exception

            ' On any error the user sees the translated message and the balance is reported as 0.
            Call supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
            Return 0

        Finally

            If Not IsNothing(cItens) Then
                cItens = Nothing
            End If

        End Try

    End Function


#Region " Gravação "

    ''' <summary>
    ''' Validates and then saves header and items in one transaction, returning True only after
    ''' commit. New records (PKID 0) are inserted with a balance check per item. Existing ones get
    ''' their date, motive and item quantities updated by PKID.
    ''' </summary>
    Public Function Grava() As Boolean
        On Error GoTo TrataErro

        Grava = False

        ' Outside UF "RS", a contract with a registered additive term blocks saving.
        If glbUF.Value <> "RS" Then
            If Me.cContrato.funPossuiTermoAditivo Then
                supSMsgBox("Não é possível realizar esta operação." & vbNewLine & "Existe Termo Aditivo registrado para o contrato informado.", 48)
                Exit Function
            End If
        End If

        ' DateDiff6 with "d" counts days from the suspension date to the contract date, so a
        ' positive result means the contract is later. Example: suspension on the 10th and
        ' contract on the 12th gives 2, and saving stops.
        If VB6VariantMethods.DateDiff6("d", cDados.FieldByName("DT_SUSPENSAO").AsDate, cContrato.dtInstrumentoContratual) > 0 Then
            Call supSMsgBox("A Data da Suspensão não pode ser menor que a Data do Contrato (" & cContrato.dtInstrumentoContratual & ").", vbExclamation)
            Exit Function
        End If

        ' SumWhere with "1=1" sums the column over every item row, and an all-zero total stops the
        ' save. Any type other than Cancelamento is checked on QT_ITEM_SUSPENSO.
        If TipoOperacao = enuTipo.Cancelamento Then
            If cItens.SumWhere("QT_ITEM_CANCELADO", "1=1") = 0 Then
                Call supSMsgBox("Não foi informada nenhuma quantidade para o cancelamento.", vbExclamation)
                Exit Function
            End If
        Else
            If cItens.SumWhere("QT_ITEM_SUSPENSO", "1=1") = 0 Then
                Call supSMsgBox("Não foi informada nenhuma quantidade para a suspensão.", vbExclamation)
                Exit Function
            End If
        End If

        Dim strDS_ANULACAO = ""

        ' Applies only to scenarios 2 and 6 when funCPintegrado's result for the suspension year
        ' starts with "S". The user is warned that the commitment must be annulled through another
        ' function and can stop here. The wording gains " - RP" for price-registration contracts.
        If ((cContrato.TipoCenario = 2) Or (cContrato.TipoCenario = 6)) _
        AndAlso (Left(funCPintegrado(Year(cDados.FieldByName("DT_SUSPENSAO").AsDate)), 1) = "S") Then
            strDS_ANULACAO = "Anulação de Empenho por Valor"
            If cContrato.EhRegistroPreco Then
                strDS_ANULACAO = "Anulação de Empenho por Valor - RP"
            End If
            If supFMsgBox("Atenção!" + vbNewLine + vbNewLine +
                         "Existe Pedido de Empenho registrado para este contrato." + vbNewLine + vbNewLine +
                         String.Format("Para efetuar a Anulação do Empenho no {0} acesse a funcionalidade ", "GARMETIX CP") +
                         "de " + strDS_ANULACAO + "." + vbNewLine +
                         "Módulo Processo > Menu Instrumento Contratual / Suspensão/Cancelamento de Contratos / " + strDS_ANULACAO + "." + vbNewLine + vbNewLine +
                         "Deseja continuar?", vbYesNo + vbQuestion) = vbNo Then
                Exit Function
            End If
        End If

        Dim oRs As DAORecordset

        ' Every statement from here to the commit runs in one transaction, and TrataErro rolls it
        ' back on failure.
        Call supBeginTrans()

        If cDados.FieldByName("PKID").AsInteger = 0 Then

            ' A number the caller already set is kept as is. Only 0 is replaced by the next number
            ' for this contract and type, read inside the transaction.
            If cDados.FieldByName("NR_SUSPENSAO").AsInteger = 0 Then
                cDados.FieldByName("NR_SUSPENSAO").AsInteger = funProximoNR_SUSPENSAO()
            End If

            ' The header insert and the @@IDENTITY read must run in this order on the same
            ' connection, since @@IDENTITY gives the last identity generated there. OrElse skips
            ' the read when the insert fails. DS_MOTIVO is wrapped in double quotes after passing
            ' through supDuplicaAspas.
            If Not supCreateRecordset("INSERT INTO CONTRATO_SUSPENSAO " & _
                                  " ( " & _
                                  "    CD_UG " & _
                                  "  , TP_REGISTRO " & _
                                  "  , NR_SUSPENSAO " & _
                                  "  , DT_ANO_INSTRUMENTO_CONTRATUAL " & _
                                  "  , NR_INSTRUMENTO_CONTRATUAL " & _
                                  "  , TP_INSTRUMENTO_CONTRATUAL " & _
                                  "  , DT_SUSPENSAO " & _
                                  "  , DS_MOTIVO " & _
                                  " ) VALUES ( " & _
                                  "   " & cDados.FieldByName("CD_UG").AsInteger & " , " & _
                                          cDados.FieldByName("TP_REGISTRO").AsInteger & " , " & _
                                          cDados.FieldByName("NR_SUSPENSAO").AsInteger & " , " & _
                                          cDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsInteger & " , " & _
                                          cDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsInteger & " , " & _
                                          cDados.FieldByName("TP_INSTRUMENTO_CONTRATUAL").AsInteger & " , " & _
                                          supRetornaDataSQL(cDados.FieldByName("DT_SUSPENSAO").AsDate) & ", """ & _
                                          supDuplicaAspas(cDados.FieldByName("DS_MOTIVO").AsString) & """" & _
                                  " ) ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) _
            OrElse Not supCreateRecordset(" SELECT @@IDENTITY PKID ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma, oRs) Then
                GoTo TrataErro
            End If

            ' The new PKID is stored in cDados and becomes FK_CONTRATO_SUSPENSAO of each item row
            ' inserted below.
            cDados.FieldByName("PKID").AsInteger = oRs("PKID").Value

            cItens.MoveFirst()
            Do While Not cItens.EOF

                ' The balance is read before this item's row is inserted, so it reflects other
                ' records only. Example: QT_ITEM 100 with 20 cancelled and 30 suspended elsewhere
                ' leaves 50. A row asking 40 passes, while one asking 60 rolls back the whole
                ' save, header included.
                If SaldoDisponivel(cItens.FieldByName("FK_CONTRATO_ITEM").AsInteger, cItens.Fields("CD_TIPO_EXECUCAO").AsInteger) _
                   < (cItens.FieldByName("QT_ITEM_CANCELADO").AsCurrency + cItens.FieldByName("QT_ITEM_SUSPENSO").AsCurrency) Then

                    ' Rollback comes before the message, and the function then returns False. The
                    ' message identifies the item by price table when CD_TABELA is positive,
                    ' otherwise by lot and item number.
                    supRollback()
                    If cItens.FieldByName("CD_TABELA").AsInteger > 0 Then
                        Call supSMsgBox("Não existe saldo disponível. " & vbCrLf & _
                                        "Lote: " & cItens.FieldByName("NR_LOTE").AsInteger & vbCrLf & _
                                        "Tabela: " & cItens.FieldByName("CD_TABELA").AsInteger & " - " & cItens.FieldByName("DS_TABELA").AsString & vbCrLf & _
                                        "Material: " & cItens.FieldByName("CD_MATERIAL").AsInteger & " - " & cItens.FieldByName("DS_ITEM").AsString, vbExclamation)
                        Exit Function
                    Else
                        Call supSMsgBox("Não existe saldo disponível. " & vbCrLf & _
                                        "Lote: " & cItens.FieldByName("NR_LOTE").AsInteger & vbCrLf & _
                                        "Item: " & cItens.FieldByName("NR_ITEM").AsInteger & " - " & cItens.FieldByName("DS_ITEM").AsString, vbExclamation)
                        Exit Function
                    End If
                End If

                ' Every loaded item row is inserted, even one with both quantities zero.
                ' NR_SEQUENCIA_INTEGRACAO is -1 for rows that came from the LEFT JOIN without a
                ' saved item.
                If Not supCreateRecordset("INSERT INTO CONTRATO_SUSPENSAO_ITEM " & _
                                          " ( " & _
                                          "    FK_CONTRATO_SUSPENSAO " & _
                                          "  , FK_CONTRATO_ITEM " & _
                                          "  , QT_ITEM_CANCELADO " & _
                                          "  , QT_ITEM_SUSPENSO " & _
                                          "  , NR_SEQUENCIA_INTEGRACAO" & _
                                          " ) VALUES ( " & _
                                                cDados.FieldByName("PKID").AsInteger & " , " & _
                                                cItens.FieldByName("FK_CONTRATO_ITEM").AsInteger & " , " & _
                                                supConverteNumeroFormatoAmericano(cItens.FieldByName("QT_ITEM_CANCELADO").AsCurrency) & " , " & _
                                                supConverteNumeroFormatoAmericano(cItens.FieldByName("QT_ITEM_SUSPENSO").AsCurrency) & " , " & _
                                          cItens.FieldByName("NR_SEQUENCIA_INTEGRACAO").AsInteger & " ) ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
                    GoTo TrataErro
                End If

                cItens.MoveNext()
            Loop

        Else

            ' For an existing record only DT_SUSPENSAO and DS_MOTIVO change in the header. The
            ' number, type and contract keys stay as stored.
            If Not supCreateRecordset(" UPDATE CONTRATO_SUSPENSAO " & _
                                  " SET DT_SUSPENSAO = " & supRetornaDataSQL(cDados.FieldByName("DT_SUSPENSAO").AsDate) & _
                                  "   , DS_MOTIVO = """ & supDuplicaAspas(cDados.FieldByName("DS_MOTIVO").AsString) & """" & _
                                  " WHERE PKID = " & cDados.FieldByName("PKID").AsInteger, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' Each item row is updated by its own PKID, and no balance check runs on this path.
            cItens.MoveFirst()
            Do While Not cItens.EOF
                If Not supCreateRecordset("UPDATE CONTRATO_SUSPENSAO_ITEM " & _
                                      " SET QT_ITEM_CANCELADO = " & supConverteNumeroFormatoAmericano(cItens.FieldByName("QT_ITEM_CANCELADO").AsCurrency) & _
                                      "   , QT_ITEM_SUSPENSO = " & supConverteNumeroFormatoAmericano(cItens.FieldByName("QT_ITEM_SUSPENSO").AsCurrency) & _
                                      "  WHERE PKID = " & cItens.FieldByName("PKID").AsInteger, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
                    GoTo TrataErro
                End If
                cItens.MoveNext()
            Loop
        End If

        Call supCommitTrans()

        Grava = True
        Exit Function

TrataErro:
        ' Any failed statement or runtime error lands here. An open transaction is rolled back and
        ' the translated error shown, leaving Grava False.
        If glbInTransacao Then
            Call supRollback()
        End If

        Call supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        Exit Function

    End Function


    '' <com>
    '' Rotina que verifica se existe algum saldo negativo
    '' nos itens do contrato 
    '' </com>
    ''<pend>
    '' Saber se existe itens com saldo negativo 
    '' </pend>
    Private Function funSaldoContratoNegativo()

        ' Returns True as soon as one item breaks the rule: contracted total minus all suspended,
        ' plus this record's suspended quantity, must not exceed the adjudicated quantity.
        ' Example: adjudicated 100, contracted 105, suspended overall 10 with 8 of it here gives
        ' 105 - 10 + 8 = 103, so True. Cancelled quantities are not counted. The cursor goes back
        ' to the first item either way.
        funSaldoContratoNegativo = True

        cItens.MoveFirst()
        Do While Not cItens.EOF
            Dim QT_ITEM_ADJUDICADO As Decimal
            QT_ITEM_ADJUDICADO = cItens.FieldByName("QT_ITEM_ADJUDICADO").AsCurrency

            Dim QT_ITEM_CONTRATADO As Decimal
            ' TotalContratadoItem and TotalSuspensoItem come from the contract object, keyed by
            ' lot, item and expense.
            QT_ITEM_CONTRATADO = cContrato.TotalContratadoItem(cItens.Fields("NR_LOTE").AsInteger, cItens.Fields("NR_ITEM").AsInteger, cItens.Fields("CD_DESPESA").AsInteger, cItens.Fields("CD_TIPO_EXECUCAO").AsInteger, cItens.Fields("ID_CONTRATO").AsInteger)

            Dim QT_ITEM_SUSPENSO As Decimal
            QT_ITEM_SUSPENSO = cContrato.TotalSuspensoItem(cItens.FieldByName("NR_LOTE").AsInteger, cItens.FieldByName("NR_ITEM").AsInteger, cItens.FieldByName("CD_DESPESA").AsInteger)

            If ((QT_ITEM_CONTRATADO - QT_ITEM_SUSPENSO) + cItens.FieldByName("QT_ITEM_SUSPENSO").AsCurrency) > QT_ITEM_ADJUDICADO Then
                cItens.MoveFirst()
                Exit Function
            End If

            cItens.MoveNext()
        Loop

        cItens.MoveFirst()
        funSaldoContratoNegativo = False

    End Function

#End Region

    ''' <summary>
    ''' Deletes this record and its items, returning True on success. If a transaction is already
    ''' open, it joins it and leaves commit or rollback to whoever opened it.
    ''' </summary>
    Public Function Exclui() As Boolean

        On Error GoTo TrataErro

        If glbUF.Value <> "RS" Then
            If Me.cContrato.funPossuiTermoAditivo Then
                supSMsgBox("Não é possível realizar esta operação." & vbNewLine & "Existe Termo Aditivo registrado para o contrato informado.", 48)
                Exit Function
            End If
        End If

        ' The saldo check runs only for scenarios other than 2, 5 and 6, because AndAlso skips
        ' funSaldoContratoNegativo otherwise.
        If Not (cContrato.TipoCenario = 2) And Not (cContrato.TipoCenario = 6) And Not (cContrato.TipoCenario = 5) _
        AndAlso funSaldoContratoNegativo() Then
            Call supSMsgBox("Atenção: Exclusão não permitida. " & vbCrLf & "A suspensão " & cDados.FieldByName("NR_SUSPENSAO").AsInteger & " do contrato " & cContrato.Numero & "/" & cContrato.ano & " não poderá ser realizada. " & vbCrLf & vbCrLf & _
                         "A liberação do saldo dos itens suspensos mais o saldo dos itens já registrados em contrato ultrapassaria o saldo adjudicado. " & vbCrLf & vbCrLf & _
                         "Verifique os contratos já existentes para os itens da suspensão.", vbExclamation)
            Exit Function
        End If

        Dim bolTransacao As Boolean

        ' bolTransacao records whether this call owns the transaction, so it commits or rolls back
        ' only when it started one.
        If Not glbInTransacao Then
            Call supBeginTrans()
            bolTransacao = True
        End If

        ' Item rows are deleted first because they reference the header through
        ' FK_CONTRATO_SUSPENSAO. OrElse skips the header delete if the item delete fails.
        If Not supCreateRecordset(" DELETE FROM CONTRATO_SUSPENSAO_ITEM  " &
                              " WHERE FK_CONTRATO_SUSPENSAO = " & cDados.FieldByName("PKID").AsInteger, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) _
            OrElse Not supCreateRecordset(" DELETE FROM CONTRATO_SUSPENSAO " &
                                      " WHERE PKID = " & cDados.FieldByName("PKID").AsInteger, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
            GoTo TrataErro
        End If

        If bolTransacao Then
            Call supCommitTrans()
        End If

        Exclui = True

        Exit Function

TrataErro:
        ' Rolls back only a transaction this call began and that is still open.
        If bolTransacao And glbInTransacao Then
            Call supRollback()
        End If

        Call supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        Exit Function

    End Function

    ''' <com>
    ''' Retorna se possui registros com suspensão ou cancelamento
    ''' </com>
    Public Function ItemPossuiSuspensaoCancelamento(parID_CONTRATO_ITEM As Integer) As Boolean
        ' Returns True when any suspension row of the given contract item has a positive cancelled
        ' or suspended quantity, of either type. TOP 1 1 stops at the first match. On error a
        ' message is shown and the result is False.
        Dim strSQL As String = ""
        Dim cContainer As New clsContainer

        Try

            strSQL = " SELECT TOP 1 1 FROM CONTRATO_SUSPENSAO_ITEM "
            strSQL = strSQL + " WHERE FK_CONTRATO_ITEM = " & parID_CONTRATO_ITEM
            strSQL += "   AND (    QT_ITEM_CANCELADO > 0 "
            strSQL += "         OR QT_ITEM_SUSPENSO  > 0 ) "

            cContainer.LoadFromSQL(strSQL)

            ItemPossuiSuspensaoCancelamento = Not cContainer.EOF

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
            ItemPossuiSuspensaoCancelamento = False

        Finally
            If Not IsNothing(cContainer) Then
                cContainer = Nothing
            End If
        End Try
    End Function

    ''' <com>
    ''' Retorna se possui registros com suspensão ou cancelamento
    ''' </com>
    Public Function ContratoPossuiSuspensaoCancelamento(parcdUG As Short, pardtAnoInstrumentoContratual As Short, parnrInstrumentoContratual As Integer) As Boolean
        ' Returns True when the contract has any header in CONTRATO_SUSPENSAO of either type, even
        ' one without items. On error a message is shown and the result stays at its default
        ' False.
        Dim strSQL As String = ""
        Dim cContainer As New clsContainer
        Try
            strSQL = " SELECT TOP 1 1 FROM CONTRATO_SUSPENSAO "
            strSQL = strSQL + " WHERE DT_ANO_INSTRUMENTO_CONTRATUAL = " & pardtAnoInstrumentoContratual
            strSQL = strSQL + "   AND NR_INSTRUMENTO_CONTRATUAL = " & parnrInstrumentoContratual
            strSQL = strSQL + "   AND CD_UG = " & parcdUG

            cContainer.LoadFromSQL(strSQL)

            ContratoPossuiSuspensaoCancelamento = Not cContainer.EOF
            cContainer = Nothing

        Catch ex As Exception
            cContainer = Nothing
            Call supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Function

    ''' <com>
    ''' Carrega Os Itens para se efetuar a suspensão ou cancelamento
    ''' </com>
    Private Sub subCarregaItens()

        ' Builds the item list for the current header from every item of the contract, left-joined
        ' to this record's saved item rows. A new record therefore lists all items with zero
        ' quantities. Columns and joins vary with cContrato.TipoCenario and with
        ' IsChamamentoPublicoCredenciamento.
        Dim strSQL As String = ""

        ' Needs the header row loaded and a non-empty contract. Otherwise only a message is shown
        ' and cItens stays unchanged.
        If cDados.EOF Or cContrato.Count = 0 Then
            Call supSMsgBox("Para carregar os itens de uma suspensão, é necessário efetuar o carregamento inicial do registro de suspensão.", vbExclamation)
            Exit Sub
        End If

        ' The item container lives inside the header as an object field, and cItens later aliases
        ' it.
        cDados.AddField("Itens", enuContainerDataType.giVarTypeObject)
        cDados.FieldByName("Itens").AsObject = New SULibrary.clsContainer

        strSQL = "SELECT DISTINCT CONTRATO_SUSPENSAO_ITEM.PKID "
        strSQL += " , CONTRATO_ITEM.PKID AS FK_CONTRATO_ITEM "
        strSQL += " , CONTRATO_ITEM.ID_CONTRATO  "
        strSQL += " , RIGHT('0000' + CAST(CONTRATO_ITEM.CD_UG AS VARCHAR),4) AS CD_UG "
        strSQL += " , CONTRATO_ITEM.DT_ANO_EXERCICIO"
        ' Scenarios 2 and 6 take commitment year and number from PEDIDO_EMPENHO. Other scenarios
        ' get constant zeros so the column set stays the same.
        If (cContrato.TipoCenario = 2) Or (cContrato.TipoCenario = 6) Then
            strSQL += ", PE.ANO AS DT_ANO_EMPENHO "
            strSQL += ", PE.NUMERO AS NR_EMPENHO "
        Else
            strSQL += " , 0 AS DT_ANO_EMPENHO "
            strSQL += " , 0 AS NR_EMPENHO "
        End If

        ' Only scenario 1 reads the execution type from TIPO_EXECUCAO; the others use a constant
        ' 1.
        If (cContrato.TipoCenario = 1) Then
            strSQL += " , TE.CODIGO AS CD_TIPO_EXECUCAO"
            strSQL += " , TE.DESCRICAO AS DS_TIPO_EXECUCAO"
        Else
            strSQL += " , 1 AS CD_TIPO_EXECUCAO"
        End If

        strSQL += " , CONTRATO_ITEM.CD_DESPESA "
        strSQL += " , CONTRATO_ITEM.CD_FONTE_RECURSO "
        strSQL += " , CONTRATO_ITEM.NR_LOTE "
        strSQL += " , CONTRATO_ITEM.NR_ITEM "
        strSQL += " , PRODUTO.daMaterial DS_ITEM "

        ' QT_ITEM_ADJUDICADO, read by funSaldoContratoNegativo, comes from PET in scenario 6 and
        ' PEI in scenario 2. In scenario 1 it is the homologated quantity or value according to
        ' execution type. Other scenarios add no such column.
        If (cContrato.TipoCenario = 2) Or (cContrato.TipoCenario = 6) Then
            If (cContrato.TipoCenario = 6) Then
                strSQL += ", PET.QUANTIDADE AS QT_ITEM_ADJUDICADO"
            Else
                strSQL += ", PEI.QUANTIDADE AS QT_ITEM_ADJUDICADO"
            End If
        ElseIf (cContrato.TipoCenario = 1) Then
            strSQL += ",CASE WHEN TE.CODIGO = " & enuTipoExecucaoItem.Quantidade & " THEN ID.QUANTIDADE ELSE ID.VALOR END AS QT_ITEM_ADJUDICADO	"
        End If

        ' In scenario 1, value-based items expose VL_UNITARIO as QT_ITEM, the same way
        ' SaldoPorItem does.
        If (cContrato.TipoCenario = 1) Then
            strSQL += " , CASE TE.CODIGO WHEN " & enuTipoExecucaoItem.Quantidade & "THEN CONTRATO_ITEM.QT_ITEM ELSE CONTRATO_ITEM.VL_UNITARIO END AS QT_ITEM"
        Else
            strSQL += " , CONTRATO_ITEM.QT_ITEM "
        End If

        strSQL += " , PRODUTO.daMaterial DS_ITEM "
        ' These totals cover other records only, because the subquery excludes rows with this
        ' record's FK_CONTRATO_SUSPENSAO. When this item has no saved row, COALESCE compares
        ' against 0. COALESCE around SUM turns no matching rows into 0.
        strSQL += " , (SELECT COALESCE(SUM (ITENS_CANCELADOS.QT_ITEM_CANCELADO),0) "
        strSQL += "      FROM CONTRATO_SUSPENSAO_ITEM ITENS_CANCELADOS "
        strSQL += "     WHERE ITENS_CANCELADOS.FK_CONTRATO_ITEM = CONTRATO_ITEM.PKID "
        strSQL += "       AND ITENS_CANCELADOS.FK_CONTRATO_SUSPENSAO <> COALESCE(CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_SUSPENSAO,0) "
        strSQL += "   ) QT_TOTAL_CANCELADO "

        strSQL += " , (SELECT COALESCE(SUM (ITENS_SUSPENSOS.QT_ITEM_SUSPENSO),0) "
        strSQL += "      FROM CONTRATO_SUSPENSAO_ITEM ITENS_SUSPENSOS "
        strSQL += "     WHERE ITENS_SUSPENSOS.FK_CONTRATO_ITEM = CONTRATO_ITEM.PKID"
        strSQL += "       AND ITENS_SUSPENSOS.FK_CONTRATO_SUSPENSAO <> COALESCE(CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_SUSPENSAO,0) "
        strSQL += "   ) QT_TOTAL_SUSPENSO "

        ' This record's own quantities, or 0 when no item row is saved for it.
        strSQL += " , COALESCE(CONTRATO_SUSPENSAO_ITEM.QT_ITEM_SUSPENSO,0) AS QT_ITEM_SUSPENSO "
        strSQL += " , COALESCE(CONTRATO_SUSPENSAO_ITEM.QT_ITEM_CANCELADO,0) AS QT_ITEM_CANCELADO "

        If (cContrato.TipoCenario = 2) Or (cContrato.TipoCenario = 6) Then
            strSQL += ", PE.DATA AS DT_EMPENHO "
            If (cContrato.TipoCenario = 6) Then
                strSQL += ", round(PET.QUANTIDADE * PET.VALOR_UNITARIO,2) AS VL_EMPENHO "
            Else
                strSQL += ", round(PEI.QUANTIDADE * PEI.VALOR_UNITARIO,2) AS VL_EMPENHO "
            End If
        Else
            strSQL += " , 0 AS DT_EMPENHO "
            strSQL += " , 0 AS VL_EMPENHO "
        End If

        ' VL_ITEM_PROPOSTA is the unit price behind VL_TOTAL_ITEM. It comes from the
        ' credenciamento proposal view, from PEI or PET in scenarios 2 and 6, or from
        ' CLASSIFICACAOPROPOSTA otherwise.
        If cContrato.Processo.IsChamamentoPublicoCredenciamento Then
            strSQL += " , cham_P.vlCotacaoItem as VL_ITEM_PROPOSTA"
        Else
            If (cContrato.TipoCenario = 2) Or (cContrato.TipoCenario = 6) Then
                If (cContrato.TipoCenario = 2) Then
                    strSQL += ", PEI.VALOR_UNITARIO AS VL_ITEM_PROPOSTA"
                Else
                    strSQL += ", PET.VALOR_UNITARIO AS VL_ITEM_PROPOSTA"
                End If
            Else
                strSQL += ", CLASSIFICACAO.vlCotacaoProposta VL_ITEM_PROPOSTA"
            End If
        End If

        ' -1 marks rows with no saved item, and Grava inserts that value as it is.
        strSQL += " , COALESCE(CONTRATO_SUSPENSAO_ITEM.NR_SEQUENCIA_INTEGRACAO, -1) NR_SEQUENCIA_INTEGRACAO "
        strSQL += " , CONTRATO_ITEM.CD_MATERIAL "
        strSQL += " , TP.CD_TABELA "
        strSQL += " , TP.DS_TABELA "
        strSQL += " , TP.DT_INICIO_VIGENCIA "
        strSQL += " , TP.DT_FINAL_VIGENCIA "

        strSQL += " FROM CONTRATO_ITEM "
        ' The extra ON condition restricts the join to this record's rows. Placed in WHERE
        ' instead, it would drop items that have no saved row.
        strSQL += " LEFT JOIN CONTRATO_SUSPENSAO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
        strSQL = strSQL & "                                  AND CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_SUSPENSAO = " & cDados.FieldByName("PKID").AsInteger

        strSQL += " INNER JOIN PROCESSOLICITATORIO PROCESSO ON PROCESSO.dtAnoProcesso = CONTRATO_ITEM.DT_ANO_PROCESSO"
        strSQL += "                                        AND PROCESSO.nrProcesso = CONTRATO_ITEM.NR_PROCESSO"

        strSQL += " LEFT JOIN PRODUTO ON CONTRATO_ITEM.CD_MATERIAL = PRODUTO.cdMaterial "

        If (cContrato.TipoCenario = 2) Or (cContrato.TipoCenario = 6) Then
            strSQL += " INNER JOIN PEDIDO_EMPENHO PE ON(PE.ANO = CONTRATO_ITEM.DT_ANO_EMPENHO_RP "
            strSQL += "                             AND PE.NUMERO = CONTRATO_ITEM.NR_EMPENHO_RP) "
            strSQL += " INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID) "
            strSQL += " INNER JOIN DESPESA DE ON(DE.ID = PED.ID_DESPESA) "
            If (cContrato.TipoCenario = 6) Then
                strSQL += " INNER JOIN PEDIDO_EMPENHO_TABELA PET ON(PET.ID_PEDIDO_EMPENHO_DESPESA = PED.ID) "
                strSQL += " INNER JOIN TABELA_PRECO_ITEM TPI ON(TPI.PKID = PET.ID_TABELA_PRECO_ITEM) "
            Else
                strSQL += " INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON(PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID) "
                strSQL += " INNER JOIN INSCON_ITEM IO ON IO.ID = PEI.ID_INSCON_ITEM "
            End If
        End If

        If (cContrato.TipoCenario = 1) Then
            strSQL += " INNER JOIN DESPESA D ON D.dtAno = CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL AND D.cdDespesa = CONTRATO_ITEM.CD_DESPESA"
            strSQL += " INNER JOIN VW_INSCON_ITEMDESP_OCORREHOMOL ID ON ID.ID_PROCESSOLICITATORIO = PROCESSO.PKID"
            strSQL += " 										  AND ID.NUMERO_LOTE = CONTRATO_ITEM.NR_LOTE"
            strSQL += " 										  AND ID.NUMERO_ITEM = CONTRATO_ITEM.NR_ITEM"
            strSQL += " 										  AND ID.ID_DESPESA = D.ID"
            strSQL += " INNER JOIN TIPO_EXECUCAO TE ON TE.ID = ID.ID_TIPO_EXECUCAO"
        End If

        If cContrato.Processo.IsChamamentoPublicoCredenciamento Then
            strSQL += "
                inner join VW_Credenciamento_Item_Prop cham_P on
                     cham_P.ID_ProcessoLicitatorio = Processo.PKID
                 and cham_P.cdFornecedor = Contrato_Item.cd_Fornecedor
                 and cham_P.Lote = Contrato_Item.nr_Lote
                 and cham_P.nrItem = Contrato_Item.nr_Item
                "
        Else
            If (cContrato.TipoCenario <> 2) And (cContrato.TipoCenario <> 6) Then
                strSQL += " INNER JOIN CLASSIFICACAOPROPOSTA AS CLASSIFICACAO "
                strSQL += "         ON CLASSIFICACAO.dtAnoProcesso = CONTRATO_ITEM.DT_ANO_PROCESSO "
                strSQL += "        AND CLASSIFICACAO.nrProcesso = CONTRATO_ITEM.NR_PROCESSO "
                strSQL += "        AND CLASSIFICACAO.cdFornecedor = CONTRATO_ITEM.CD_FORNECEDOR "
                strSQL += "        AND CLASSIFICACAO.Lote = CONTRATO_ITEM.NR_LOTE "
                strSQL += "        AND CLASSIFICACAO.nrItem = CONTRATO_ITEM.NR_ITEM "
                ' Only the classification with the highest Ordem for the same process, supplier,
                ' lot and item is joined, so each item gets a single proposal price.
                strSQL += "        AND CLASSIFICACAO.Ordem = (SELECT MAX(Ordem) from CLASSIFICACAOPROPOSTA ClaOrdem "
                strSQL += "                                   WHERE ClaOrdem.dtAnoProcesso = CLASSIFICACAO.dtAnoProcesso "
                strSQL += "                                     AND ClaOrdem.nrProcesso = CLASSIFICACAO.nrProcesso "
                strSQL += "                                     AND ClaOrdem.cdTipoProcesso = CLASSIFICACAO.cdTipoProcesso "
                strSQL += "                                     AND ClaOrdem.cdFornecedor = CLASSIFICACAO.CdFornecedor "
                strSQL += "                                     AND ClaOrdem.Lote = CLASSIFICACAO.Lote "
                strSQL += "                                     AND ClaOrdem.nrItem = CLASSIFICACAO.nrItem"
                strSQL += "                                  ) "
            End If

            strSQL += " INNER JOIN PROPOSTA ON PROPOSTA.dtAnoProcesso = CONTRATO_ITEM.DT_ANO_PROCESSO "
            strSQL += "        AND PROPOSTA.nrProcesso = CONTRATO_ITEM.NR_PROCESSO "
            strSQL += "        AND PROPOSTA.cdFornecedor = CONTRATO_ITEM.CD_FORNECEDOR "
            strSQL += "        AND PROPOSTA.Lote = CONTRATO_ITEM.NR_LOTE "
            strSQL += "        AND PROPOSTA.nrItemProposta = CONTRATO_ITEM.NR_ITEM "
        End If


        ' Price tables are left-joined, so items without one keep their row with empty table
        ' columns.
        strSQL += " LEFT JOIN TABELA_PRECO TP ON TP.PKID = CONTRATO_ITEM.FK_TABELA_PRECO "
        strSQL += " LEFT JOIN TABELA_PRECO_ITEM TP_ITEM ON TP_ITEM.FK_TABELA_PRECO = TP.PKID  "
        strSQL += "                                    AND TP_ITEM.PKID = CONTRATO_ITEM.FK_TABELA_PRECO_ITEM "
        ' The filter uses the key values copied into cDados from cContrato.
        strSQL = strSQL & " WHERE CONTRATO_ITEM.CD_UG = " & cDados.FieldByName("CD_UG").AsInteger
        strSQL = strSQL & "   AND CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsInteger
        strSQL = strSQL & "   AND CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsInteger
        strSQL = strSQL & "   AND CONTRATO_ITEM.TP_INSTRUMENTO_CONTRATUAL = " & CStr(enuTipoInstrumentoContratual.Contrato)

        If (cContrato.TipoCenario = 2) Or (cContrato.TipoCenario = 6) Then
            strSQL += "   AND DE.cdDespesa = CONTRATO_ITEM.CD_DESPESA "
            If (cContrato.TipoCenario = 6) Then
                strSQL += "   AND PET.LOTE = CONTRATO_ITEM.NR_LOTE "
                strSQL += "   AND PET.NUMERO_ITEM = CONTRATO_ITEM.NR_ITEM "
                strSQL += "   AND TPI.CD_PRODUTO = CONTRATO_ITEM.CD_MATERIAL "
            Else
                strSQL += "   AND IO.NUMERO_LOTE = CONTRATO_ITEM.NR_LOTE "
                strSQL += "   AND IO.NUMERO_ITEM = CONTRATO_ITEM.NR_ITEM"
            End If
        End If

        strSQL += " ORDER BY CONTRATO_ITEM.CD_DESPESA, CONTRATO_ITEM.NR_LOTE, CONTRATO_ITEM.NR_ITEM "

        CContainer(cDados.FieldByName("Itens").AsObject).LoadFromSQL(strSQL, glbDatabase, 0, False)

        cItens = CContainer(cDados.FieldByName("Itens").AsObject)

        ' These fields are added after the load and are computed or filled here, not read from the
        ' database.
        cItens.AddField("DS_DESPESA", enuContainerDataType.giVarTypeString)
        cItens.AddField("VL_TOTAL_ITEM", enuContainerDataType.giVarTypeCurrency)
        cItens.AddField("ID_TABELA_SUSPENSA", enuContainerDataType.giVarTypeLogical)
        cItens.AddField("ID_TABELA_CANCELADA", enuContainerDataType.giVarTypeLogical)

        'Item de Suspensão
        If TipoOperacao = enuTipo.Cancelamento Then
            ' VL_TOTAL_ITEM is a container formula: unit price times the quantity for the current
            ' type. Example: price 2.50 and 4 units gives 10.00.
            cItens.FieldByName("VL_TOTAL_ITEM").Formula = "VL_ITEM_PROPOSTA * QT_ITEM_CANCELADO"
        Else
            cItens.FieldByName("VL_TOTAL_ITEM").Formula = "VL_ITEM_PROPOSTA * QT_ITEM_SUSPENSO"
        End If

        cItens.MoveFirst()
        Do While Not cItens.EOF
            ' ProcuraDespesa sets glbItemSelect, and two successive supRetiraRetorno results are
            ' joined with " - " into DS_DESPESA.
            glbItemSelect = ProcuraDespesa(cItens.FieldByName("DT_ANO_EXERCICIO").AsInteger, cItens.FieldByName("CD_DESPESA").AsInteger)
            cItens.FieldByName("DS_DESPESA").AsString = supRetiraRetorno
            cItens.FieldByName("DS_DESPESA").AsString = cItens.FieldByName("DS_DESPESA").AsString & " - " & supRetiraRetorno
            ' The flags are True when this record already holds a positive quantity for the item.
            cItens.FieldByName("ID_TABELA_SUSPENSA").Value = (cItens.FieldByName("QT_ITEM_SUSPENSO").AsCurrency > 0)
            cItens.FieldByName("ID_TABELA_CANCELADA").Value = (cItens.FieldByName("QT_ITEM_CANCELADO").AsCurrency > 0)
            cItens.MoveNext()
        Loop

        'Posiciona no primeiro do container
        cItens.MoveFirst()

    End Sub


    ''' <com>
    ''' Pega o próximo da numeração da Suspensão
    ''' </com>
    Private Function funProximoNR_SUSPENSAO() As Integer

        ' The next number is the highest NR_SUSPENSAO for this contract, UG and type plus one.
        ' With none stored, COALESCE gives 0 and so 1; a highest of 3 gives 4. Each type counts
        ' separately, and on error the result is 0 after a message.
        Dim oRs As DAORecordset

        On Error GoTo TrataErro

        Dim strSQL As String = "SELECT COALESCE(MAX(NR_SUSPENSAO),0) NR_SUSPENSAO "
        funProximoNR_SUSPENSAO = 0

        If Not supCreateRecordset(strSQL & _
                                      " FROM CONTRATO_SUSPENSAO " & _
                                      " WHERE DT_ANO_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsInteger & _
                                      "   AND NR_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsInteger & _
                                      "   AND CD_UG = " & cDados.FieldByName("CD_UG").AsInteger & _
                                      "   AND TP_REGISTRO = " & CStr(locTipo), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma, oRs) Then
            GoTo TrataErro
        End If

        funProximoNR_SUSPENSAO = oRs("NR_SUSPENSAO").Value + 1
        oRs.Close()

        Exit Function

TrataErro:

        Call supSMsgBox(supRetornaErroTraduzido(Err), vbExclamation)
        Exit Function
    End Function

    Private Function ExisteSuspensao(parNrSuspensao As Integer) As Boolean

        ' Looks for a stored header with this number and type under cContrato's keys, so cContrato
        ' and locTipo must be set first, as InicializaContainer does. Zero is never looked up and
        ' gives False; errors also give False after a message.
        Dim oRs As DAORecordset

        On Error GoTo TrataErro

        ExisteSuspensao = False

        If parNrSuspensao = 0 Then
            Exit Function
        End If

        If Not supCreateRecordset("  SELECT * FROM CONTRATO_SUSPENSAO " & _
                                      " WHERE DT_ANO_INSTRUMENTO_CONTRATUAL = " & cContrato.ano & _
                                      "   AND NR_INSTRUMENTO_CONTRATUAL = " & cContrato.Numero & _
                                      "   AND CD_UG = " & cContrato.cdUnidadeGestora & _
                                      "   AND NR_SUSPENSAO = " & parNrSuspensao & _
                                      "   AND TP_REGISTRO = " & CStr(locTipo), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma, oRs) Then
            GoTo TrataErro
        End If

        ExisteSuspensao = Not oRs.EOF
        oRs.Close()

        Exit Function

TrataErro:

        Call supSMsgBox(supRetornaErroTraduzido(Err), vbExclamation)
        Exit Function
    End Function


    Private Function funSequenciaIntegracao( _
                                            ByVal pDtAnoProcesso, _
                                            ByVal pNrProcesso, _
                                            ByVal pdespesa, _
                                            ByVal pFornecedor, _
                                            ByVal pEmpenho _
                                           ) As Short

        ' Returns the highest nrSequencia in MovimentoIntegracaoPedidoLCCP for one process,
        ' expense, supplier and commitment request. The result is 0 when no group matches or the
        ' maximum is null. Filters sit in HAVING, so rows are grouped before being kept.
        ' cdTipoProcesso is grouped but not filtered, so several groups can match and only the
        ' first row read counts.
        On Error GoTo TrataErro

        glbSQL = "SELECT Max(MovimentoIntegracaoPedidoLCCP.nrSequencia) AS Ultimo"
        glbSQL = glbSQL & " FROM MovimentoIntegracaoPedidoLCCP"
        glbSQL = glbSQL & " GROUP BY MovimentoIntegracaoPedidoLCCP.dtAnoProcesso, "
        glbSQL = glbSQL & " MovimentoIntegracaoPedidoLCCP.cdTipoProcesso, "
        glbSQL = glbSQL & " MovimentoIntegracaoPedidoLCCP.nrProcesso, "
        glbSQL = glbSQL & " MovimentoIntegracaoPedidoLCCP.cdDespesa, "
        glbSQL = glbSQL & " MovimentoIntegracaoPedidoLCCP.cdFornecedor, "
        glbSQL = glbSQL & " MovimentoIntegracaoPedidoLCCP.nrPedidoEmpenho"
        glbSQL = glbSQL & " HAVING "
        glbSQL = glbSQL & " MovimentoIntegracaoPedidoLCCP.dtAnoProcesso=" & pDtAnoProcesso
        glbSQL = glbSQL & " AND MovimentoIntegracaoPedidoLCCP.nrProcesso=" & pNrProcesso
        glbSQL = glbSQL & " AND MovimentoIntegracaoPedidoLCCP.cdDespesa=" & pdespesa
        glbSQL = glbSQL & " AND MovimentoIntegracaoPedidoLCCP.cdFornecedor=" & pFornecedor
        glbSQL = glbSQL & " AND MovimentoIntegracaoPedidoLCCP.nrPedidoEmpenho=" & pEmpenho

        Dim oRs As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma, oRs) Then
            GoTo TrataErro
        End If

        If Not oRs.EOF Then
            If IsNull(oRs("Ultimo").Value) Then
                funSequenciaIntegracao = 0
            Else
                funSequenciaIntegracao = oRs("Ultimo").Value
            End If

        Else
            funSequenciaIntegracao = 0
        End If

        oRs.Close()

        Exit Function

TrataErro:

        Call supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        Exit Function

    End Function

    ''' <summary>
    ''' Keeps dates in number order within this contract and type. parData must not fall before the
    ''' latest date of lower-numbered records. For a numbered record, it also must not fall after
    ''' the earliest date of higher-numbered ones. Example: records 1, 2, 3 dated 05/03, 10/03,
    ''' 20/03; editing 2 accepts 05/03 to 20/03 and rejects 25/03.
    ''' </summary>
    Public Function funVerificaDataSuspensao(parData As Date) As Boolean
        On Error GoTo TrataErro

        Dim strSQL As String = "SELECT MAX(DT_SUSPENSAO) DT_SUSPENSAO "
        funVerificaDataSuspensao = False

        strSQL += "  FROM CONTRATO_SUSPENSAO "
        strSQL += " WHERE CD_UG = " & cContrato.cdUnidadeGestora
        strSQL += "   AND DT_ANO_INSTRUMENTO_CONTRATUAL = " & CStr(cContrato.ano)
        strSQL += "   AND NR_INSTRUMENTO_CONTRATUAL = " & cContrato.Numero
        strSQL += "   AND TP_REGISTRO = " & CStr(TipoOperacao)
        ' A new record (number 0) gets no number filter, so its date is compared with the latest
        ' date of every stored record of this type.
        If cDados.FieldByName("NR_SUSPENSAO").AsInteger > 0 Then
            strSQL += "   AND NR_SUSPENSAO < " & cDados.FieldByName("NR_SUSPENSAO").AsInteger
        End If

        Dim oRs As DAORecordset
        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma, oRs) Then
            GoTo TrataErro
        End If

        If Not oRs.EOF Then
            ' MAX over no rows still returns one row holding null, which is why null is tested and
            ' not just EOF.
            If Not IsNull(oRs("DT_SUSPENSAO").Value) Then
                If parData < oRs("DT_SUSPENSAO").Value Then
                    Call supSMsgBox("A Data não pode ser menor que a data do último registro cadastrado (" & VB6Methods.Format6(oRs("DT_SUSPENSAO").Value, "DD/MM/YYYY") & ").", vbExclamation)
                    oRs.Close()
                    Exit Function
                End If
            End If
        End If

        ' Only numbered records can have later neighbours, so this upper bound applies to them
        ' alone.
        If cDados.FieldByName("NR_SUSPENSAO").AsInteger > 0 Then
            strSQL = "SELECT MIN(DT_SUSPENSAO) DT_SUSPENSAO "
            strSQL += "  FROM CONTRATO_SUSPENSAO "
            strSQL += " WHERE CD_UG = " & cContrato.cdUnidadeGestora
            strSQL += "   AND DT_ANO_INSTRUMENTO_CONTRATUAL = " & CStr(cContrato.ano)
            strSQL += "   AND NR_INSTRUMENTO_CONTRATUAL = " & cContrato.Numero
            strSQL += "   AND TP_REGISTRO = " & CStr(TipoOperacao)
            strSQL += "   AND NR_SUSPENSAO > " & cDados.FieldByName("NR_SUSPENSAO").AsInteger

            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma, oRs) Then
                GoTo TrataErro
            End If

            If Not oRs.EOF Then
                If Not IsNull(oRs("DT_SUSPENSAO").Value) Then
                    If parData > oRs("DT_SUSPENSAO").Value Then
                        Call supSMsgBox("A Data não pode ser maior que a data do último registro cadastrado (" & VB6Methods.Format6(oRs("DT_SUSPENSAO").Value, "DD/MM/YYYY") & ").", vbExclamation)
                        oRs.Close()
                        Exit Function
                    End If
                End If
            End If
        End If

        oRs.Close()

        ' True is reached only when neither bound rejected the date.
        funVerificaDataSuspensao = True

        Exit Function

TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        Exit Function

    End Function

End Class
