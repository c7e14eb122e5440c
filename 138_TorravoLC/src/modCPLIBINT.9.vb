' Validates a purchase-order entry coming from bidding and records it in the integration tables
' that the accounting side reads. The single function first reads the integration parameters and
' CP settings, then checks the expense, its funding source and, when budget items are used, finds
' a matching accounting account. For launch type 2 it also checks the empenho's remaining balance,
' and for type 1 it checks that the amount stays within the reserved amount. It then refuses
' entries already updated (idAtualizacao 1) and inserts or adds to a pending row (idAtualizacao 0)
' in MovimentoIntegracaoPedidoLC and then in MovimentoIntegracaoPedidoLCCP. Every query goes
' through the shared glbSQL text. Calls to supCreateRecordset without a recordset argument leave
' their rows in glbSnapShot, which is closed before the next such read.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6SpecialMethods
Imports [AS].Comum

Partial Public Module modCPLIBINT

    ''' <summary>
    ''' Returns -1 on success, and also when the movement year has no integration parameters or the
    ''' integration mode is not 2. Every other exit returns 0. parVlMovimento and parVlReserva are
    ''' ByRef and come back rounded to two decimals. For type 2, parNrReservaCP is ByRef and is
    ''' filled from the stored pedido when it arrives as 0. The optional administrative process
    ''' fields default to 0 and are only written to and matched in MovimentoIntegracaoPedidoLCCP.
    ''' </summary>
    Private Function funIntLicitacaoPedido_Ate2012(pardtMovimento As Object _
                                                   , parIdLancamento As Short _
                                                   , parnrPedido As Integer _
                                                   , parAnoProcesso As Short _
                                                   , parTipoProcesso As Short _
                                                   , parNrProcesso As Integer _
                                                   , parTipoModalidade As Short _
                                                   , parNrModalidade As Integer _
                                                   , parcdDespesa As Integer _
                                                   , parCdFornecedor As Integer _
                                                   , ByRef parVlMovimento As Decimal _
                                                   , parnmFornecedor As String _
                                                   , parnrCgcCpf As Decimal _
                                                   , ByRef parVlReserva As Decimal _
                                                   , parDtHomologacao As Object _
                                                   , parDsMotivoDispensa As String _
                                                   , parcdFonteRecurso As Integer _
                                                   , parSEQUENCIA As Short _
                                                   , parDtVencimento As Object _
                                                   , parComplementar As Object _
                                                   , ByRef parNrReservaCP As Integer _
                                                   , parDtAnoEmpenho As Short _
                                                   , Optional parDtAnoProcessoAdministrativo As Short = 0 _
                                                   , Optional parNrProcessoAdministrativo As Integer = 0) As Short

        ' Used only on the type 2 path, for the stored pedido, the Empenho row and the empenho
        ' balance sum, in that order.
        Dim locINTEGRACAOCP As DAORecordset
        ' Holds first the already-updated check, then the sum of earlier reserved amounts for type
        ' 1, then the pending-row lookup that decides between INSERT and UPDATE.
        Dim locrsMovimentoCP As DAORecordset
        ' Pending-row lookup in the integration database, which decides whether the LCCP write is
        ' an INSERT or an UPDATE.
        Dim locrsMovimentoLCCP As DAORecordset
        ' Reused for several reads. From the expense lookup on, it keeps the Despesa or
        ' DespesaSecundaria row open, because the funding-source checks and the category levels
        ' read from it. It is closed just before the successful return.
        Dim locINTEGRACP As DAORecordset
        ' Only tests whether the expense has been split into secondary expenses.
        Dim locrsDespesaSecundaria As DAORecordset

        ' Result of each step of the account search by category level.
        Dim locrsCPII As DAORecordset

        ' Stays 0 when no account matches at any level, and that 0 is what stops the function
        ' after the search.
        Dim locidContaContabil As Integer
        ' Only the value 2 lets the function go past the parameter read.
        Dim locIdIntegracao As Short
        ' Starts at 0 and is set from the parameters row, then overwritten by the expense row.
        ' That value is part of every later key.
        Dim loccdUnidadeGestora As Short
        Dim locTipoEmpenho As Short
        ' 0 marks the pending rows this function writes. The checks that use the literal 1 look
        ' for entries the accounting side has already updated.
        Dim intnrAtualizacao As Short

        ' Stays a blank text for type 1 and is written as such into both inserts.
        Dim locNrEmpenho As String = ""
        Dim locDtAnoEmpenho As Short

        Dim locSaldoEmpenho As Decimal

        ' Read from ParametrosMovimento. When it is 3 and the empenho type is 1, liquidated
        ' amounts are not subtracted from the balance.
        Dim locLiquidacao As Short

        ' Both flags use -1 as true so that they can be tested directly with If.
        Dim locUsaClasseEconomica As Short
        Dim locUsaItemOrcamentario As Short
        ' Built as a text of concatenated category levels, used to split the levels again and
        ' shown in the message when no account matches.
        Dim locCategoriaEconomica As Object

        locCategoriaEconomica = Nothing

        ' Handler 550 covers only the parameter reads, up to the switch to Resume Next below.
        On Error GoTo 550

        ' Any Exit Function before the final assignment therefore returns 0.
        funIntLicitacaoPedido_Ate2012 = 0

        loccdUnidadeGestora = 0

        'CONVERSAO PRA 02 CASAS DECIMAIS
        parVlMovimento = Format6(parVlMovimento, "0.00", 0, 0)
        parVlReserva = Format6(parVlReserva, "0.00", 0, 0)

        ' The year comes from pardtMovimento, so each fiscal year has its own parameter row.
        glbSQL = "SELECT idIntegracao FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adLockReadOnly, glbPlataforma, locINTEGRACP) Then
            Exit Function
        End If

        If Not locINTEGRACP.EOF Then
            locIdIntegracao = locINTEGRACP("idIntegracao").Value
        Else
            ' A year without parameters returns the same -1 as a completed integration. The caller
            ' therefore cannot tell the two apart by the result alone.
            funIntLicitacaoPedido_Ate2012 = -1
            locINTEGRACP.Close()
            Exit Function
        End If

        locINTEGRACP.Close()

        ' Any integration mode other than 2 leaves the function at once with -1 and nothing
        ' written.
        If locIdIntegracao <> 2 Then
            Return (-1)
        End If

        ' These three reads, with flag 128, only act as probes. Their rows are closed unread, and
        ' a failing query ends the function with the initialization message.
        glbSQL = "SELECT cdUnidadeGestora FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adLockReadOnly, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbOKOnly + vbExclamation)
            Exit Function
        End If

        glbSnapShot.Close()


        'redeclarar a string gblSQL pois o supCreateRecordset anterior carrega a variável com consulta na tabela ParametrosIntegracaoLCCP ao invés de MovimentoIntegracaoPedidoLCCP, quando a tabela de integração não está inicializada
        glbSQL = "SELECT cdUnidadeGestora FROM MovimentoIntegracaoPedidoLCCP"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adLockReadOnly, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbOKOnly + vbExclamation)
            Exit Function
        End If

        glbSnapShot.Close()


        'redeclarar a string gblSQL pois o supCreateRecordset anterior carrega a variável com consulta na tabela ParametrosIntegracaoLCCP ao invés de MovimentoIntegracaoPedidoLCCP, quando a tabela de integração não está inicializada
        glbSQL = "SELECT nrReservaSaldoCP FROM MovimentoIntegracaoPedidoLCCP"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adLockReadOnly, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbOKOnly + vbExclamation)
            Exit Function
        End If

        glbSnapShot.Close()


        ' The full row is read again to take dsCaminho (a single space when null) and the
        ' parameter UG.
        glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adLockReadOnly, glbPlataforma, locINTEGRACP) Then
            Exit Function
        End If

        If Not locINTEGRACP.EOF Then
            locCaminho = If(IsNull(locINTEGRACP("dsCaminho").Value), " ", locINTEGRACP("dsCaminho").Value)
            loccdUnidadeGestora = locINTEGRACP("cdUnidadeGestora").Value
        End If

        locINTEGRACP.Close()


        'recuperar a data do movimento do Controle Patrimonial

        On Error Resume Next

        ' Under Resume Next a failing read here does not stop the function, and glbdtMovimento and
        ' locLiquidacao then keep their earlier values.
        glbSQL = "SELECT dtMovimento, idLiquidacao FROM ParametrosMovimento"

        ' This read goes to the movement database through locPlataformaCP, not to the integration
        ' database.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, locPlataformaCP) Then
            Exit Function
        End If

        ' glbdtMovimento is global. Its year, not the year of pardtMovimento, decides the version
        ' rule below and the Paraná checks.
        If Not glbSnapShot.EOF Then
            glbdtMovimento = glbSnapShot("dtMovimento").Value
            locLiquidacao = glbSnapShot("idLiquidacao").Value
        End If

        glbSnapShot.Close()

        ' The CP's own Parametros table gives the state code and the installed version used by all
        ' the version gates.
        glbSQL = "SELECT sgUFPrefeitura, nrVersao FROM Parametros"
        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, adLockReadOnly, locPlataformaCP, locINTEGRACP) Then
            Exit Function
        End If
        ' An empty Parametros table ends the function with 0 and no message.
        If locINTEGRACP.EOF Then
            locINTEGRACP.Close()
            Exit Function
        End If
        'SULM 2007.0205
        If locINTEGRACP("nrVersao").Value < 5010501 Then
            ' Versions below 5010501 are always refused before anything is written.
            locINTEGRACP.Close()
            supSMsgBox(String.Format("Integração com o {0} bloqueada para esta versão. Liberado somente para versão 5010501 ou superior do {1}.", "GARMETIX CP", "GARMETIX CP"), vbOKOnly + vbExclamation)
            Exit Function
        End If

        ' When the CP movement year is 2004, the minimum version rises to 5030500.
        If Year(glbdtMovimento) = 2004 And locINTEGRACP("nrVersao").Value < 5030500 Then
            locINTEGRACP.Close()
            supSMsgBox(String.Format("Integração com o {0} bloqueada para esta versão. Liberado somente para versão 5030500 ou superior do {1}.", "GARMETIX CP", "GARMETIX CP"), vbOKOnly + vbExclamation)
            Exit Function
        End If

        'SOMENTE PARA PARANA
        glbUFPrefeitura = locINTEGRACP("sgUFPrefeitura").Value
        ' Kept in a variable outside this method. It decides whether cdAplicacao takes part in the
        ' reserve sum and in both inserts.
        locVERSAOATUAL = locINTEGRACP("nrVersao").Value

        locINTEGRACP.Close()


        ' Reset on every call so that a flag set by a previous call does not carry over when the
        ' version check below is skipped.
        locusacronograma = 0
        'SULM +++++++++++++++++++++++++++++++++++++++++++++++
        locUsaClasseEconomica = 0
        locUsaItemOrcamentario = 0

        '------------------------------------------------------------------------------- 
        '21/01/2019  
        '-------------------------------------------------------------------------------
        ' para CP implementado a partir da versão 05070504
        ' --- Cronograma COP ---
        ' OBS: idPlanoContasAudesp - 1 = N  --- 2 = Sim - Audesp
        '      idUtilizaItemOrcamentario -  1= Não --  2 = Sim
        ' OBS: idCronograma - 1 = Mensal --- 2 = Bimestral
        '      IdBloqueiaCronograma  - 1 = Não  --- 2 = Bloqueado

        If locVERSAOATUAL >= VERSAO_AUDESP Then

            'Alterar versão conforme versão da integração
            glbSQL = "Select idPlanoContasAudesp, idCronograma, IdBloqueiaCronograma, idUtilizaItemOrcamentario From ParametrosMovimento"
            ' Read only when the CP version is at least VERSAO_AUDESP. Otherwise all three flags
            ' stay 0.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, locPlataformaCP) Then
                Exit Function
            End If

            If Not glbSnapShot.EOF Then
                ' Example: idPlanoContasAudesp 2 and idCronograma 2 turn on both the schedule flag
                ' and the economic-class flag. idUtilizaItemOrcamentario 2 separately turns on the
                ' account search by budget item.
                If glbSnapShot("idPlanoContasAudesp").Value = 2 And glbSnapShot("idcronograma").Value > 1 Then
                    locusacronograma = -1
                End If
                If glbSnapShot("idPlanoContasAudesp").Value = 2 Then
                    locUsaClasseEconomica = -1
                End If
                If glbSnapShot("idUtilizaItemOrcamentario").Value = 2 Then
                    locUsaItemOrcamentario = -1
                End If
            End If
            glbSnapShot.Close()

        End If
        'SULM -------------------------------------------------

        On Error GoTo 500

        'no Paraná, controle de despesa por fonte de recursos - Caixa da Saúde
        'permitir informar a fonte de recursos somente a obra vinculada
        'na despesa. Conferir isto.
        loccdAplicacao = 0
        ' Both application codes start at 0. The one taken from the expense can later be replaced
        ' by the code on the ReservaSaldo row.
        loccdAplicacaoDespesa = 0
        ' The code is tried first as a main expense and, if no row is found, as the code of a
        ' secondary expense.
        glbSQL = "SELECT * FROM Despesa WHERE cdDespesa = " & parcdDespesa
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, locPlataformaCP, locINTEGRACP) Then
            Exit Function
        End If

        If locINTEGRACP.EOF Then
            locINTEGRACP.Close()
            ' Here the parameter is matched against the secondary expense's own code, not against
            ' its parent expense.
            glbSQL = "SELECT * FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & parcdDespesa
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, locPlataformaCP, locINTEGRACP) Then
                locINTEGRACP.Close()
                Exit Function
            End If

            If locINTEGRACP.EOF Then
                locINTEGRACP.Close()
                supSMsgBox(String.Format("Despesa não cadastrada no {0}.", "GARMETIX CP"), vbOKOnly + vbExclamation)
                Exit Function
            End If


            ' The UG comes from the secondary expense row, replacing the one from the parameters.
            loccdUnidadeGestora = locINTEGRACP("cdUnidadeGestora").Value
            'SULM ++++++++++++++++++
            If locUsaClasseEconomica Then
                ' The application code is read only when the economic-class flag is on.
                loccdAplicacao = locINTEGRACP("cdAplicacao").Value
                loccdAplicacaoDespesa = locINTEGRACP("cdAplicacao").Value
            End If

            'SULM FIM ==================
            If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
                'Somente Paraná
                If locINTEGRACP("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013 Then
                    ' Paraná rule, applied when the CP movement year is after 2004: a zero funding
                    ' source blocks only when pardtMovimento is before 2013. A funding source
                    ' different from parcdFonteRecurso always blocks.
                    locINTEGRACP.Close()
                    supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa!", vbOKOnly + vbExclamation)
                    Exit Function
                End If
                If locINTEGRACP("cdFonteRecurso").Value <> parcdFonteRecurso Then
                    locINTEGRACP.Close()
                    supSMsgBox(String.Format("Fonte de Recursos diferente da que consta no cadastro da despesa no {0}.", "GARMETIX CP"), vbOKOnly + vbExclamation)
                    Exit Function
                End If
            End If


        Else
            ' Same Paraná checks, here against the main Despesa row.
            If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
                'Somente Paraná
                If locINTEGRACP("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013 Then
                    locINTEGRACP.Close()
                    supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa!", vbOKOnly + vbExclamation)
                    Exit Function
                End If
                If locINTEGRACP("cdFonteRecurso").Value <> parcdFonteRecurso Then
                    locINTEGRACP.Close()
                    supSMsgBox(String.Format("Fonte de Recursos diferente da que consta no cadastro da despesa no {0}.", "GARMETIX CP"), vbOKOnly + vbExclamation)
                    Exit Function
                End If
            End If
            ' A main expense with any DespesaSecundaria child is refused. The user is asked to
            ' import the expenses again.
            glbSQL = "SELECT * FROM DespesaSecundaria WHERE cdDespesa = " & parcdDespesa
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, locPlataformaCP, locrsDespesaSecundaria) Then
                locINTEGRACP.Close()
                Exit Function
            End If
            If Not locrsDespesaSecundaria.EOF Then
                locINTEGRACP.Close()
                locrsDespesaSecundaria.Close()
                supSMsgBox("Despesa desdobrada na Contabilidade, deverão ser importadas a Despesas da Contabilidade novamente!", vbOKOnly + vbExclamation)
                Exit Function
            End If
            locrsDespesaSecundaria.Close()
            ' The UG and the application code come from the main expense row in this branch.
            loccdUnidadeGestora = locINTEGRACP("cdUnidadeGestora").Value
            'SULM ++++++++++++++++++
            If locUsaClasseEconomica Then
                loccdAplicacao = locINTEGRACP("cdAplicacao").Value
                loccdAplicacaoDespesa = locINTEGRACP("cdAplicacao").Value
            End If
            'SULM FIM ==================
        End If


        ' These checks run for both branches against whichever expense row locINTEGRACP holds. The
        ' parameter goes through Val here.
        If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
            'Somente Paraná
            If locINTEGRACP("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013 Then
                locINTEGRACP.Close()
                supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa!", vbOKOnly + vbExclamation)
                Exit Function
            End If

            If locINTEGRACP("cdFonteRecurso").Value <> Val(parcdFonteRecurso) Then
                locINTEGRACP.Close()
                supSMsgBox("Fonte de Recursos difere da fonte de recursos do cadastro da Despesa!", vbOKOnly + vbExclamation)
                Exit Function

            End If
        End If


        'SULM Gravando categoria econômica.
        If locUsaItemOrcamentario Then
            ' Levels 1 and 2 are concatenated as they are, and levels 3 to 7 with two digits each.
            ' Example: 3, 3, 90, 39, 0, 0, 0 gives 339039000000.
            locCategoriaEconomica = locINTEGRACP("cdCategoriaNivel1").Value & locINTEGRACP("cdCategoriaNivel2").Value & Format6(locINTEGRACP("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                    Format6(locINTEGRACP("cdCategoriaNivel4").Value, "00", 0, 0) & Format6(locINTEGRACP("cdCategoriaNivel5").Value, "00", 0, 0) & Format6(locINTEGRACP("cdCategoriaNivel6").Value, "00", 0, 0) & Format6(locINTEGRACP("cdCategoriaNivel7").Value, "00", 0, 0)
            '(BUSCAR o código da conta contáb, a partir do item orçamentário)

            Dim locNivel1 As Short = 0
            Dim locNivel2 As Short = 0
            Dim locNivel3 As Short = 0
            Dim locNivel4 As Short = 0
            Dim locNivel5 As Short = 0
            Dim locNivel6 As Short = 0
            Dim locNivel7 As Short = 0
            Dim locNivel8 As Short = 0

            locidContaContabil = 0
            ' Each Mid call takes a fixed slice of the padded text. For 339039000000 the slices
            ' give 3, 3, 90, 39, 0, 0 and 0 again for levels 1 to 7.
            locNivel1 = Mid(Format6(locCategoriaEconomica, "0000000000", 0, 0), 1, 1)
            locNivel2 = Mid(Format6(locCategoriaEconomica, "0000000000", 0, 0), 2, 1)
            locNivel3 = Mid(Format6(locCategoriaEconomica, "0000000000", 0, 0), 3, 2)
            locNivel4 = Mid(Format6(locCategoriaEconomica, "0000000000", 0, 0), 5, 2)
            locNivel5 = Mid(Format6(locCategoriaEconomica, "0000000000", 0, 0), 7, 2)
            locNivel6 = Mid(Format6(locCategoriaEconomica, "0000000000", 0, 0), 9, 2)
            ' Level 8 has no slice and stays 0.
            locNivel7 = Val(Mid(Format6(locCategoriaEconomica, "0000000000", 0, 0), 11, 2))

            ' The loop starts at the deepest non-zero level among 3 to 8, or at 2, and steps down
            ' to 2. Because locNivel8 is only ever 0, the start is at most 7.
            Dim lociNivel As Short

            ' Alterado 17/05/2021
            ' Buscar contas no CP de Despesas a executar (grupo 19%)
            For lociNivel = If(locNivel8 <> 0, 8, If(locNivel7 <> 0, 7, If(locNivel6 <> 0, 6, If(locNivel5 <> 0, 5, If(locNivel4 <> 0, 4, If(locNivel3 <> 0, 3, 2)))))) To 2 Step -1

                'SULM +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                glbSQL = "SELECT * FROM ContaContabil WHERE idContaContabil = 'A'"
                ' Only analytic accounts ('A') whose group code starts with 1902 are searched. The
                ' group code is cast to text to take that prefix.
                glbSQL = glbSQL & " AND left(cast(cdGrupoContabil as varchar), 4) = '1902'"

                ' All eight levels are compared on each pass. The loop narrows the search by
                ' zeroing levels, not by dropping conditions.
                glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & locNivel1
                glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & locNivel2
                glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & locNivel3
                glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & locNivel4
                glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & locNivel5
                glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & locNivel6
                glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & locNivel7
                glbSQL = glbSQL & " AND cdCategoriaNivel8 = " & locNivel8

                'SULM ----------------------------------------------------------------------------------

                If supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, adLockReadOnly, locPlataformaCP, locrsCPII) Then
                    ' A failed account query ends the function, closing the open expense row
                    ' first.
                    locINTEGRACP.Close()
                    Exit Function
                End If

                ' The first match, at the deepest level still set, wins.
                If Not locrsCPII.EOF Then
                    locidContaContabil = locrsCPII("cdContaContabil").Value

                    locrsCPII.Close()

                    Exit For

                End If

                ' The level just searched is zeroed so that the next pass looks for a more general
                ' account. Example: 3, 3, 90, 39 first searches with level 4 = 39, then with level
                ' 4 = 0 at level 3, then with level 3 = 0 at level 2, where nothing more is
                ' zeroed.
                If lociNivel = 8 Then locNivel8 = 0
                If lociNivel = 7 Then locNivel7 = 0
                If lociNivel = 6 Then locNivel6 = 0
                If lociNivel = 5 Then locNivel5 = 0
                If lociNivel = 4 Then locNivel4 = 0
                If lociNivel = 3 Then locNivel3 = 0

                ' Reached only when the pass found nothing. A successful pass closes the recordset
                ' before leaving the loop.
                locrsCPII.Close()

            Next

            'Verificar se achou conta contabil conforme ordenamento de item.
            If locidContaContabil = 0 Then
                ' No account at any level stops the integration. The message shows the category
                ' text so the account can be registered.
                locINTEGRACP.Close()
                supSMsgBox("Falta cadastramento de conta contábil com item orçamentário correspondente a Natureza da Despesa. " &
                   "Natureza da Despesa: " & locCategoriaEconomica, vbOKOnly + vbExclamation)

                Exit Function
            End If
        End If
        'SULM +++++++++++++++++++++++++++++++++++++++

        locNrEmpenho = " "

        ' These defaults remain for type 1. Type 2 replaces them with the stored empenho number
        ' and year.
        locDtAnoEmpenho = 0

        ' Kept outside this method and used in every key below.
        locTipoProcesso = parTipoProcesso

        ' Launch type 2 requires an empenho already issued for the same pedido.
        If parIdLancamento = 2 Then

            'Verifica o Processo

            glbSQL = "SELECT * FROM MovimentoIntegracaoPedidoLCCP"
            glbSQL = glbSQL & " WHERE nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
            ' Only pedidos already updated (idAtualizacao 1) count, and the year of their
            ' dtmovimento must equal parDtAnoEmpenho.
            glbSQL = glbSQL & " AND idAtualizacao = 1"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdUnidadeGestora
            glbSQL = glbSQL & " AND YEAR(dtmovimento)= " & parDtAnoEmpenho
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adLockReadOnly, glbPlataforma, locINTEGRACAOCP) Then
                Exit Function
            End If
            If locINTEGRACAOCP.EOF Then
                locINTEGRACP.Close()
                locINTEGRACAOCP.Close()
                supSMsgBox(String.Format("Empenho não cadastrado, ou não foi atualizado no {0}.", "GARMETIX CP"), vbOKOnly + vbExclamation)
                Exit Function
            Else
                ' Number and year of the empenho generated for that pedido, used to find it in the
                ' movement database.
                locNrEmpenho = locINTEGRACAOCP("nrEmpenho").Value
                locDtAnoEmpenho = locINTEGRACAOCP("dtAnoEmpenho").Value
                ' A reserve number given by the caller is kept. Only 0 is replaced by the stored
                ' one, and the caller sees the new value.
                If parNrReservaCP = 0 Then parNrReservaCP = locINTEGRACAOCP("nrReservaSaldoCP").Value
            End If
            locINTEGRACAOCP.Close()

            locTipoEmpenho = 0
            ' The empenho type decides which balance formula is used below.
            glbSQL = "SELECT cdTipoEmpenho FROM Empenho"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & loccdUnidadeGestora
            glbSQL = glbSQL & " AND dtAnoEmissao = " & locDtAnoEmpenho
            glbSQL = glbSQL & " AND nrEmpenho = '" & locNrEmpenho & "'"
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, glbPlataforma, locINTEGRACAOCP) Then
                Exit Function
            End If
            If locINTEGRACAOCP.EOF Then
                locINTEGRACP.Close()
                locINTEGRACAOCP.Close()
                supSMsgBox(String.Format("Empenho não cadastrado no {0}.", "GARMETIX CP"), vbOKOnly + vbExclamation)
                Exit Function
            Else
                locTipoEmpenho = locINTEGRACAOCP("cdTipoEmpenho").Value
            End If
            locINTEGRACAOCP.Close()


            'verificar se tem saldo para anulação deste valor.
            locSaldoEmpenho = 0
            ' Example: empenhado 1000, anulado 200, liquidado 300 gives 800 for type 1 with
            ' idLiquidacao 3, and 500 otherwise.
            If locTipoEmpenho = 1 And locLiquidacao = 3 Then 'Anulaçao por Valor
                glbSQL = "SELECT SUM(vlEmpenhado - vlAnulado) as SaldoAnulacao FROM ValoresEmpenho "
            Else
                glbSQL = "SELECT SUM(vlEmpenhado - vlAnulado - vlLiquidado) as SaldoAnulacao FROM ValoresEmpenho "
            End If

            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & loccdUnidadeGestora
            glbSQL = glbSQL & " AND dtAnoEmissao = " & locDtAnoEmpenho
            glbSQL = glbSQL & " AND nrEmpenho = '" & locNrEmpenho & "'"
            '20220318 Inclusao
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"
            ' Only subempenho sequence 0 is summed.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, glbPlataforma, locINTEGRACAOCP) Then
                Exit Function
            End If
            If locINTEGRACAOCP.EOF Then
                locINTEGRACP.Close()
                locINTEGRACAOCP.Close()
                supSMsgBox(String.Format("Empenho não cadastrado no {0}.", "GARMETIX CP"), vbOKOnly + vbExclamation)
                Exit Function
            Else
                ' SUM over no rows gives null, which becomes 0 here, so any positive amount is
                ' then refused.
                locSaldoEmpenho = If(IsNull(locINTEGRACAOCP("SaldoAnulacao").Value), 0, locINTEGRACAOCP("SaldoAnulacao").Value)
            End If

            ' Example: with a balance of 500, an amount of 600 is refused and 500 passes.
            If parVlMovimento > locSaldoEmpenho Then
                locINTEGRACP.Close()
                locINTEGRACAOCP.Close()
                supSMsgBox("Empenho sem saldo para anular este valor!", vbOKOnly + vbExclamation)
                Exit Function
            End If

            locINTEGRACAOCP.Close()

        End If

        'SULM ++++++++++++++++++++++++++++++++++++++++
        If locUsaClasseEconomica Then

            ' Looked up after parNrReservaCP may have been filled for type 2. A matching reserve
            ' row replaces the expense's application code.
            glbSQL = "Select cdAplicacao From ReservaSaldo WHERE cdUnidadeGestora = " & loccdUnidadeGestora
            glbSQL = glbSQL & " AND nrNotaReservaSaldo = " & parNrReservaCP
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, locPlataformaCP) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF Then
                loccdAplicacao = glbSnapShot("cdAplicacao").Value
            End If
            glbSnapShot.Close()

        End If
        'SULM ------------------------------------------

        'Verificar se Despesa já atualizada para a Contabilidade
        glbSQL = "SELECT * FROM MovimentoIntegracaoPedidoLC WHERE idAtualizacao = 1"
        ' Date literals use the #MM/DD/YYYY# form regardless of locale.
        glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " AND idTipoLancamento = " & parIdLancamento
        glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdUnidadeGestora
        ' Only type 2 entries are distinguished by sequence. Type 1 entries for the same key are
        ' treated as one entry.
        If parIdLancamento = 2 Then

            glbSQL = glbSQL & " AND nrSequencia = " & parSEQUENCIA

        End If
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, locPlataformaCP, locrsMovimentoCP) Then
            Exit Function
        End If

        ' An entry with the same key already updated on the accounting side is never written
        ' again.
        If Not locrsMovimentoCP.EOF Then
            locrsMovimentoCP.Close()
            locINTEGRACP.Close()
            supSMsgBox("Pedido de Empenho já atualizado na Contabilidade!", vbOKOnly + vbExclamation)
            Exit Function
        End If
        locrsMovimentoCP.Close()

        ' Only type 1 checks its amount against the reserve.
        If parIdLancamento = 1 Then


            'verificar se reservando um valor maior ao que está sendo estornado no pedido de empenho
            glbSQL = "SELECT SUM(VlReservado) AS ValorEstorno FROM MovimentoIntegracaoPedidoLC"

            ' Sums the reserved amounts of all earlier type 1 pedidos for this expense, process,
            ' UG and reserve, whatever their update state.
            glbSQL = glbSQL & " WHERE idTipoLancamento = " & parIdLancamento
            glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdUnidadeGestora
            glbSQL = glbSQL & " AND nrReservaSaldoCP = " & parNrReservaCP

            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, locPlataformaCP, locrsMovimentoCP) Then
                Exit Function
            End If

            ' An aggregate query normally returns one row even with no matches, so this block runs
            ' in practice and a null sum is treated as 0 below.
            If Not locrsMovimentoCP.EOF Then

                'estornando
                'Pegar valor da reserva

                glbSQL = "SELECT sum(vlMovimento) as ValorReserva FROM MovimentoIntegracaoLC"

                ' The reserve is the sum of type 1 movements in MovimentoIntegracaoLC for the same
                ' expense, process, UG and reserve number. The application code is added to the
                ' match only from VERSAO_AUDESP on.
                glbSQL = glbSQL & " WHERE cdDespesa = " & parcdDespesa
                glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
                glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
                glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                glbSQL = glbSQL & " AND idTipoLancamento = 1"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdUnidadeGestora
                glbSQL = glbSQL & " AND nrReservaSaldoCP = " & parNrReservaCP
                'SULM ++++++++++++++++++++++++
                If locVERSAOATUAL >= VERSAO_AUDESP Then
                    glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacao
                End If
                'SULM
                glbSQL = glbSQL & " AND NOT EXISTS (SELECT * FROM MovimentoIntegracaoLC WHERE idAtualizacao = 1"
                ' The subquery is not tied to the outer rows. If any updated type 2 movement
                ' exists for these keys, every outer row drops out, the sum turns null, and the
                ' error below is shown.
                glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
                glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
                glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                glbSQL = glbSQL & " AND idTipoLancamento = 2"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdUnidadeGestora
                glbSQL = glbSQL & " AND nrReservaSaldoCP = " & parNrReservaCP
                'SULM +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                If locVERSAOATUAL >= VERSAO_AUDESP Then
                    glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacao
                End If
                'SULM --------------------------------------------------------------------
                glbSQL = glbSQL & ")"
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, locPlataformaCP) Then
                    Exit Function
                End If

                ' Both cases end the function with the UG and reserve number shown, so the user
                ' can locate the reserve.
                If glbSnapShot.EOF Then
                    supSMsgBox("Erro na leitura da Reserva de saldo da integração." & vbCr & vbCr & "Unidade Gestora: " & loccdUnidadeGestora & vbCr & "Reserva de Saldo No. " & parNrReservaCP, vbOKOnly + vbExclamation)
                    locrsMovimentoCP.Close()
                    glbSnapShot.Close()
                    Exit Function
                End If

                ' A null sum means no reserve movement matched, including the case where the NOT
                ' EXISTS condition removed every row.
                If IsNull(glbSnapShot("ValorReserva").Value) Then
                    supSMsgBox("Erro na leitura da Reserva de saldo da integração." & vbCr & vbCr & "Unidade Gestora: " & loccdUnidadeGestora & vbCr & "Reserva de Saldo No. " & parNrReservaCP, vbOKOnly + vbExclamation)
                    locrsMovimentoCP.Close()
                    glbSnapShot.Close()
                    Exit Function
                End If

                ' Example: a reserve of 1000 with 700 already recorded and 400 now gives 1100 >
                ' 1000. The message then shows the reserve going negative by -100.
                If If(IsNull(locrsMovimentoCP("ValorEstorno").Value), 0, locrsMovimentoCP("ValorEstorno").Value) + parVlReserva > glbSnapShot("ValorReserva").Value Then
                    supSMsgBox(String.Format("{0} - Valor que está sendo estornado no pedido de empenho supera o valor reservado!", "GARMETIX CP") & _
                        vbCr & vbCr & "Unidade Gestora: " & loccdUnidadeGestora & _
                        vbCr & "Reserva de Saldo No. " & parNrReservaCP & _
                        vbCr & vbCr & "Valor do Estorno (Já gravados): " & _
                        Format6(If(IsNull(locrsMovimentoCP("ValorEstorno").Value), 0, locrsMovimentoCP("ValorEstorno").Value), "#,##0.00", 0, 0) & _
                        vbCr & "Valor do Estorno Atual...........: " & _
                        Format6(parVlReserva, "#,##0.00", 0, 0) & _
                        vbCr & "Valor da Reserva.................: " & _
                        Format6(glbSnapShot("ValorReserva").Value, "#,##0.00", 0, 0) & _
                        vbCr & vbCr & "Valor da Reserva iria ficar negativo em " & _
                        Format6(glbSnapShot("ValorReserva").Value - _
                        (If(IsNull(locrsMovimentoCP("ValorEstorno").Value), 0, locrsMovimentoCP("ValorEstorno").Value) + parVlReserva), "#,##0.00", 0, 0), _
                        vbOKOnly + vbExclamation)
                    locrsMovimentoCP.Close()
                    glbSnapShot.Close()
                    Exit Function
                End If
                locrsMovimentoCP.Close()
                glbSnapShot.Close()

            End If
        End If

        ' New entries are written as pending (0). The checks above used 1 for entries already
        ' taken by the accounting side.
        intnrAtualizacao = 0 ' V5060103 para 0
        'Pegar Versão atualizada da Integração para atualizar a Contabilidade
        AtualizaVersaoIntegracao(RetornaDadosIntegracao(Year(pardtMovimento)))


        'Verificar se Despesa já atualizada para a Contabilidade
        glbSQL = "SELECT * FROM MovimentoIntegracaoPedidoLC WHERE idAtualizacao = " & intnrAtualizacao
        ' Same key as the already-updated check, but looking for a pending row to add to.
        glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " AND idTipoLancamento = " & parIdLancamento
        glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdUnidadeGestora


        If parIdLancamento = 2 Then

            glbSQL = glbSQL & " AND nrSequencia = " & parSEQUENCIA

        End If

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, locPlataformaCP, locrsMovimentoCP) Then
            Exit Function
        End If

        ' Without a pending row an INSERT is built. Otherwise the amounts are added to the
        ' existing row, so several calls on the same day accumulate into one row.
        If locrsMovimentoCP.EOF Then

            glbSQL = "INSERT INTO MovimentoIntegracaoPedidoLC (cdUnidadeGestora, idAtualizacao, idTipoLancamento, "
            glbSQL = glbSQL & "dtAnoProcesso, cdTipoProcesso, nrProcesso, nrModalidade, cdDespesa, "
            glbSQL = glbSQL & "cdFornecedor, dtMovimento, nrPedidoEmpenho, vlMovimento, nmFornecedor, "
            glbSQL = glbSQL & "nrCgcCpf, vlReservado, dtHomologacao, dsMotivoDispensa, dtAnoEmpenho, nrEmpenho, cdFonteRecurso "
            'SULM +++++++++++++++++++++++++++++++++++++++++++
            If locVERSAOATUAL >= VERSAO_AUDESP Then
                glbSQL = glbSQL & ", cdAplicacao"
            End If
            'SULM---------------------------------------------
            glbSQL = glbSQL & ", nrSequencia, dtVencimento, nrPedidoEmpenhoCompl, nrReservaSaldoCP "
            glbSQL = glbSQL & ") "

            glbSQL = glbSQL & "VALUES ("

            ' The values follow the column list in order. cdAplicacao appears in both only under
            ' the same version condition, which keeps them aligned.
            glbSQL = glbSQL & loccdUnidadeGestora
            glbSQL = glbSQL & ", " & intnrAtualizacao
            glbSQL = glbSQL & ", " & parIdLancamento
            glbSQL = glbSQL & ", " & parAnoProcesso
            glbSQL = glbSQL & ", " & locTipoProcesso
            glbSQL = glbSQL & ", " & parNrProcesso
            glbSQL = glbSQL & ", " & parNrModalidade
            glbSQL = glbSQL & ", " & parcdDespesa
            glbSQL = glbSQL & ", " & parCdFornecedor
            ' Dates are written as # literals in month/day/year order.
            glbSQL = glbSQL & ", #" & Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & parnrPedido
            ' Amounts are converted to a decimal point form so the SQL text does not depend on the
            ' regional decimal separator.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)
            ' A blank name is written as a single space. The name is cut to 50 characters and its
            ' quotes doubled inside the double-quoted literal.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(If(Trim(parnmFornecedor) = "", " ", parnmFornecedor), 1, 50)) & Chr(34)
            ' The CPF/CNPJ number passes through fugAjustaCampoSQL as a numeric field.
            glbSQL = glbSQL & ", " & fugAjustaCampoSQL(CStr(ByVal6(parnrCgcCpf)), ACE_Numeric, False)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlReserva)
            glbSQL = glbSQL & ", #" & Format6(parDtHomologacao, "mm/dd/yyyy", 0, 0) & "#"
            ' Appending "" turns a Nothing argument into an empty text before Trim. A blank reason
            ' becomes a single space, cut to 500 characters.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(If(Trim(parDsMotivoDispensa & "") = "", " ", parDsMotivoDispensa), 1, 500)) & Chr(34)
            glbSQL = glbSQL & ", " & locDtAnoEmpenho
            glbSQL = glbSQL & ", '" & locNrEmpenho & "'"
            glbSQL = glbSQL & ", " & parcdFonteRecurso
            'SULM +++++++++++++++++++++++++++++++++++++++++++++++++
            If locVERSAOATUAL >= VERSAO_AUDESP Then
                glbSQL = glbSQL & ", " & loccdAplicacao    '13/02/02 SULM APP
            End If
            'SULM
            glbSQL = glbSQL & ", " & parSEQUENCIA
            glbSQL = glbSQL & ", #" & Format6(parDtVencimento, "mm/dd/yyyy", 0, 0) & "#"
            ' parComplementar is appended without formatting, so it must already be valid SQL
            ' text.
            glbSQL &= ", " & parComplementar
            glbSQL = glbSQL & ", " & parNrReservaCP
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE MovimentoIntegracaoPedidoLC SET "
            ' The UPDATE adds to the stored amounts instead of replacing them, so earlier values
            ' on the same day are kept.
            glbSQL = glbSQL & "vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(parVlMovimento)
            glbSQL = glbSQL & ", vlReservado = vlReservado + " & supConverteNumeroFormatoAmericano(parVlReserva)
            glbSQL = glbSQL & " WHERE idAtualizacao = " & intnrAtualizacao
            glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " AND idTipoLancamento = " & parIdLancamento
            glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdUnidadeGestora

            If parIdLancamento = 2 Then

                glbSQL = glbSQL & " AND nrSequencia = " & parSEQUENCIA

            End If
        End If

        ' Closed before running the write, because glbSQL now holds the INSERT or UPDATE text.
        locrsMovimentoCP.Close()

        ' The INSERT or UPDATE runs through the same helper, here with optimistic locking.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockOptimistic, locPlataformaCP) Then
            Exit Function
        End If


        ' esta parte faltava para gravar na tabela de reserva da contabilidade.

        glbSQL = "SELECT * FROM MovimentoIntegracaoPedidoLCCP WHERE idAtualizacao = " & intnrAtualizacao
        ' The same pending entry is mirrored into the integration database. This key has no launch
        ' type, unlike the one for MovimentoIntegracaoPedidoLC.
        glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdUnidadeGestora
        If parIdLancamento = 2 Then
            glbSQL = glbSQL & " AND nrSequencia = " & parSEQUENCIA
        End If
        ' This read uses glbDatabase and glbPlataforma, not the movement database.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adLockReadOnly, glbPlataforma, locrsMovimentoLCCP) Then
            Exit Function
        End If

        If locrsMovimentoLCCP.EOF Then

            glbSQL = "INSERT INTO MovimentoIntegracaoPedidoLCCP ("
            glbSQL = glbSQL & "cdUnidadeGestora, idAtualizacao, idTipoLancamento, dtAnoProcesso, cdTipoProcesso, "
            glbSQL = glbSQL & "nrProcesso, nrModalidade, cdDespesa, cdFornecedor, dtMovimento, "
            glbSQL = glbSQL & "nrPedidoEmpenho, vlMovimento, nmFornecedor, nrCgcCpf, vlReservado, "
            glbSQL = glbSQL & "dtHomologacao, dsMotivoDispensa, dtAnoEmpenho, nrEmpenho, cdFonteRecurso "
            'SULM +++++++++++++++++++++++++
            If locVERSAOATUAL >= VERSAO_AUDESP Then
                glbSQL = glbSQL & ", cdAplicacao"
            End If
            'SULM
            glbSQL = glbSQL & ", nrSequencia, dtVencimento, nrPedidoEmpenhoCompl, nrReservaSaldoCP "
            ' The administrative process year and number, 0 when the caller omits them, are stored
            ' only in this table.
            glbSQL = glbSQL & ", dtAnoProcessoAdministrativo, nrProcessoAdministrativo"
            glbSQL = glbSQL & ") "

            glbSQL = glbSQL & "VALUES ("

            glbSQL = glbSQL & loccdUnidadeGestora
            glbSQL = glbSQL & ", " & intnrAtualizacao
            glbSQL = glbSQL & ", " & parIdLancamento
            glbSQL = glbSQL & ", " & parAnoProcesso
            glbSQL = glbSQL & ", " & locTipoProcesso
            glbSQL = glbSQL & ", " & parNrProcesso
            glbSQL = glbSQL & ", " & parNrModalidade
            glbSQL = glbSQL & ", " & parcdDespesa
            glbSQL = glbSQL & ", " & parCdFornecedor
            glbSQL = glbSQL & ", #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"

            glbSQL = glbSQL & ", " & parnrPedido
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(If(Trim(parnmFornecedor) = "", " ", parnmFornecedor), 1, 50)) & Chr(34)
            glbSQL = glbSQL & ", " & fugAjustaCampoSQL(CStr(ByVal6(parnrCgcCpf)), ACE_Numeric, False)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlReserva)
            glbSQL = glbSQL & ", #" & Format6(parDtHomologacao, "mm/dd/yyyy", 0, 0) & "#"
            ' Unlike the first insert, the reason is trimmed here without appending "".
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(If(Trim(parDsMotivoDispensa) = "", " ", parDsMotivoDispensa), 1, 500)) & Chr(34)
            glbSQL = glbSQL & ", " & locDtAnoEmpenho
            glbSQL = glbSQL & ", '" & locNrEmpenho & "'"
            glbSQL = glbSQL & ", " & parcdFonteRecurso
            'SULM +++++++++++++++++++++++++++++++++++++++++
            If locVERSAOATUAL >= VERSAO_AUDESP Then
                glbSQL = glbSQL & ", " & loccdAplicacao    '13/02/02 SULM APP
            End If
            'SULM --------------------------------------
            glbSQL = glbSQL & ", " & parSEQUENCIA
            '*garantir atualizacao SQL
            glbSQL = glbSQL & ", #" & Format6(parDtVencimento, "mm/dd/yyyy", 0, 0) & "#"

            glbSQL &= ", " & parComplementar
            glbSQL = glbSQL & ", " & parNrReservaCP
            glbSQL = glbSQL & ", " & parDtAnoProcessoAdministrativo
            glbSQL = glbSQL & ", " & parNrProcessoAdministrativo
            glbSQL = glbSQL & ")"

        Else
            glbSQL = "UPDATE MovimentoIntegracaoPedidoLCCP SET "
            ' Amounts accumulate in the same way as in the first table.
            glbSQL = glbSQL & "vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(parVlMovimento)
            glbSQL = glbSQL & ", vlReservado = vlReservado + " & supConverteNumeroFormatoAmericano(parVlReserva)
            glbSQL = glbSQL & " WHERE idAtualizacao = " & intnrAtualizacao
            glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & loccdUnidadeGestora
            If parIdLancamento = 2 Then
                glbSQL = glbSQL & " AND nrSequencia = " & parSEQUENCIA
            End If
            '13/01/03 SULM
            glbSQL = glbSQL & " AND dtAnoProcessoAdministrativo = " & parDtAnoProcessoAdministrativo
            ' The UPDATE also matches the administrative process fields, which the lookup above
            ' did not use.
            glbSQL = glbSQL & " AND nrProcessoAdministrativo = " & parNrProcessoAdministrativo
        End If

        locrsMovimentoLCCP.Close()

        ' When this write fails, the row in MovimentoIntegracaoPedidoLC written above stays in
        ' place and the function returns 0.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adLockOptimistic, glbPlataforma) Then
            Exit Function
        End If

        ' The expense row opened during validation is released only here, on the success path.
        locINTEGRACP.Close()

        ' Reaching this point means both tables received the pending entry.
        funIntLicitacaoPedido_Ate2012 = -1

        Exit Function


500:

        ' Restores the default mouse pointer before supVerificaErro handles the error.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' A result of 1 makes Resume run the failing statement again. Any other result leaves the
        ' function with its current value, which is 0 on every path before the success assignment.
        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2
                Exit Function


            Case Else

                Exit Function

        End Select

550:

        ' Reached only from errors in the first parameter reads. The translated error is shown and
        ' 0 is returned.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        Exit Function

    End Function

End Module
