' Records revenue-identifier postings, checks accounting-plan groups and use licences, and reads
' the stored version numbers of several databases. The posting function works in a fixed order. It
' adds the amount to a per-month balance row in SaldoIdentificadorReceita, writes a detail row in
' MovimentoIdentificadorReceita under the next free identifier number, and then checks whether the
' account's accumulated balance has the sign its nature allows. Every query is built in the shared
' global glbSQL and run through supCreateRecordset against the global databases, so each statement
' overwrites the previous one.
Imports VBLibrary
Imports VBLibrary.modStartup
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Partial Public Module modFuncoesGerais

    ' 22-02-2019 Publica PND
    Public Function funAtualizaCC4_AUDESP(parTipoMovimento As Short,
                                parCdUG As Short,
                                pardtMovimento As Date,
                                parnrComplHistorico As Integer,
                                parNrSequencia As Integer,
                                parvlMovimento As Decimal,
                                parcdContaContabil As Integer,
                                parcdReceita As Integer,
                                ByRef parCategoriaEconomica As String,
                                parTipoLancamento As Short,
                                Optional parSequenciaSistema As Integer = 0,
                                Optional parMes13Manual As Boolean = False) As Boolean

        Dim rstTemp As DAORecordset                                             ' Recordset generico
        Dim rstCC4 As DAORecordset                                              ' Recordset generico
        Dim nrSequenciaCC4 As Integer                                           ' Numero sequencia em CC4
        Dim Ocorreu_Erro As Boolean
        Dim cdCategoriaSQL As String

        Dim cdNatureza As Short

        Dim Sq_Sistema_Busca As Integer
        Dim Sq_Sistema_Grava As Integer

        Ocorreu_Erro = False

        ' Retira os pontos (.) de conta contábeis	
        parCategoriaEconomica = Replace(parCategoriaEconomica, ".", "")
        ' Single quotes are doubled because the category is placed inside SQL string literals in
        ' every query below.
        cdCategoriaSQL = Replace(parCategoriaEconomica, "'", "''")

        ' A zero movement type posts nothing. The log is written and the error message appears
        ' only when funIncluiLog returns True, and the function returns False.
        If parTipoMovimento = 0 Then
            If funIncluiLog(pardtMovimento, glbFuncao, "xxxxx Tp Movto zerado. Seq." & CStr(parNrSequencia), "A") = True Then
                supSMsgBox("Erro na gravação do registro da Conta Corrente 4." & Chr(10) & "Este registro não será atualizado.", vbCritical + vbOKOnly)
            End If
            Exit Function
        End If

        '
        ' Cria SQL
        '
        glbSQL = "SELECT * FROM SaldoIdentificadorReceita"
        glbSQL = glbSQL & " WHERE cdContaContabil = " & parcdContaContabil
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
    
        ' Only the two plain edit types are stored in month bucket 0. Every other type uses the
        ' month of pardtMovimento, or 13 when parMes13Manual is set. For example, a date in March
        ' gives 3.
        If parTipoMovimento = TP_MOVTO_EDICAO_DEBITO Or parTipoMovimento = TP_MOVTO_EDICAO_CREDITO Then
            glbSQL = glbSQL & " AND dtMesMovimento = 0"
        Else
            glbSQL = glbSQL & " AND dtMesMovimento = " & If(parMes13Manual, 13, Month(pardtMovimento))
        End If

        glbSQL = glbSQL & " AND cdCategoriaEconomica = '" & cdCategoriaSQL & "'"

        glbSQL = glbSQL & " AND cdReceita = " & parcdReceita

        ' The balance row is identified by account, UG, month bucket, category and revenue code. A
        ' missing row is inserted and an existing one is incremented. If this query fails, the
        ' function skips straight to the identifier numbering with both sequence values still 0.
        If supCreateRecordset(glbSQL, dbRSVisualizar, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Instantaneo, glbPlataforma, rstTemp) Then
            If rstTemp.EOF Then
                glbSQL = "INSERT INTO SaldoIdentificadorReceita ("
                glbSQL = glbSQL & "cdUnidadeGestora, "
                glbSQL = glbSQL & "cdContaContabil, "
                glbSQL = glbSQL & "dtMesMovimento, "
                glbSQL = glbSQL & "cdCategoriaEconomica, "
                glbSQL = glbSQL & "cdReceita, "
                glbSQL = glbSQL & "vlDebito, "
                glbSQL = glbSQL & "vlCredito) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & parCdUG
                glbSQL = glbSQL & ", " & parcdContaContabil
                If parTipoMovimento = TP_MOVTO_EDICAO_DEBITO Or parTipoMovimento = TP_MOVTO_EDICAO_CREDITO Then
                    glbSQL = glbSQL & ", 0"
                Else
                    glbSQL = glbSQL & ", " & If(parMes13Manual, 13, Month(pardtMovimento))
                End If
                glbSQL = glbSQL & ", '" & cdCategoriaSQL & "'"
                glbSQL = glbSQL & ", " & parcdReceita

                ' Exactly four debit edit types put the amount in vlDebito. Every other type,
                ' including the plain credit edit, puts it in vlCredito.
                If parTipoMovimento = TP_MOVTO_EDICAO_DEBITO Or parTipoMovimento = TP_MOVTO_REINF_EDICAO_DEBITO _
                                        Or parTipoMovimento = TP_MOVTO_CAIXA_EDICAO_DEBITO _
                                        Or parTipoMovimento = TP_MOVTO_CAPI_EDICAO_DEBITO Then
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    glbSQL = glbSQL & ", 0"
                Else
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If

                glbSQL = glbSQL & ")"
            Else
                ' Adds the amount to the existing column rather than overwriting it, so calling
                ' twice with the same movement counts it twice.
                glbSQL = "UPDATE SaldoIdentificadorReceita SET "
                If parTipoMovimento = TP_MOVTO_EDICAO_DEBITO Or parTipoMovimento = TP_MOVTO_REINF_EDICAO_DEBITO _
                                    Or parTipoMovimento = TP_MOVTO_CAIXA_EDICAO_DEBITO _
                                    Or parTipoMovimento = TP_MOVTO_CAPI_EDICAO_DEBITO Then
                    glbSQL = glbSQL & "Vldebito = Vldebito + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                Else
                    glbSQL = glbSQL & "Vlcredito = Vlcredito + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                End If

                glbSQL = glbSQL & " WHERE cdContaContabil = " & parcdContaContabil
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
                If parTipoMovimento = TP_MOVTO_EDICAO_DEBITO Or parTipoMovimento = TP_MOVTO_EDICAO_CREDITO Then
                    glbSQL = glbSQL & " AND dtMesMovimento = 0"
                Else
                    glbSQL = glbSQL & " AND dtMesMovimento = " & If(parMes13Manual, 13, Month(pardtMovimento))
                End If
                glbSQL = glbSQL & " AND cdCategoriaEconomica = '" & cdCategoriaSQL & "'"

                glbSQL = glbSQL & " AND cdReceita = " & parcdReceita

            End If
            ' Runs the INSERT or UPDATE built above. If it fails, the open lookup recordset is
            ' closed and the function returns False.
            If Not supCreateRecordset(glbSQL, dbRSVisualizar, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                rstTemp.Close()
                GoTo Sai
            End If
            rstTemp.Close()
            '
            ' Reabre o arquivo de Movimento para verificar se é 464 (E = 464)             
            '
            Sq_Sistema_Busca = 0
            ' This step runs only for launch type 2 with a positive sequence. It looks up the
            ' related system sequence that is later stored as nrSequenciaSistema.
            If parNrSequencia > 0 And parTipoLancamento = 2 Then
                ' Saves glbNrSequencia because the lookup below takes its result from that global.
                ' It is restored afterwards to its original value, or to parNrSequencia when the
                ' original was 0.
                Dim nrSequenciaAux As Integer
                nrSequenciaAux = parNrSequencia
                If glbNrSequencia <> 0 Then
                    nrSequenciaAux = glbNrSequencia
                End If
                glbNrSequencia = 0
                ' Whatever nonzero value glbNrSequencia holds after this call becomes the search
                ' key. If it stays 0, the search key stays 0.
                Call ProcuraPais(parNrSequencia, CShort(Val(parCdUG)), False)
                If glbNrSequencia <> 0 Then
                    Sq_Sistema_Busca = glbNrSequencia
                End If
                glbNrSequencia = nrSequenciaAux


                glbSQL = "SELECT nrSequenciaSistema, nrSequencia FROM Movimento "
                glbSQL = glbSQL & " WHERE nrSequenciaSistema = " & Sq_Sistema_Busca
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
                ' Looks for the paired movement: DEVE_PAGAR searches for RECONHECIMENTO_PASSIVO
                ' and the reverse. Any other type searches for type 0.
                glbSQL = glbSQL & " AND cdTipoMovimento = " & If(parTipoMovimento = TP_MOVTO_DEVE_PAGAR, TP_MOVTO_RECONHECIMENTO_PASSIVO, If(parTipoMovimento = TP_MOVTO_RECONHECIMENTO_PASSIVO, TP_MOVTO_DEVE_PAGAR, 0))

                If Not supCreateRecordset(glbSQL, dbRSVisualizar, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Instantaneo, glbPlataforma, rstTemp) Then
                    GoTo Sai
                End If

                If Not rstTemp.EOF Then
                    ' When the paired row exists, RECONHECIMENTO_PASSIVO takes its nrSequencia and
                    ' other types take its nrSequenciaSistema.
                    If parTipoMovimento = TP_MOVTO_RECONHECIMENTO_PASSIVO Then
                        Sq_Sistema_Busca = rstTemp("nrSequencia").Value
                    Else
                        Sq_Sistema_Busca = rstTemp("nrSequenciaSistema").Value
                    End If
                End If
                rstTemp.Close()

            End If

            ' An explicit parSequenciaSistema overrides everything found above.
            If parSequenciaSistema <> 0 Then
                Sq_Sistema_Busca = parSequenciaSistema
            End If

            ' Reabre o arquivo de Conta Corrente 4 para pegar a sequencia maior	
            glbSQL = "SELECT nrSequenciaIdentificador FROM MovimentoIdentificadorReceita "
            glbSQL = glbSQL & " WHERE nrSequencia = " & Sq_Sistema_Busca

            glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
            glbSQL = glbSQL & " AND cdCategoriaEconomica = '" & cdCategoriaSQL & "'"
            If Not supCreateRecordset(glbSQL, dbRSVisualizar, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Instantaneo, glbPlataforma, rstTemp) Then
                GoTo Sai
            End If

            If Not rstTemp.EOF Then
                Sq_Sistema_Grava = rstTemp("nrSequenciaIdentificador").Value
            End If
            rstTemp.Close()

        End If

        '
        ' Reabre o arquivo de Conta Corrente 4 para pegar a sequencia maior	
        '
        glbSQL = "SELECT MAX(nrSequenciaIdentificador) As nrSequencia FROM MovimentoIdentificadorReceita"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUG
        If Not supCreateRecordset(glbSQL, dbRSVisualizar, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Instantaneo, glbPlataforma, rstTemp) Then GoTo Sai

        If Not rstTemp.EOF Then
            nrSequenciaCC4 = CInt(IIf(IsNull(rstTemp("nrSequencia").Value), 1, rstTemp("nrSequencia").Value + 1))
        End If
        rstTemp.Close()

        '
        ' Reabre o arquivo de Conta Corrente 4 - Parte 2	
        '

        glbSQL = "SELECT * FROM MovimentoIdentificadorReceita WHERE nrSequenciaIdentificador = " & nrSequenciaCC4
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG

        If Not supCreateRecordset(glbSQL, dbRSVisualizar, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Instantaneo, glbPlataforma, rstTemp) Then GoTo Sai

        If rstTemp.EOF Then
            glbSQL = "INSERT INTO MovimentoIdentificadorReceita ("
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "nrSequenciaIdentificador, "
            glbSQL = glbSQL & "nrSequenciaSistemaIdentificador, "
            glbSQL = glbSQL & "nrSequencia, "
            glbSQL = glbSQL & "nrSequenciaSistema, "
            glbSQL = glbSQL & "dtMovimento, "
            glbSQL = glbSQL & "cdTipoMovimento, "
            glbSQL = glbSQL & "cdContaDebito, "
            glbSQL = glbSQL & "cdContaCredito, "
            glbSQL = glbSQL & "cdCategoriaEconomica, "
            glbSQL = glbSQL & "cdReceita, "
            glbSQL = glbSQL & "nrComplHistorico, "
            glbSQL = glbSQL & "vlMovimento) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & parCdUG
            glbSQL = glbSQL & ", " & nrSequenciaCC4
            glbSQL = glbSQL & ", " & Sq_Sistema_Grava
            glbSQL = glbSQL & ", " & parNrSequencia
            glbSQL = glbSQL & ", " & Sq_Sistema_Busca
            ' The date is written as a #mm/dd/yyyy# literal, the delimiter style this SQL dialect
            ' expects for dates.
            glbSQL = glbSQL & ", #" & VBLibrary.VB6Methods.Format6(pardtMovimento, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & parTipoMovimento
            ' Account columns depend on the type. DEVE_PAGAR and RECONHECIMENTO_PASSIVO fill the
            ' debit account, PAGO and RECEITA_PREVISAO fill the credit account, and other types
            ' leave both as 0.
            glbSQL = glbSQL & ", " & If(parTipoMovimento = TP_MOVTO_DEVE_PAGAR Or parTipoMovimento = TP_MOVTO_RECONHECIMENTO_PASSIVO, parcdContaContabil, 0)
            glbSQL = glbSQL & ", " & If(parTipoMovimento = TP_MOVTO_PAGO Or parTipoMovimento = TP_MOVTO_RECEITA_PREVISAO, parcdContaContabil, 0)
            glbSQL = glbSQL & ", '" & Trim(cdCategoriaSQL) & "'"
            glbSQL = glbSQL & ", " & parcdReceita
            glbSQL = glbSQL & ", " & parnrComplHistorico
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parvlMovimento)
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, dbRSVisualizar, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
                rstTemp.Close()
                GoTo Sai
            End If
        End If

        rstTemp.Close()

        ' Without an account there is no balance rule to check. The rows above stay written, but
        ' the result is False.
        If parcdContaContabil = 0 Then GoTo Sai

        '
        ' Exclusivo do PND - Programa 1035
        ' Verifica se conta contábil possui inversão de saldo permitida
        '
        glbSQL = "SELECT idNaturezaConta, idinversaosaldo FROM ContaContabil"
        glbSQL = glbSQL & " WHERE cdContaContabil = " & parcdContaContabil
        glbSQL = glbSQL & " AND (cdUGVinculada = " & parCdUG & " OR cdUGVinculada = " & cdTodasUGs & ")"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)

        If Not supCreateRecordset(glbSQL, dbRSVisualizar, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Instantaneo, glbPlataforma, rstCC4) Then
            GoTo Sai
        End If
        If Not rstCC4.EOF Then
            cdNatureza = CShort(rstCC4("idNaturezaConta").Value)
            ' An account that allows inversion skips the balance check and returns True.
            If rstCC4("idInversaoSaldo").Value = constS Then
                Ocorreu_Erro = True
                GoTo Sai
            End If
        End If
        rstCC4.Close()

        'Checa se deixará ter um saldo negativo em CC4
        If cdNatureza = enuTipoNaturezaSaldo.enuTNSDevedora Or cdNatureza = enuTipoNaturezaSaldo.enuTNSCredora Then
            ' Calcula saldo através dos movimentos inseridos                       
            glbSQL = "SELECT SUM(vlDebito - vlCredito) as SaldoConta"
            glbSQL = glbSQL & " FROM SaldoIdentificadorReceita"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUG

            'AJUSTE CONSULTA
            glbSQL = glbSQL & " AND cdContaContabil = " & parcdContaContabil

            If Not supCreateRecordset(glbSQL, dbRSVisualizar, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Instantaneo, glbPlataforma, rstTemp) Then
                GoTo Sai
            End If

            If Not rstTemp.EOF Then
                ' A debit-nature account must keep a result of zero or more, and a credit-nature
                ' account zero or less. For example, debits 500 and credits 700 give -200: a
                ' debit-nature account is rejected and a credit-nature account passes.
                If cdNatureza = enuTipoNaturezaSaldo.enuTNSDevedora Then
                    If rstTemp("SaldoConta").Value >= 0 Then GoTo Prossegue
                    supSMsgBox("Lançamento não permitido." & vbNewLine &
                            "Para esta Conta Contábil (" & parcdContaContabil & ") não é permitida a inversão de saldo.", vbExclamation)
                    rstTemp.Close()
                    GoTo Sai
                Else    ' É Credora
                    If rstTemp("SaldoConta").Value <= 0 Then GoTo Prossegue
                    supSMsgBox("Lançamento não permitido." & vbNewLine &
                            "Para esta Conta Contábil (" & parcdContaContabil & ") não é permitida a inversão de saldo.", vbExclamation)
                    rstTemp.Close()
                    GoTo Sai
                End If
            End If
' Both accepted branches meet here, close the sum recordset, and fall through to set the True
' result.
Prossegue:
            rstTemp.Close()
        End If

        Ocorreu_Erro = True


Sai:
        funAtualizaCC4_AUDESP = CBool(Ocorreu_Erro)

    End Function

    ''' <summary>
    ''' Returns whether the account belongs to the requested subject group under the plan in force
    ''' on the movement date.
    ''' </summary>
    Function fugVerificaGrupoAssunto(parContaContabil As String,
                                     parTipoGrupo As GARMETIX.Financeira.Dominio.enuCodigoGruposAssuntoPlano,
                                     Optional pardtMovimento As Date = #12/30/1899#) As Boolean

        Dim objPlanoCtaSellenorAssunto As New clsPlanoCtaSellenorAssunto
        Dim vigencia As Integer

        ' The default 12/30/1899 is the zero date and marks "no date given". It is replaced by the
        ' first day of the current fiscal year glbExercicio.
        If pardtMovimento <= #12/30/1899# Then
            pardtMovimento = VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio)
        End If

        ' The plan validity is chosen from the date, so the same account can fall in different
        ' groups in different years.
        vigencia = fugBuscaVigenciaPlanoConta(pardtMovimento)
        objPlanoCtaSellenorAssunto.Inicializar(vigencia, parContaContabil, "", "", "", pardtMovimento)
        fugVerificaGrupoAssunto = objPlanoCtaSellenorAssunto.funBuscaGrupo(parTipoGrupo)

    End Function

    ''' <summary>
    ''' Returns the global licence flag as it stands. No check is made here.
    ''' </summary>
    Function fugLicencaUsoCliente() As Boolean
        fugLicencaUsoCliente = glbLicencaUsoCliente
    End Function

    ' Nome da Função   : fugValidaLicencaUsoSistema
    ' Objetivo         : Validar se a licença de uso para o cliente ainda é válida.                           
    Function fugValidaLicencaUsoSistema(parSistema As enumSistema) As Boolean
        Dim SQL As String
        Dim objRs As RecordSetFinanceira

        SQL = "SELECT 1 FROM Parametros WHERE DtExpiracao > " & funSQLAjustaData(VBLibrary.VB6VariantMethods.DateAdd6("D", -30, glbDtMovimento))
        objRs = New RecordSetFinanceira

        fugValidaLicencaUsoSistema = False


        ' CP and AD share the CP database, and each other system queries its own. An unlisted
        ' system returns False without querying.
        Select Case parSistema
            Case enumSistema.TORRAVO_CP,
                 enumSistema.TORRAVO_AD
                objRs.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.CP)
            Case enumSistema.TORRAVO_IA
                objRs.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.IA)
            Case enumSistema.TORRAVO_PL
                objRs.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PL)
            Case enumSistema.TORRAVO_RF
                objRs.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.RF)
            Case enumSistema.TORRAVO_ST
                objRs.setSQL(SQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.ST)
            Case Else
                Exit Function
        End Select

        ' The licence is valid when the query runs and returns at least one Parametros row.
        If objRs.Exec Then
            If Not objRs.EOF Then
                fugValidaLicencaUsoSistema = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the version stored in the parameter tables of the CP, OR, ST and TC databases and the
    ''' movement database. A value of -1 means the version column is null, and -99 means the table
    ''' could not be opened.
    ''' </summary>
    Private Sub subRetornaVersao(ByRef parVersaoCP As Integer,
                                ByRef parVersaoOR As Integer,
                                ByRef parVersaoST As Integer,
                                ByRef parVersaoTC As Integer,
                                ByRef parVersaoMvto As Integer)

        Dim rstTemp As DAORecordset

        On Error GoTo trataErro

        parVersaoCP = 0
        parVersaoOR = 0
        parVersaoST = 0
        parVersaoCP = 0
        parVersaoMvto = 0

        ' When a table cannot be opened, -99 is set and the sub stops, so the outputs after it are
        ' not read.
        If Not supCreateRecordset("Parametros", dbRSVisualizar, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Instantaneo, glbPlataforma, rstTemp) Then
            parVersaoCP = -99
            Exit Sub
        End If
        If IsNull(rstTemp("nrVersao").Value) Then
            parVersaoCP = -1
        Else
            parVersaoCP = rstTemp("nrVersao").Value
        End If
        rstTemp.Close()

        If Not supCreateRecordset("Parametros", dbRSVisualizar, glbDataBaseOR, glbDataBaseORODBC, TipoRecordset.Instantaneo, glbPlataforma, rstTemp) Then
            parVersaoOR = -99
            Exit Sub
        End If
        If IsNull(rstTemp("nrVersao").Value) Then
            parVersaoOR = -1
        Else
            parVersaoOR = rstTemp("nrVersao").Value
        End If
        rstTemp.Close()

        If Not supCreateRecordset("Parametros", dbRSVisualizar, glbDataBaseST, glbDataBaseSTODBC, TipoRecordset.Instantaneo, glbPlataforma, rstTemp) Then
            parVersaoST = -99
            Exit Sub
        End If
        If IsNull(rstTemp("nrVersao").Value) Then
            parVersaoST = -1
        Else
            parVersaoST = rstTemp("nrVersao").Value
        End If
        rstTemp.Close()

        If Not supCreateRecordset("Parametros", dbRSVisualizar, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Instantaneo, glbPlataforma, rstTemp) Then
            parVersaoTC = -99
            Exit Sub
        End If
        ' An empty TC parameter table takes the ST version that was just read.
        If Not rstTemp.EOF Then
            If IsNull(rstTemp("nrVersao").Value) Then
                parVersaoTC = -1
            Else
                parVersaoTC = rstTemp("nrVersao").Value
            End If
        Else
            parVersaoTC = parVersaoST
        End If
        rstTemp.Close()

        If Not supCreateRecordset("ParametrosMovimento", dbRSVisualizar, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Instantaneo, glbPlataforma, rstTemp) Then
            parVersaoMvto = -99
            Exit Sub
        End If
        If IsNull(rstTemp("nrVersaoSistema").Value) Then
            parVersaoMvto = -1
        Else
            parVersaoMvto = rstTemp("nrVersaoSistema").Value
        End If
        rstTemp.Close()

        Exit Sub

' When supVerificaErro returns 1, Resume retries the statement that failed. For 2 or any other
' value, the sub ends with the outputs as they stand.
trataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
        End Select

    End Sub


End Module
