' Links the accounting movement data with an external integration. The routines here check, for
' Paraná only, that a posting will not invert the balance of two account groups in any later
' month; load the movement parameters into global flags and masks; call a clsIntegrador to reserve
' funds; and read liquidated amounts of commitments from a second database. Every query goes
' through supCreateRecordset, which leaves its result in glbSnapShot unless a recordset variable
' is passed, so each result must be read and closed before the next query reuses that global.
' funIntConsultaLiquidacao opens the second database with funAbreBancoDadosCP and must end through
' funFechaBanco, which closes those connections and restores the saved working directory.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6CollectionMethods
Imports Microsoft.VisualBasic.Information
Imports VisualBasic6_Support.VB6Support
Imports VisualBasic6_Support

Partial Public Module modCPLIBINT

    '20/02/2019

    Private Function funCalculaSaldoCotasPR(ByVal parcdUnidadeGestora, ByVal parcdConta, ByVal parMesMovimento, ByVal parVlMovimento) As Short

        ' Checks whether posting parVlMovimento to the account would leave a negative balance in
        ' the movement month or any later month of the year. The result is a Short: True converts
        ' to -1 for "allowed", and 0 means rejected or failed. In both cases glbRetorno carries
        ' the reason, and an empty glbRetorno with 0 also marks an error.
        Dim locSaldoConta As Double, locValDebito As Decimal, locValCredito As Decimal, locMes
        funCalculaSaldoCotasPR = 0
        glbRetorno = ""
        'Validação irá ocorrer somente para o Paraná ano maior que 2003
        If glbUFPrefeitura <> "PR" Or Year(glbdtMovimento) <= 2003 Then
            ' Outside Paraná, or for years up to 2003, no check is made and the posting is
            ' allowed.
            funCalculaSaldoCotasPR = True
            Exit Function
        End If

        'Pego o Grupo Contábil da conta
        If Not supCreateRecordset(" SELECT cdGrupoContabil" _
                            & " FROM ContaContabil" _
                            & " Where cdContaContabil = " & Val(parcdConta) _
                            & " AND (cdUGVinculada = " & Val(parcdUnidadeGestora) _
                            & " OR cdUGVinculada = 9999)" _
                            & " AND cdUnidadeGestora = " & Val(glbcdUGCriacao), 0, _
                            glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) Then
            glbRetorno = " Erro na função de Cálculo do Saldo da Cota-PR"
            Exit Function
        End If

        If glbSnapShot.EOF Then 'Deu algum erro
            glbSnapShot.Close()
            glbRetorno = "Erro na procura da conta contábil " & parcdConta
            Exit Function
        Else
            ' The group code is held as a Double, so Mid turns it into text first and compares
            ' only its first four digits, e.g. a code starting 8302 or 8301.
            locSaldoConta = glbSnapShot![cdGrupoContabil].Value
            glbSnapShot.Close()
            'Se a conta não for do Grupo 2.03.02 nem 2.03.01, permite inversão de saldo
            If Val(Mid(locSaldoConta, 1, 4)) <> 8302 And Val(Mid(locSaldoConta, 1, 4)) <> 8301 Then
                ' Accounts of any other group may invert their balance, so the check stops here.
                funCalculaSaldoCotasPR = True
                Exit Function
            End If
        End If

        'Calcula Saldo Conta Contábil para o grupo 2.03.02
        For locMes = parMesMovimento To 12
            'Se não conseguiu abrir o recordset/um outro tipo de erro, Retorno = "" significa erro também
            If Not supCreateRecordset(" SELECT sum(vlDebito) AS ValorDebito, sum(vlCredito) AS ValorCredito" _
                                & " FROM SaldoContaContabil " _
                                & " WHERE cdUnidadeGestora = " & Val(parcdUnidadeGestora) _
                                & " And cdContaContabil = " & Val(parcdConta) _
                                & " And dtMesMovimento <= " & locMes, 0, _
                                glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                glbRetorno = " Erro na função de Cálculo do Saldo da Cota-PR"
                Exit Function
            End If
            ' The sums use dtMesMovimento <= locMes, so each pass computes the balance accumulated
            ' up to that month. Checking every month through 12 ensures the new movement does not
            ' make any later month negative.
            If glbSnapShot.EOF Then
            Else
                'Guarda os Valores
                locValDebito = If(IsNull(glbSnapShot!ValorDebito.Value), 0, glbSnapShot!ValorDebito.Value)
                ' SUM returns Null when no rows match, so missing debits or credits count as zero.
                locValCredito = If(IsNull(glbSnapShot!ValorCredito.Value), 0, glbSnapShot!ValorCredito.Value)
                'Calcula o novo saldo
                If Val(Mid(locSaldoConta, 1, 4)) = 8302 Then 'Grupo 2.03.02 - Recesso de Crédito a Empenhar
                    ' Group 8302 keeps a credit balance. With credit 1000, debit 300 and movement
                    ' 800, 1000 - 300 - 800 = -100, so the posting is rejected with the month in
                    ' the message.
                    If (locValCredito - locValDebito - parVlMovimento) < 0 Then
                        glbRetorno = "Mês: " & locMes _
                                   & Chr(13) & "A conta " & parcdConta & " pertence ao Grupo 2.03.02 e não permite inversão de saldo!" _
                                   & Chr(13) & "Saldo da conta..: " & Format6(locValCredito - locValDebito, "##,###,##0.00", 0, 0) _
                                   & Chr(13) & "Valor Movimento: " & Format6(CDec(parVlMovimento), "##,###,##0.00", 0, 0)
                        glbSnapShot.Close()
                        Exit Function
                    End If
                ElseIf Val(Mid(locSaldoConta, 1, 4)) = 8301 Then 'Grupo 2.03.01 - Crédito a Utilizar
                    ' Group 8301 keeps a debit balance, so the subtraction is reversed: debit
                    ' minus credit minus movement must stay at or above zero.
                    If (locValDebito - locValCredito - parVlMovimento) < 0 Then
                        glbRetorno = "Mês: " & locMes _
                                   & Chr(13) & "A conta " & parcdConta & " pertence ao Grupo 2.03.01 e não permite inversão de saldo!" _
                                   & Chr(13) & "Saldo da conta..: " & Format6(locValCredito - locValDebito, "##,###,##0.00", 0, 0) _
                                   & Chr(13) & "Valor Movimento: " & Format6(CDec(parVlMovimento), "##,###,##0.00", 0, 0)
                        glbSnapShot.Close()
                        Exit Function
                    End If
                End If
            End If
        Next

        ' Reached only when no month from parMesMovimento through 12 went negative.
        funCalculaSaldoCotasPR = True

    End Function

    ''' <summary>
    ''' Loads the movement parameters for the year pDtMovimento into global flags and masks. The
    ''' globals are reset first, so a failed read leaves them at their "not used" values.
    ''' </summary>
    Public Function funCarregaParametrosAUDESP(ByVal pDtMovimento As Short)

        Try

            glbUsaAudesp = 0
            glbUsaCronograma = 0
            glbBloqueiaCronograma = False
            glbUsaVencimento = 0
            glbidUtilizaAplicacao = enuidAplicacao.enuNaoUtiliza

            'Mascara de segurança
            glbMascaraAplicacao = ""

            '09/03/2005 - Integracao Reserva
            glbSQL = "SELECT TOP 1 idPlanoContasAudesp, "
            ' The idAplicacao column is selected only for years before 2013, and it is read
            ' further down only under the same condition.
            If pDtMovimento < 2013 Then
                glbSQL = glbSQL & "idAplicacao, "
            End If
            glbSQL = glbSQL & "idcronograma, "
            glbSQL = glbSQL & "idbloqueiacronograma, idUtilizaVencimento FROM ParametrosMovimento"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, locPlataformaCP) Then
                supSMsgBox("Erro na leitura dos Parâmetros de Movimento da Contabilidade!", 48)
                Exit Function
            End If

            ' Flag mapping: idPlanoContasAudesp 2 turns the plan on. Any idcronograma or
            ' idUtilizaVencimento value other than 1 turns that feature on. idBloqueiaCronograma 2
            ' enables blocking.
            glbUsaAudesp = If(glbSnapShot![idPlanoContasAudesp].Value = 2, True, False)
            glbUsaCronograma = If(glbSnapShot![idcronograma].Value = 1, False, True)
            glbidUtilizaCronograma = CType(glbSnapShot![idcronograma].Value, enuidUtilizaCronograma)
            glbBloqueiaCronograma = If(glbSnapShot![IdBloqueiaCronograma].Value = 2, True, False)
            ' From 2013 onward, the application-code mode is the fixed default, and no application
            ' mask is set.
            glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaCodigoAplicacao

            If pDtMovimento < 2013 Then

                glbidUtilizaAplicacao = CType(glbSnapShot![idAplicacao].Value, enuidAplicacao)

                ' The application value 1 gets the mask ###.## and the value 2 gets ######. Any
                ' other value leaves the mask empty.
                If glbSnapShot![idAplicacao].Value = 1 Then
                    'Mascara de segurança do campo Aplicação (primeiro bytes)
                    glbMascaraAplicacao = "###.##"
                ElseIf glbSnapShot![idAplicacao].Value = 2 Then
                    'Mascara de segurança do campo Aplicação (primeiro bytes)
                    glbMascaraAplicacao = "######"
                End If
            End If

            glbUsaVencimento = If(glbSnapShot![idUtilizaVencimento].Value = 1, False, True)
            glbSnapShot.Close()

            If pDtMovimento < 2013 Then
                glbSQL = "SELECT dsMascaraFonteRecurso FROM ParamOrcamento "
                ' Not applied to True gives False, and False equals 0, so the mask is read only
                ' when the recordset was created.
                If (Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, locPlataformaCP)) = 0 Then
                    glbMascaraFonteRecurso = glbSnapShot![dsMascaraFonteRecurso].Value
                    glbSnapShot.Close()
                End If
            Else
                'Mascara da ficha de fonte recurso.
                funCarregaParametrosFonteRecurso(pDtMovimento)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Calls the integrator's ReservaSaldo operation using the request in glfDicionario, collecting
    ''' its answer in glfDicionarioRetorno. While it runs, glbdsCaminhoCP may point to the year's
    ''' local integration path.
    ''' </summary>
    Private Function funChamaIntegrador(ByVal pardtMovimento As Short) As Boolean

        Dim objIntegrador As clsIntegrador
        Dim rst As DAORecordset
        Dim locCaminhoOriginal As String = ""

        Try
            ' The path is saved so it can be put back before the successful return.
            locCaminhoOriginal = glbdsCaminhoCP

            If Not supCreateRecordset("SELECT idIntegracao, dsCaminho FROM ParametrosIntegracaoLCCP" &
                                  " WHERE dtAnoExercicio = " & CStr(pardtMovimento), 512, glbDatabase,
                                  glbDataBaseODBC, 2, glbPlataforma, rst) Then
                Return False
            End If

            If rst.RecordCount > 0 Then
                ' Only local integration (idIntegracao 2) changes the path. Outside the desktop
                ' environment the path is the application folder plus the year, e.g. the
                ' application folder joined with "2024"; on the desktop it is the stored
                ' dsCaminho.
                If rst("idIntegracao").Value = 2 Then 'Integração Local
                    glbdsCaminhoCP = CStr(If(Not supAmbienteDesktop(),
                                             System.IO.Path.Combine(supCaminhoAplicacao, CStr(pardtMovimento)),
                                             rst("dsCaminho").Value))
                End If
            Else
                ' With no integration parameters for the year, no reservation is attempted and
                ' False is returned.
                rst.Close()

                Return False
            End If

            rst.Close()

            ' objIntegrador is a local that starts as Nothing, so a new integrator is created and
            ' connected on each call.
            If IsNothing(objIntegrador) Then
                objIntegrador = New clsIntegrador

                If Not objIntegrador.Conecta("Financeiro", RetornaCaminhoCPC(), True) Then
                    supSMsgBox(objIntegrador.DescricaoErro, 48)

                    Return False
                End If
            End If

            If Not objIntegrador.Executa2("ReservaSaldo", glfDicionario, glfDicionarioRetorno) Then
                ' The error text is built from the integrator's answer and error description
                ' before the connection is released.
                subMostraMensagem(glfDicionarioRetorno, objIntegrador.DescricaoErro, "Erro ao realizar a Reserva de Recurso.")

                objIntegrador.Desconecta()
                objIntegrador = Nothing

                Return False
            End If

            objIntegrador.Desconecta()
            objIntegrador = Nothing

            glbdsCaminhoCP = locCaminhoOriginal

            Return True
        Catch ex As Exception
            ExibeException(Nothing)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the error text for a failed reservation and passes it to LancaMsgInterrupcao.
    ''' </summary>
    Private Sub subMostraMensagem(ByVal parRetorno As clsContainer, ByVal parDescricaoErro As String, ByVal parMensagem As String)

        If parRetorno Is Nothing Then
            LancaMsgInterrupcao("Não foi possível executar a operação.", Nothing)
        End If

        ' Text returned by the integrator in the Retorno field, one line per entry, replaces the
        ' default message passed in.
        If parRetorno.FieldExists("Retorno") AndAlso parRetorno.FieldByName("Retorno").Join(vbCrLf) <> "" Then
            parMensagem = parRetorno.FieldByName("Retorno").Join(vbCrLf)
        End If

        ' When no message is left, the wording depends on idEstorno in the request: 0 means a
        ' reservation request, any other value a dispensation.
        If Trim(parMensagem) = "" Then
            If glfDicionario.FieldByName("idEstorno").AsInteger = 0 Then
                parMensagem = "Não foi possível executar a solicitação de reserva de recurso." & vbCrLf & parDescricaoErro
            Else
                parMensagem = "Não foi possível executar a dispensa de reserva de recurso." & vbCrLf & parDescricaoErro
            End If
        ElseIf parDescricaoErro <> "" Then
            parMensagem = parMensagem & vbCrLf _
                        & "Motivo: " & parDescricaoErro
        End If

        If parMensagem <> "" Then
            ' If the message holds an <Excecao> marker, only the error description is shown.
            If InStr(1, parMensagem, "<Excecao>") Then
                LancaMsgInterrupcao(parDescricaoErro, Nothing)
            Else
                LancaMsgInterrupcao(parMensagem, Nothing)
            End If
        End If

    End Sub

    '09/03/2005 - Integração CP e LC
    '20/02/2019
    Public Function funFechaBanco(ByVal parFechaCP As Boolean, ByVal parFechaMvto As Boolean) As Boolean

        ' Closes the CP and/or movement ODBC connections when the platform is not 1, then returns
        ' to the saved drive and folder. If a requested connection is already Nothing, it returns
        ' True at once and skips the later steps.
        Try

            If parFechaCP Then
                If locPlataformaCP <> 1 Then
                    If glbDataBaseCPODBC Is Nothing Then
                        funFechaBanco = True
                        Exit Function
                    Else
                        glbDataBaseCPODBC.Close()
                        glbDataBaseCPODBC = Nothing
                    End If
                End If
            End If

            If parFechaMvto Then
                If locPlataformaCP <> 1 Then
                    If glbDatabaseMvtoODBC Is Nothing Then
                        funFechaBanco = True
                        Exit Function
                    Else
                        glbDatabaseMvtoODBC.Close()
                        glbDatabaseMvtoODBC = Nothing
                        ' The PA connection is closed together with the movement connection.
                        glbDatabasePAODBC.Close()
                        glbDatabasePAODBC = Nothing
                    End If
                End If
            End If

            ' The first two characters of locSalvaCaminho are taken as the drive, e.g. "C:" from
            ' "C:\Sistema".
            ChDrive(Left(locSalvaCaminho, 2))
            ChDir(locSalvaCaminho)
            funFechaBanco = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funFechaBanco = False
        End Try

    End Function

    ''' <summary>
    ''' Fills vlLiquidacao of each entry in the 1-based parLiquidacao array with the vlLiquidado of
    ''' its commitment in the CP movement database. The integration year is taken from the first
    ''' entry. It returns True (-1) on success and 0 on failure.
    ''' </summary>
    Public Function funIntConsultaLiquidacao(ByRef parLiquidacao() As typLiquidacao) As Short

        On Error GoTo L1

        Dim locTemp As Short
        Dim rst1 As DAORecordset

        funIntConsultaLiquidacao = 0

        'ALTERAÇÃO - 09/06/2003 - Procura ParametrosIntegracaoLCCP (CP/LC) para ver se a conta
        '                         orçamentária master está sendo utilizada, senão aborta a operação
        'Integração da LC com a CP
        glbSQL = "SELECT idIntegracao FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & CStr(Val(parLiquidacao(1).dtAnoEmpenho))

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpParametrosIntegracao) Then
            Exit Function
        End If

        If Not snpParametrosIntegracao.EOF Then
            locTemp = snpParametrosIntegracao![idIntegracao].Value
        Else
            ' With no integration parameters for the year, it returns True without touching the
            ' array.
            funIntConsultaLiquidacao = True
            snpParametrosIntegracao.Close()
            Exit Function
        End If
        snpParametrosIntegracao.Close()

        '03/04/2006 - Somente faz o acesso se a Integração ocorrer com Local
        If locTemp <> 2 Then
            ' -1 is the same value as True, so a non-local integration also reads as success to
            ' callers.
            funIntConsultaLiquidacao = -1
            Exit Function
        End If

        'Verifica se existem movimentos - 07/04/2003
        If UBound6(parLiquidacao, 1) = 0 Then
            ' An empty array returns 0.
            Exit Function
        End If

        'Carrega a UG - 11/04/2003

        'ALTERAÇÃO - 20/06/2003 - Carrega as UGs já inicializadas nos parâmetros
        glbSQL = "SELECT cdUnidadeGestora FROM ParametrosIntegracaoLCCP"

        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & CStr(Val(parLiquidacao(1).dtAnoEmpenho))

        ' These three queries only check that the tables and columns exist, showing the
        ' initialization message if any of them fails.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", 48)
            Exit Function
        End If
        glbSnapShot.Close()

        glbSQL = "SELECT cdUnidadeGestora FROM MovimentoIntegracaoPedidoLCCP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", 48)
            Exit Function
        End If
        glbSnapShot.Close()

        glbSQL = "SELECT nrReservaSaldoCP FROM MovimentoIntegracaoPedidoLCCP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", 48)
            Exit Function
        End If
        glbSnapShot.Close()

        glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"

        '11/04/2003 - Carrega os parâmetros de integração
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & CStr(Val(parLiquidacao(1).dtAnoEmpenho))
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpParametrosIntegracao) Then
            Exit Function
        End If

        If Not snpParametrosIntegracao.EOF Then
            locCaminho = If(IsNull(snpParametrosIntegracao![dsCaminho].Value), " ", Trim(snpParametrosIntegracao![dsCaminho].Value))
            ' Only the first character is checked: "D:\Dados" becomes "D:\Dados\", and a path
            ' starting with "\" is left as it is. A Null path becomes " " and then " \".
            locCaminho = locCaminho & If(Left(locCaminho, 1) = "\", "", "\")
            locTemp = snpParametrosIntegracao![cdUnidadeGestora].Value
        End If
        snpParametrosIntegracao.Close()

        'Parametro para não dar erro caso o diretório dos mvto no LC não exista
        On Error Resume Next
        If Not funAbreBancoDadosCP("LCcetil", CShort(Val(parLiquidacao(1).dtAnoEmpenho))) Then
            Exit Function
        End If

        glbSQL = "SELECT nrVersao FROM Parametros"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, locPlataformaCP, rst1) Then
            If Not funFechaBanco(True, True) Then
                supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), 48)
            End If
            Exit Function
        End If

        If rst1.EOF Then
            rst1.Close()
            If Not funFechaBanco(True, True) Then
                supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), 48)
            End If
            Exit Function
        Else
            ' CP versions below 5010401 block the integration. The connections are closed before
            ' the message is shown.
            If rst1![nrVersao].Value < 5010401 Then
                rst1.Close()
                If Not funFechaBanco(True, True) Then
                    supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), 48)
                End If

                supSMsgBox(String.Format("Integração com o {0} bloqueada para esta versão. Liberado somente para versão 5010401 ou superior do {1}.", "GARMETIX CP", "GARMETIX CP"), 48)
                Exit Function
            End If
        End If
        rst1.Close()
        ' From here on, errors go to L0, which can retry the failing statement.
        On Error GoTo L0

        Dim locI As Short
        For locI = 1 To UBound6(parLiquidacao, 1)
            glbSQL = "SELECT * FROM ValoresEmpenho WHERE dtAnoEmissao = " & Val(parLiquidacao(locI).dtAnoEmpenho)
            ' The commitment number is left-padded with zeros to six characters and has its quotes
            ' doubled, e.g. "123" becomes "000123".
            glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(parLiquidacao(locI).nrEmpenho), "0") & Replace(parLiquidacao(locI).nrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"

            'ALTERAÇÃO - Integração Pedido 30/04/2003
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(parLiquidacao(locI).cdUnidadeGestora)

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, locPlataformaCP, snpEmpenho) Then
                If Not funFechaBanco(True, True) Then
                    supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), 48)
                End If
                Exit Function
            End If
            ' A single missing commitment aborts the whole consultation, after closing the
            ' databases.
            If snpEmpenho.EOF Then
                snpEmpenho.Close()
                If Not funFechaBanco(True, True) Then
                    supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), 48)
                End If
                supSMsgBox("Empenho número " & parLiquidacao(locI).nrEmpenho & "/" & parLiquidacao(locI).dtAnoEmpenho & String.Format(" não cadastrado no {0}.", "GARMETIX CP"), 48)
                Exit Function
            End If

            parLiquidacao(locI).vlLiquidacao = snpEmpenho![vlLiquidado].Value
            snpEmpenho.Close()
        Next

        ' The databases are closed after the loop. A failed close only shows a message and does
        ' not change the success result.
        If Not funFechaBanco(True, True) Then
            supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), 48)
        End If

        funIntConsultaLiquidacao = True

        Exit Function

L0:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' supVerificaErro 1 retries the failing statement. For 2, a failed close exits returning
        ' 0. Any other outcome, including 2 after a successful close, reaches the Resume below and
        ' re-executes the failing statement.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                'Ao abortar a operação, permite que fecha, se não conseguir fechar ele retorna
                If Not funFechaBanco(True, True) Then
                    Exit Function
                End If
        End Select
        Resume
L1:

        ' Errors raised before the L0 handler is set end here with a translated message, and the
        ' function returns 0.
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function


End Module
