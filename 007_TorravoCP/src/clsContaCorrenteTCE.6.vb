' Part of clsContaCorrenteTCE that implants opening account balances and holds helper rules for
' TCE current-account codes. ImplantarSaldoContas first initialises the implantation lists for the
' current exercise. It then passes control to the routine for 2014 or earlier, or to the 2015
' routine. The 2014 routine either runs a LancamentoContabil through the rule engine, temporarily
' rewriting the accounts in parDadosEngrenagem, or fills explicit debit and credit fields and
' delegates to ImplantarSaldoContaContabil. Globals such as glbExercicio, glbUFPrefeitura,
' glbUsaPCASP and glfDeParaContas steer the branches, and the other helpers build SQL and map
' accounts and funding sources.
Imports Torravo.SULibrary.Mensagem
Imports GARMETIX.Financeira.Dominio.ConviventeLegado

Partial Public Class clsContaCorrenteTCE

#Region "Variáveis Privadas"
    '================================
    ' DECLARACAO DE CAMPOS DO CONTAINER 
    ' DE PARA CONTAS
    '================================
#End Region

#Region "Funções Privadas"
    ''' <summary>
    ''' True only when the debit TCE current-account code is 1, the debit and credit accounts are
    ''' equal and the UF is SP or ES; e.g. code 1 with accounts 100/100 in SP gives True, while the
    ''' same in MG gives False.
    ''' </summary>
    Private Function Encerra_ExcecaoCC01(parCdCCTceContaDebito As Integer, parcdContaContabilDebito As Integer, parcdContaContabilCredito As Integer) As Boolean
        Return parCdCCTceContaDebito = 1 AndAlso parcdContaContabilDebito = parcdContaContabilCredito AndAlso (glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "ES")
    End Function
    ''' <summary>
    ''' SP accepts codes 7, 8, 26 and 27, MG accepts only 3, and any other UF gets False.
    ''' </summary>
    Private Function ContaCorrenteTCE_ComMovto_MDEASPS(parUF As String, parCdContaCorrenteTCE As Integer) As Boolean
        If parUF = "SP" Then Return parCdContaCorrenteTCE = 8 OrElse parCdContaCorrenteTCE = 7 OrElse parCdContaCorrenteTCE = 27 OrElse parCdContaCorrenteTCE = 26
        If parUF = "MG" Then Return parCdContaCorrenteTCE = 3
        Return False
    End Function

    ''' <summary>
    ''' Builds a new dictionary on each call, so callers may change it freely. Keys 148 to 152 map
    ''' to 159 and 248 to 252 map to 259. Any other source has no entry, so callers must use
    ''' ContainsKey or TryGetValue, because the indexer throws on a missing key.
    ''' </summary>
    Private Function ObterDeParaFontesMGRestos() As Dictionary(Of Integer, Integer)
        'Fonte 100/148/149/150
        'Fonte 102/248/249/250
        'Fonte 101/151/152
        'Fonte 201/251/252
        Return New Dictionary(Of Integer, Integer) From
         {
            {148, 159},
            {149, 159},
            {150, 159},
            {151, 159},
            {152, 159},
            {248, 259},
            {249, 259},
            {250, 259},
            {251, 259},
            {252, 259}
         }
    End Function

    ''' <summary>
    ''' Fills NUMERO_LIQUIDACAO on current-account 29 rows of MovimentoCC_TCE for one unidade
    ''' gestora and accounting account. The SQL keeps a row only when its movement, followed through
    ''' nrSequenciaSistema, reaches a MOVIMENTO row of type 440 or 443 with system history 440, 443
    ''' or 534. Each kept row gets its value from funVlCampoMovimentoTipo using the same lists, and
    ''' Executar writes the batch and returns its result.
    ''' </summary>
    Private Function AtualizaSequenciaLiquidacaoCC29(parcdUnidadeGestora As Integer, parcdContaContabil As Integer)
        Dim clsContainerWork As clsContainerDB
        Dim strSql As String

        clsContainerWork = New clsContainerDB

        ' Both filters are Integer values converted with CStr, so only numeric text reaches the
        ' query.
        strSql = "SELECT cdUnidadeGestora, nrSequenciaCC_TCE, nrSequencia FROM MovimentoCC_TCE "
        strSql = strSql & " WHERE cdUnidadeGestora = " & CStr(parcdUnidadeGestora)
        strSql = strSql & "   AND cdContaContabil = " & CStr(parcdContaContabil)
        strSql = strSql & "   AND cdContaCorrenteTCE = 29 "
        strSql = strSql & "   AND EXISTS ( "
        strSql = strSql & "   SELECT 1 "
        strSql = strSql & "     FROM MOVIMENTO M1 "
        strSql = strSql & "     WHERE M1.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora "
        ' M2 is the movement with the same sequence as the current-account row, and its
        ' nrSequenciaSistema names the M1 row tested below.
        strSql = strSql & "       AND M1.nrSequencia = ( "
        strSql = strSql & "   SELECT nrSequenciaSistema "
        strSql = strSql & "     FROM MOVIMENTO M2 "
        strSql = strSql & "    WHERE M2.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora "
        strSql = strSql & "   	 AND M2.nrSequencia = MovimentoCC_TCE.nrSequencia) "
        ' These two unqualified filters come after the inner subquery closes, so they apply to M1.
        strSql = strSql & "      AND cdTipoMovimento IN (440, 443) "
        strSql = strSql & "      AND cdHistoricoSistema IN (440, 443, 534)) "

        ' The container is set up as an update keyed by cdUnidadeGestora and nrSequenciaCC_TCE
        ' that touches only NUMERO_LIQUIDACAO, and this happens before any rows are loaded.
        clsContainerWork.Inicializar("MovimentoCC_TCE")
        clsContainerWork.Servico = enumContainerDBServico.enuUpdate
        clsContainerWork.CamposChave = "cdUnidadeGestora, nrSequenciaCC_TCE"
        clsContainerWork.CamposUpdate = "NUMERO_LIQUIDACAO"
        clsContainerWork.Data.LoadFromSQL(strSql, glbDatabaseMvtoODBC)
        clsContainerWork.Data.MoveFirst()
        ' When no rows match, the loop does not run and Executar is called on an empty set.
        Do While Not clsContainerWork.Data.EOF
            clsContainerWork.Data.FieldByName("NUMERO_LIQUIDACAO").AsInteger = funVlCampoMovimentoTipo("nrSequencia", "440,443", "440,443,534", clsContainerWork.Data.FieldByName("cdUnidadeGestora").AsInteger, clsContainerWork.Data.FieldByName("nrSequencia").AsInteger)
            clsContainerWork.Data.MoveNext()
        Loop
        Return clsContainerWork.Executar()
    End Function

    ''' <summary>
    ''' Returns only a LEFT JOIN fragment, so the caller's query must expose alias a with the joined
    ''' columns. The derived table sums vlDebito minus vlCredito for rows with inVencimento = 1,
    ''' giving one row per liquidation and due date. Because dtVencimento is grouped but not joined,
    ''' a liquidation with two due dates yields two rows. Rows of a with no match get NULL SVE
    ''' columns.
    ''' </summary>
    Private Function ObterSqlTransferencia29Para14SP() As String
        Return "" _
    & "		LEFT JOIN ( " _
    & "			SELECT cdUnidadeGestora " _
    & "			       ,dtAnoEmissao " _
    & "			       ,nrEmpenho " _
    & "			       ,nrSequenciaSubempenho " _
    & "			       ,nrSequenciaLiquidacao " _
    & "			       ,dtVencimento " _
    & "			       ,SUM(vlDebito - vlCredito) AS vlmovimento " _
    & "			  FROM SaldoVencimentoEmpenho " _
    & "			  	WHERE inVencimento = 1 " _
    & "			  	GROUP BY cdUnidadeGestora " _
    & "			  		,dtAnoEmissao " _
    & "			  		,nrEmpenho " _
    & "			  		,nrSequenciaSubempenho " _
    & "			  		,nrSequenciaLiquidacao " _
    & "			  		,dtVencimento " _
    & "			  	) SVE ON a.cdUnidadeGestora = SVE.cdUnidadeGestora " _
    & "			  	AND a.dtAnoEmissao = SVE.dtAnoEmissao " _
    & "			  	AND a.nrEmpenho = SVE.nrEmpenho " _
    & "			  	AND a.nrSequenciaSubEmpenho = SVE.nrSequenciaSubempenho " _
    & "			  	AND a.NUMERO_LIQUIDACAO = SVE.nrSequenciaLiquidacao "
    End Function
#End Region

    ''' <summary>
    ''' The implantation lists are initialised for glbExercicio and the MSC flag before either
    ''' routine runs. Exercises up to 2014 go to funImplantarSaldoContas2014 with Nothing as
    ''' parDataBaseNovo. Later exercises go to funImplantarSaldoContas2015, which receives neither
    ''' parDadosDeParaContas nor parContaContabilOrigem.
    ''' </summary>
    Public Function ImplantarSaldoContas(ByVal parClasseMotorRegras As SULibrary.clsMotorRegras,
                                         ByVal parDadosEngrenagem As SULibrary.clsContainer,
                                         ByVal parDadosTela As SULibrary.clsContainer,
                                         ByVal parDadosDeParaContas As SULibrary.clsContainer,
                                         ByRef parRetorno As Object,
                                         ByVal parContaContabilOrigem As Integer,
                                         ByVal parDatabaseNovoODBC As VBLibrary.DAODatabase,
                                         ByVal parImplantarMSC As Boolean,
                                         Optional parDeParaNatReceita As SULibrary.clsContainer = Nothing,
                                         Optional parNatReceitaNaoRelacionada As SULibrary.clsContainer = Nothing) As Boolean

        subInicializaListasImplantacao(glbExercicio, parImplantarMSC)

        If glbExercicio <= 2014 Then
            ' funImplantarSaldoContas2014 takes parRetorno ByVal, so a new object assigned to it
            ' there does not reach this ByRef caller, although changes made inside the object do.
            Return funImplantarSaldoContas2014(parClasseMotorRegras, parDadosEngrenagem, parDadosTela, parDadosDeParaContas, parRetorno, parContaContabilOrigem, Nothing, parDatabaseNovoODBC)
        Else
            Return funImplantarSaldoContas2015(parClasseMotorRegras, parDadosEngrenagem, parDadosTela, parRetorno, parDatabaseNovoODBC, parDeParaNatReceita, parImplantarMSC, parNatReceitaNaoRelacionada)
        End If
    End Function

    ''' <summary>
    ''' Picks a direct LancamentoContabil run when both TCE current-account codes are 0 or the
    ''' source account is not a current account. Otherwise it fills explicit debit and credit fields
    ''' and hands the work to ImplantarSaldoContaContabil.
    ''' </summary>
    Private Function funImplantarSaldoContas2014(ByVal parClasseMotorRegras As SULibrary.clsMotorRegras,
                                                 ByVal parDadosEngrenagem As SULibrary.clsContainer,
                                                 ByVal parDadosTela As SULibrary.clsContainer,
                                                 ByVal parDadosDeParaContas As SULibrary.clsContainer,
                                                 ByVal parRetorno As Object,
                                                 ByVal parContaContabilOrigem As Integer,
                                                 ByVal parDataBaseNovo As VBLibrary.DAODatabase,
                                                 ByVal parDatabaseNovoODBC As VBLibrary.DAODatabase) As Boolean
        Dim xContaContabilDebito As Integer
        Dim xContaContabilCredito As Integer
        Dim vContaOrig As Integer
        Dim xCC1 As Integer
        Dim xCC2 As Integer
        Dim xCC_Debito As Integer
        Dim xCC_Credito As Integer
        Dim booEhCC As Boolean

        xContaContabilDebito = parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger
        xContaContabilCredito = parDadosEngrenagem.FieldByName("cdContaContabil2").AsInteger

        xCC_Debito = parDadosTela.FieldByName("cdContaCorrenteTCEDebito").AsInteger
        xCC_Credito = parDadosTela.FieldByName("cdContaCorrenteTCECredito").AsInteger

        ' For SC in 2014 the screen account is mapped back with funBuscaContaDe and tested against
        ' the movement database. cdContaContabilOrigem is used when it is not 0, and
        ' cdContaContabilOrigemSaldo otherwise.
        If (glbExercicio = 2014 AndAlso glbUFPrefeitura = "SC") Then
            vContaOrig = parDadosTela.FieldByName("cdContaContabilOrigem").AsInteger

            If vContaOrig = 0 Then
                vContaOrig = funBuscaContaDe(parDadosTela.FieldByName("cdContaContabilOrigemSaldo").AsInteger)
            End If

            If parDadosTela.FieldByName("cdContaContabilOrigem").AsInteger = 0 Then
                booEhCC = ContaContabilEhContaCorrenteSC2014(funBuscaContaDe(parDadosTela.FieldByName("cdContaContabilOrigemSaldo").AsInteger), glbDatabaseMvtoODBC)
            Else
                booEhCC = ContaContabilEhContaCorrenteSC2014(funBuscaContaDe(parDadosTela.FieldByName("cdContaContabilOrigem").AsInteger), glbDatabaseMvtoODBC)
            End If
        Else
            ' In all other cases cdContaContabilOrigemSaldo is tested unmapped against
            ' parDatabaseNovoODBC.
            booEhCC = ContaContabilEhContaCorrenteSC2014(parDadosTela.FieldByName("cdContaContabilOrigemSaldo").AsInteger, parDatabaseNovoODBC)
        End If

        If (xCC_Debito = 0 AndAlso xCC_Credito = 0) OrElse Not booEhCC Then
            ' A movement value of zero or less posts nothing and returns True.
            If parDadosEngrenagem.FieldByName("vlMovimento").AsCurrency > 0 Then

                'Invertendo a conta para a operação no caso do PCASP
                If glbUsaPCASP Then
                    ' Under PCASP the destination accounts replace cdContaContabil and
                    ' cdContaContabil2 for the run, and xCC1 and xCC2 keep the originals for the
                    ' restore.
                    xContaContabilDebito = parDadosEngrenagem.FieldByName("cdContaContabilDestino").AsInteger
                    xContaContabilCredito = parDadosEngrenagem.FieldByName("cdContaContabil2Destino").AsInteger
                    xCC1 = parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger
                    xCC2 = parDadosEngrenagem.FieldByName("cdContaContabil2").AsInteger
                    parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger = xContaContabilDebito
                    parDadosEngrenagem.FieldByName("cdContaContabil2").AsInteger = xContaContabilCredito
                End If

                ' Verificação e alteração para contas de controle SPUNIAO
                If InInt(Left(parDadosTela.FieldByName("cdNivelContaDebito").AsString, 1), "5,6,7,8") OrElse
                   InInt(Left(parDadosTela.FieldByName("cdNivelContaCredito").AsString, 1), "5,6,7,8") Then
                    ' Swaps debit and credit when the sign of the original balance disagrees with
                    ' the side holding the source account. For example, vlSaldoOriginal -500 with
                    ' source 300 as cdContaContabil makes 300 the credit. Under PCASP the test
                    ' compares against the destination accounts set above. Without PCASP the swap
                    ' remains in parDadosEngrenagem after return.
                    If (parDadosEngrenagem.FieldByName("vlSaldoOriginal").AsCurrency < 0 AndAlso
                         parDadosTela.FieldByName("cdContaContabilOrigemSaldo").AsInteger = parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger) OrElse
                       (parDadosEngrenagem.FieldByName("vlSaldoOriginal").AsCurrency > 0 AndAlso
                         parDadosTela.FieldByName("cdContaContabilOrigemSaldo").AsInteger = parDadosEngrenagem.FieldByName("cdContaContabil2").AsInteger) Then
                        vContaOrig = parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger
                        parDadosEngrenagem.FieldByName("cdContaContabil").Value = parDadosEngrenagem.FieldByName("cdContaContabil2").AsInteger
                        parDadosEngrenagem.FieldByName("cdContaContabil2").Value = vContaOrig
                    End If
                End If

                ' glbPermissaoUG is saved and restored around the rule-engine run, so any change
                ' made during that run does not outlive this call.
                Dim ugBkp = glbPermissaoUG
                ' Assigning to the function name makes this the return value once control reaches
                ' End Function.
                funImplantarSaldoContas2014 = parClasseMotorRegras.ExecutaDireto("LancamentoContabil", parDadosEngrenagem, parRetorno)
                glbPermissaoUG = ugBkp

                ' Restaurando a inversão do PCASP
                If glbUsaPCASP Then
                    ' xCC1 and xCC2 were read before the control-account swap, so restoring them
                    ' undoes that swap as well.
                    parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger = xCC1
                    parDadosEngrenagem.FieldByName("cdContaContabil2").AsInteger = xCC2
                End If
            Else
                Return True
            End If
        Else
            ' Necessário incluir os novos campos de contas minimas, para aceitar o ID
            parDadosEngrenagem.AddField("cdContaContabilDebito", SULibrary.enuContainerDataType.enuDTLongInteger)
            parDadosEngrenagem.AddField("cdContaContabilCredito", SULibrary.enuContainerDataType.enuDTLongInteger)

            ' When reached from ImplantarSaldoContas this branch runs only for 2014, because later
            ' exercises never enter this method.
            If glbExercicio >= 2014 Then
                ' Verifica se é uma conta contábil corrente em 2014
                If (glbExercicio = 2014 AndAlso booEhCC AndAlso glbUFPrefeitura = "SC") OrElse
                    ContaContabilEhContaCorrenteSC2014(parContaContabilOrigem, parDatabaseNovoODBC) Then
                    ' Sets the defaults to the debit and credit accounts read at the start, before
                    ' any rewriting.
                    parDadosEngrenagem.FieldByName("cdContaContabilDebito").Value = xContaContabilDebito
                    parDadosEngrenagem.FieldByName("cdContaContabilCredito").Value = xContaContabilCredito

                    ' Outside SC, a level starting with 1 or 2 on either side takes the screen's
                    ' cdContaContabilOrigem. Every other case uses parContaContabilOrigem.
                    If glbUFPrefeitura <> "SC" Then
                        If InInt(Left(parDadosTela.FieldByName("cdNivelContaDebito").AsString, 1), "1,2") OrElse
                           InInt(Left(parDadosTela.FieldByName("cdNivelContaCredito").AsString, 1), "1,2") Then
                            vContaOrig = parDadosTela.FieldByName("cdContaContabilOrigem").AsInteger
                        Else
                            vContaOrig = parContaContabilOrigem
                        End If
                    Else
                        vContaOrig = parContaContabilOrigem
                    End If

                    ' Verifica a natureza do lançamento: crédito ou débito
                    If InLng(parDadosTela.FieldByName("idTipoImplantacao").AsInteger, "1,2") Then
                        parDadosEngrenagem.FieldByName("cdContaContabilDebito").Value = vContaOrig
                        parDadosEngrenagem.FieldByName("cdContaContabilCredito").Value = If(vContaOrig = xContaContabilDebito, xContaContabilCredito, xContaContabilDebito)
                    End If

                    funImplantarSaldoContas2014 = ImplantarSaldoContaContabil(parClasseMotorRegras, parDadosEngrenagem, parDadosTela, parDadosDeParaContas, parRetorno, parContaContabilOrigem, parDataBaseNovo, parDatabaseNovoODBC)
                Else
                    supSMsgBox("Não foi possível executar o lançamento (" & parDadosEngrenagem.FieldByName("cdContaContabil").Value & ") D x (" & parDadosEngrenagem.FieldByName("cdContaContabil2").Value & ") C pois a conta contábil origem não é Conta Corrente. Processo Cancelado.",
                            vbInformation)
                    Return True
                End If
            Else
                ' contas anteriores a 2014
                If ContaContabilEhContaCorrente(parContaContabilOrigem) Then
                    parDadosEngrenagem.FieldByName("cdContaContabilDebito").Value = parContaContabilOrigem
                    parDadosEngrenagem.FieldByName("cdContaContabilCredito").Value = If(parContaContabilOrigem = xContaContabilDebito, xContaContabilCredito, xContaContabilDebito)


                    funImplantarSaldoContas2014 = ImplantarSaldoContaContabil(parClasseMotorRegras, parDadosEngrenagem, parDadosTela, parDadosDeParaContas, parRetorno, parContaContabilOrigem, parDataBaseNovo, parDatabaseNovoODBC)
                Else
                    supSMsgBox("Não foi possível executar o lançamento (" & parDadosEngrenagem.FieldByName("cdContaContabil").Value & ") D x (" & parDadosEngrenagem.FieldByName("cdContaContabil2").Value & ") C pois a conta contábil origem não é Conta Corrente. Processo Cancelado.",
                            vbInformation)
                    Return True
                End If
            End If
            ' This branch returns True in every case, whether ImplantarSaldoContaContabil ran or
            ' the process was cancelled with a message, so its result is not passed back.
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reverse lookup in PPADEPARACONTACONTABIL for the current glbExercicio: given the target
    ''' account, it returns CDCONTADE read from glbDataBasePAODBC.
    ''' </summary>
    Private Shared Function funBuscaContaDe(ByVal parContaPara As Integer) As Integer

        Return supValorSQL("SELECT CDCONTADE FROM PPADEPARACONTACONTABIL WHERE CDCONTAPARA = " & parContaPara & " And dtExercicio = " & glbExercicio, 0, glbDataBasePAODBC, "CDCONTADE", parContaPara)
    End Function

    ''' <summary>
    ''' Without PCASP the input comes back unchanged. With PCASP the shared glfDeParaContas is
    ''' rewound and searched on cdContaContabilOrigem, returning the destination when found and the
    ''' input otherwise. The cursor is left where Locate stops, and later users of glfDeParaContas
    ''' see that position.
    ''' </summary>
    Private Function funBuscaDeParaContabil(ByVal parContaOrigem As Integer) As Integer
        Dim xCCSaldo As Integer

        xCCSaldo = parContaOrigem

        If glbUsaPCASP Then
            glfDeParaContas.MoveFirst()

            If glfDeParaContas.Locate("cdContaContabilOrigem", parContaOrigem) Then
                xCCSaldo = glfDeParaContas.FieldByName("cdContaContabilDestino").AsInteger
            End If
        End If

        Return xCCSaldo
    End Function
End Class
