' Records a revenue financial-programming operation: one header record in cDados plus one row per
' programmed month in cDadosMes, then writes each month as a MovimentoProgramacaoFinanceira row
' and logs the operation. Callers fill the header through Data, add months with InsereValorMes
' (and may call AjustaArredondamento to force the total), then call Executa, which validates and
' chooses a path by cdTipoMovimentoProgramacao. Type 806 without correction first deletes existing
' rows for the same key, type 812 also posts a movement and runs the accounting engine before and
' after its month rows, and the other types only insert rows. Both containers are state shared by
' every private step, and each loop repositions the monthly cursor from the first row.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class clsProgramacaoFinanceiraReceita
    ''' <summary>
    ''' Field initializers for both containers run before this body, so InicializaContainer finds
    ''' them already allocated.
    ''' </summary>
    Public Sub New()
        Call Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Header container: holds a single record after initialization, and every FieldByName read in
    ''' this class assumes the cursor stays on it.
    ''' </summary>
    Private cDados As New clsContainer
    ''' <summary>
    ''' Per-month rows; empty until InsereValorMes is called, and each row later becomes one
    ''' inserted database record.
    ''' </summary>
    Private cDadosMes As New clsContainer
    ''' <summary>
    ''' Exposes the header so callers can set keys, dates and type before Executa; the monthly rows
    ''' are reachable only through InsereValorMes.
    ''' </summary>
    Public ReadOnly Property Data As clsContainer
        Get
            Data = cDados
        End Get
    End Property
    ''' <summary>
    ''' Walks every month row from the first and inserts each; it stops at the first failed insert
    ''' and returns False without undoing rows this loop already inserted. With no month rows it
    ''' returns True and inserts nothing.
    ''' </summary>
    Private Function funGravaMovimentoProgramacaoMensal() As Boolean
        funGravaMovimentoProgramacaoMensal = False

        cDadosMes.MoveFirst()

        Do While Not cDadosMes.EOF
            If Not funInsereProgramacao() Then
                Exit Function
            End If
            cDadosMes.MoveNext()
        Loop

        funGravaMovimentoProgramacaoMensal = True
    End Function
    Public Sub InicializaContainer()
        ' The guard makes repeated calls harmless: once the header has fields, neither container
        ' gets its fields added again and no second header record is created.
        If cDados.FieldCount <= 0 Then
            cDados.AddField("cdUnidadeGestora", enuContainerDataType.dtInteger)
            cDados.AddField("nrSequencia", enuContainerDataType.dtInteger)
            cDados.AddField("cdReceita", enuContainerDataType.dtInteger)
            cDados.AddField("dtMesMovimento", enuContainerDataType.dtInteger)
            cDados.AddField("dtMovimento", enuContainerDataType.dtDate)
            cDados.AddField("cdHistoricoSistema", enuContainerDataType.dtInteger)
            cDados.AddField("idReceitaDedutora", enuContainerDataType.dtInteger)
            cDados.AddField("cdTipoMovimentoProgramacao", enuContainerDataType.dtInteger)
            cDados.AddField("vlMovimentoTotal", enuContainerDataType.dtCurrency)
            cDados.AddField("cdFonteRecurso", enuContainerDataType.dtInteger)
            cDados.AddField("cdAplicacao", enuContainerDataType.dtInteger)
            cDados.AddField("idCorrecao", enuContainerDataType.dtInteger)
            ' Creates the single header record at once so callers can assign fields through Data
            ' without inserting first.
            cDados.Insert()

            cDadosMes.AddField("dtMesProgramacao", enuContainerDataType.dtInteger)
            cDadosMes.AddField("vlMovimento", enuContainerDataType.dtCurrency)
            cDadosMes.AddField("idRealocacaoDiminutiva", enuContainerDataType.dtInteger)
        End If
    End Sub
    ''' <summary>
    ''' Moves the rounding difference onto the first month with a nonzero value and forces the
    ''' header total to parValorTotal. Example: months 0.00, 33.33, 33.33, 33.33 give a total of
    ''' 99.99; with parValorTotal 100.00 the second row becomes 33.34 and the total 100.00.
    ''' </summary>
    Public Sub AjustaArredondamento(parValorTotal As Decimal)
        cDadosMes.MoveFirst()

        Do While cDadosMes.FieldByName("vlMovimento").AsCurrency = 0
            cDadosMes.MoveNext()
        Loop

        cDadosMes.FieldByName("vlMovimento").AsCurrency += parValorTotal - cDados.FieldByName("vlMovimentoTotal").AsCurrency
        cDados.FieldByName("vlMovimentoTotal").AsCurrency = parValorTotal
    End Sub
    ''' <summary>
    ''' Each call appends a month row, but only rows with parRealocacaoValor = 0 add to
    ''' vlMovimentoTotal. Example: (1, 100, 0) then (2, 40, 1) leaves the total at 100 while both
    ''' rows are stored; in a type 812 operation the second row is later written as 813.
    ''' </summary>
    Public Function InsereValorMes(parMesProgramacao As Short, parValorMes As Decimal, parRealocacaoValor As Short)
        cDadosMes.Insert()

        cDadosMes.FieldByName("dtMesProgramacao").AsInteger = parMesProgramacao
        cDadosMes.FieldByName("vlMovimento").AsCurrency = parValorMes
        cDadosMes.FieldByName("idRealocacaoDiminutiva").AsInteger = parRealocacaoValor
        If parRealocacaoValor = 0 Then
            cDados.FieldByName("vlMovimentoTotal").AsCurrency += parValorMes
        End If

    End Function
    ''' <summary>
    ''' Returns False with a message at the first failed rule, in this order: history code, type
    ''' present, type among 806 to 813, nonzero header total, enough balance per month for types
    ''' 807, 809, 810 and 813, no negative month, nonzero sum of months. When the balance query
    ''' itself fails it returns False without setting parMensagemErro.
    ''' </summary>
    Private Function funValidaProgramacao(ByRef parMensagemErro As String) As Boolean
        funValidaProgramacao = False

        If cDados.FieldByName("cdHistoricoSistema").AsInteger = 0 Then
            parMensagemErro = "Não foi informado o valor do cdHistoricoSistema."
            Exit Function
        End If

        If cDados.FieldByName("cdTipoMovimentoProgramacao").AsInteger = 0 Then
            parMensagemErro = "Não foi informado o valor do cdTipoMovimentoProgramacao."
            Exit Function
        End If

        If Not InInt(cDados.FieldByName("cdTipoMovimentoProgramacao").AsInteger, "806,807,808,809,810,811,812,813") Then
            parMensagemErro = "Tipo de movimentação inválido."
            Exit Function
        End If

        If cDados.FieldByName("vlMovimentoTotal").AsCurrency = 0 Then
            parMensagemErro = "Não foi informado o valor da Programação Financeira."
            Exit Function
        End If

        Dim strSQL As String = ""

        Dim rsRecordSet As New RecordSetFinanceira
        Dim vlSaldoProgramacao As Decimal

        ' Only these four types are checked against the available balance; 806, 808, 811 and 812
        ' skip the query.
        If InInt(cDados.FieldByName("cdTipoMovimentoProgramacao").AsInteger, "807,810,809,813") Then
            cDadosMes.MoveFirst()
            Do While Not cDadosMes.EOF

                strSQL = "SELECT SUM(vlSaldo) vlSaldo"
                strSQL = strSQL & "  FROM DATAVIEW_SALDO_PROGRAMACAO_FINANCEIRA"
                strSQL = strSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                strSQL = strSQL & "   AND cdReceita = " & cDados.FieldByName("cdReceita").AsInteger
                ' The movement month caps which movements count toward the balance, so movements
                ' recorded in later months are ignored.
                strSQL = strSQL & "   AND dtMesMovimento <= " & cDados.FieldByName("dtMesMovimento").AsInteger

                ' When the programmed month equals the movement month the balance is summed over
                ' all programmed months up to it; otherwise only that exact month counts. Example:
                ' header month 3 with a row for month 3 sums months 1 to 3, while a row for month
                ' 5 sums month 5 alone.
                If cDadosMes.FieldByName("dtMesProgramacao").AsInteger = cDados.FieldByName("dtMesMovimento").AsInteger Then
                    strSQL = strSQL & "   AND dtMesProgramacao <= " & cDadosMes.FieldByName("dtMesProgramacao").AsInteger
                Else
                    strSQL = strSQL & "   AND dtMesProgramacao  = " & cDadosMes.FieldByName("dtMesProgramacao").AsInteger
                End If

                ' Executa sets idReceitaDedutora before validation, so the balance of deducting
                ' revenue is kept apart from that of ordinary revenue.
                strSQL = strSQL & "   AND idReceitaDedutora = " & cDados.FieldByName("idReceitaDedutora").AsInteger

                rsRecordSet.setSQL(strSQL, enuBancoFinanceira.enuFinanceiro)
                If Not rsRecordSet.Exec Then
                    rsRecordSet = Nothing
                    Exit Function
                End If

                If Not rsRecordSet.EOF Then
                    ' SQL SUM over no matching rows yields NULL, which is read here as a zero
                    ' balance.
                    vlSaldoProgramacao = IIf(IsNull(rsRecordSet("vlSaldo")), 0, rsRecordSet("vlSaldo"))
                End If

                ' Example: a balance of 300.00 against a month value of 350.00 gives -50.00, so
                ' the operation is refused and the message names that month.
                If vlSaldoProgramacao - cDadosMes.FieldByName("vlMovimento").AsCurrency < 0 Then
                    parMensagemErro = "Operação não permitida, no mês de '" & Trim(funMesExtenso(cDadosMes.FieldByName("dtMesProgramacao").AsInteger)) & "' o saldo de programação financeira (" & VB6Methods.Format6(vlSaldoProgramacao, "###,###,###,##0.00", 0, 0) & ") é insuficiente!"
                    Exit Function
                End If

                cDadosMes.MoveNext()
            Loop
        End If

        ' This sum covers every month row, including reallocation rows left out of
        ' vlMovimentoTotal, so it can differ from the header total.
        Dim vlValorTotal As Decimal = 0

        cDadosMes.MoveFirst()
        Do While Not cDadosMes.EOF
            vlValorTotal = vlValorTotal + cDadosMes.FieldByName("vlMovimento").AsCurrency
            ' A single negative month rejects the whole operation even when the overall sum stays
            ' positive.
            If cDadosMes.FieldByName("vlMovimento").AsCurrency < 0 Then
                parMensagemErro = "O valor da programação financeira da receita " & cDados.FieldByName("cdReceita").AsInteger & " no mês de '" & Trim(funMesExtenso(cDadosMes.FieldByName("dtMesProgramacao").AsInteger)) & "' está menor do que zero."
                Exit Function
            End If
            cDadosMes.MoveNext()
        Loop

        If vlValorTotal = 0 Then
            parMensagemErro = "Não foi informado valor para a Programação Financeira."
            Exit Function
        End If

        funValidaProgramacao = True

    End Function
    ''' <summary>
    ''' Writes the current month row, combined with header fields, as one
    ''' MovimentoProgramacaoFinanceira record; the cursor position on cDadosMes decides which month
    ''' is written. Returns False, the default, when Executar fails.
    ''' </summary>
    Private Function funInsereProgramacao() As Boolean
        Dim cDB As New clsContainerDB
        cDB.Inicializar("MovimentoProgramacaoFinanceira", enuBancoFinanceira.enuFinanceiro)
        cDB.Servico = enumContainerDBServico.enuInsert
        cDB.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        ' A new programming sequence number is fetched for each inserted row, so every month gets
        ' its own.
        cDB.Data.FieldByName("nrSequenciaProgramacao").AsInteger = fugObterProximaNumeracao(enumProximaNumeracao.numProgramacaoFinanceira, 0, -1)
        ' For type 812 this reads the nrSequencia that funGravaMovimento stored just before,
        ' linking the month rows to that movement.
        cDB.Data.FieldByName("nrSequencia").AsInteger = cDados.FieldByName("nrsequencia").AsInteger
        cDB.Data.FieldByName("cdReceita").AsInteger = cDados.FieldByName("cdReceita").AsInteger
        cDB.Data.FieldByName("dtMesMovimento").AsInteger = cDados.FieldByName("dtMesMovimento").AsInteger
        cDB.Data.FieldByName("dtMesProgramacao").AsInteger = cDadosMes.FieldByName("dtMesProgramacao").AsInteger
        cDB.Data.FieldByName("vlMovimento").AsCurrency = cDadosMes.FieldByName("vlMovimento").AsCurrency
        cDB.Data.FieldByName("idReceitaDedutora").AsInteger = cDados.FieldByName("idReceitaDedutora").AsInteger

        ' Type 812 is split per row: rows added with idRealocacaoDiminutiva 0 are stored as 812
        ' and all others as 813.
        If cDados.FieldByName("cdTipoMovimentoProgramacao").AsInteger <> 812 Then
            cDB.Data.FieldByName("cdTipoMovimentoProgramacao").AsInteger = cDados.FieldByName("cdTipoMovimentoProgramacao").AsInteger
        Else
            cDB.Data.FieldByName("cdTipoMovimentoProgramacao").AsInteger = IIf(cDadosMes.FieldByName("idRealocacaoDiminutiva").AsInteger = 0, 812, 813)
        End If

        If cDB.Executar() Then
            funInsereProgramacao = True
        End If

    End Function

    ''' <summary>
    ''' Independent of this instance's containers: copies one row from parDados, always stores type
    ''' 807, and returns False if the insert fails.
    ''' </summary>
    Public Function funInsereEstornoProgramacao(parDados As clsContainer) As Boolean
        Dim cDB As New clsContainerDB
        cDB.Inicializar("MovimentoProgramacaoFinanceira", enuBancoFinanceira.enuFinanceiro)
        cDB.Servico = enumContainerDBServico.enuInsert
        cDB.Data.FieldByName("cdUnidadeGestora").AsInteger = parDados.FieldByName("cdUnidadeGestora").AsInteger
        cDB.Data.FieldByName("nrSequenciaProgramacao").AsInteger = fugObterProximaNumeracao(enumProximaNumeracao.numProgramacaoFinanceira, 0, -1)
        cDB.Data.FieldByName("nrSequencia").AsInteger = parDados.FieldByName("nrsequencia").AsInteger
        cDB.Data.FieldByName("cdReceita").AsInteger = parDados.FieldByName("cdReceita").AsInteger
        cDB.Data.FieldByName("dtMesMovimento").AsInteger = parDados.FieldByName("dtMesMovimento").AsInteger
        cDB.Data.FieldByName("dtMesProgramacao").AsInteger = parDados.FieldByName("dtMesProgramacao").AsInteger
        cDB.Data.FieldByName("vlMovimento").AsCurrency = parDados.FieldByName("vlMovimento").AsCurrency
        cDB.Data.FieldByName("idReceitaDedutora").AsInteger = parDados.FieldByName("idReceitaDedutora").AsInteger
        cDB.Data.FieldByName("cdTipoMovimentoProgramacao").AsInteger = 807

        If Not cDB.Executar() Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Deletes rows whose key fields match the header values; by default the key is
    ''' cdUnidadeGestora and nrSequencia, and a caller may pass another comma-separated field list.
    ''' </summary>
    Public Function ExcluiProgramacao(Optional parCamposChave As String = "") As Boolean
        Dim cDB As New clsContainerDB
        cDB.Servico = enumContainerDBServico.enuDelete
        cDB.Inicializar("MovimentoProgramacaoFinanceira", enuBancoFinanceira.enuFinanceiro)
        If parCamposChave = "" Then
            cDB.CamposChave = "cdUnidadeGestora,nrSequencia"
        Else
            cDB.CamposChave = parCamposChave
        End If
        ' Key values come from the header record, so the header must already be filled when this
        ' runs.
        cDB.Data.LoadRecordFromContainer(cDados)

        If cDB.Executar() Then
            ExcluiProgramacao = True
        End If
    End Function
    ''' <summary>
    ''' Posts a movement for the header total, using parTipoMovimento also as the standard and
    ''' system history codes. On success it hands back the fact-control number through
    ''' parnrControleFatoContabil and stores the new nrSequencia in the header, where later steps
    ''' read it.
    ''' </summary>
    Private Function funGravaMovimento(parElemento As enumEngrenagem, parTipoMovimento As Short, ByRef parnrControleFatoContabil As String) As Boolean
        Dim objMovimento As New clsMovimento
        objMovimento.DescricaoLog = "Classe Programação Financeira"
        objMovimento.InicializaContainer()
        objMovimento.Data("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
        objMovimento.Data("cdReceita").AsInteger = cDados.FieldByName("cdReceita").AsInteger
        objMovimento.Data("cdTipoMovimento").AsInteger = parTipoMovimento
        objMovimento.Data("vlMovimento").AsCurrency = cDados.FieldByName("vlMovimentoTotal").AsCurrency
        objMovimento.Data("cdHistoricoPadrao").AsInteger = parTipoMovimento
        objMovimento.Data("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        objMovimento.Data("cdHistoricoSistema").AsInteger = parTipoMovimento

        objMovimento.Data("cdFonteRecurso").AsInteger = cDados.FieldByName("cdFonteRecurso").AsInteger
        objMovimento.Data("cdAplicacao").AsInteger = cDados.FieldByName("cdAplicacao").AsInteger

        objMovimento.Data("cdUsuario").AsInteger = glbcdUsuarioAutentica
        objMovimento.Data("idFatoContabil").AsInteger = parElemento
        If Not objMovimento.Executar() Then
            objMovimento = Nothing
            Exit Function
        End If

        parnrControleFatoContabil = objMovimento.Data("nrControleFatoContabil").AsString
        cDados.FieldByName("nrSequencia").AsInteger = objMovimento.Data("nrSequencia").AsInteger
        objMovimento = Nothing

        funGravaMovimento = True
    End Function

    ''' <summary>
    ''' Runs the accounting engine for the header total, tying it to the movement through
    ''' nrSequenciaSistema and the fact-control number; the result of Executar is returned directly
    ''' and the message and flag arguments are not read afterwards.
    ''' </summary>
    Private Function funChamaEngrenagem(parEvento As enumEngrenagem, parnrControleFatoContabil As String) As Boolean
        Dim objEngrenagem As New clsEngrenagemContabil

        objEngrenagem.InicializaContainer()
        objEngrenagem.Evento = parEvento

        objEngrenagem.CarregaCamposReceitaDespesa(2, cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("cdReceita").AsInteger, 0, False)

        objEngrenagem.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        objEngrenagem.Data.FieldByName("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
        objEngrenagem.Data.FieldByName("vlMovimento").AsCurrency = cDados.FieldByName("vlMovimentoTotal").AsCurrency
        objEngrenagem.Data.FieldByName("nrSequenciaSistema").AsInteger = cDados.FieldByName("nrSequencia").AsInteger
        objEngrenagem.Data.FieldByName("idFuncionalidade").AsInteger = parEvento
        objEngrenagem.Data.FieldByName("nrControleFatoContabil").AsInteger = parnrControleFatoContabil

        Dim strMensagem = ""
        Dim IdentificadorConciliacao As Boolean = False
        Dim ExibeMovimentosConciliacao As Boolean = False
        Dim cnpjST As String = ""

        funChamaEngrenagem = objEngrenagem.Executar(strMensagem, IdentificadorConciliacao, ExibeMovimentosConciliacao, cnpjST, Nothing)
    End Function
    ''' <summary>
    ''' Deducting revenue (idReceitaDedutora = 1) uses movement type 730 with the matching engine
    ''' element; any other value uses 728.
    ''' </summary>
    Private Function funIncluiMovimentoRealocacao() As Boolean
        Dim shortTipoMovimento As Short
        shortTipoMovimento = IIf(cDados.FieldByName("idReceitaDedutora").AsInteger = 1, 730, 728)
        Dim enumElemento As enumEngrenagem = IIf(shortTipoMovimento = 730, enumEngrenagem.RealocaReceitaDedutora, enumEngrenagem.RealocaReceitaOriginal)
        Dim strnrControleFatoContabil As String = ""


        ' Order matters: the movement must exist first because it supplies nrSequencia for the
        ' month rows and the fact-control number for the engine call.
        If Not funGravaMovimento(enumElemento, shortTipoMovimento, strnrControleFatoContabil) Then
            Exit Function
        End If

        If Not funGravaMovimentoProgramacaoMensal() Then
            Exit Function
        End If


        If Not funChamaEngrenagem(enumElemento, strnrControleFatoContabil) Then
            Exit Function
        End If

        funIncluiMovimentoRealocacao = True

    End Function

    ''' <summary>
    ''' Entry point once the header and months are filled. Returns True at once when
    ''' glbUsaProgramacaoFinanceira is off, without validating or writing anything.
    ''' </summary>
    Public Function Executa(ByRef parMensagemErro As String) As Boolean

        If Not glbUsaProgramacaoFinanceira Then
            Executa = True
            Exit Function
        End If

        ' The flag becomes 1 whenever the history code maps to a nonzero deduction id, else 0; it
        ' must be set before validation because the balance query filters by it.
        cDados.FieldByName("idReceitaDedutora").AsInteger = IIf(fugRetornaIdDeducaoReceita(cDados.FieldByName("cdHistoricoSistema").AsInteger) = 0, 0, 1)

        If Not funValidaProgramacao(parMensagemErro) Then Exit Function

        ' Type 806 without correction replaces: earlier rows with the same key are deleted, then
        ' the months are inserted. With idCorrecao nonzero, 806 falls to the plain insert branch
        ' below.
        If cDados.FieldByName("cdTipoMovimentoProgramacao").AsInteger = 806 _
        And cDados.FieldByName("idCorrecao").AsInteger = 0 Then
            If Not ExcluiProgramacao("") Then
                Exit Function
            End If
            If Not funGravaMovimentoProgramacaoMensal() Then Exit Function
        ElseIf cDados.FieldByName("cdTipoMovimentoProgramacao").AsInteger = 812 Then
            If Not funIncluiMovimentoRealocacao() Then
                Exit Function
            End If
        Else
            If Not funGravaMovimentoProgramacaoMensal() Then Exit Function
        End If

        glbFuncao = "Classe Programação Financeira"
        ' Only the log text differs for type 807; a log entry is written for every type that
        ' reaches this point.
        If cDados.FieldByName("cdTipoMovimentoProgramacao").AsInteger = 807 Then
            glbServico = "Estorno Programação Receita UG: (" & cDados.FieldByName("cdUnidadeGestora").AsInteger & ") Receita.:" & cDados.FieldByName("cdReceita").AsInteger & " Valor:" & VB6Methods.Format6(cDados.FieldByName("vlMovimentoTotal").AsCurrency, "###,###,###,##0.00", 0, 0)
        Else
            glbServico = "Programação Receita UG: (" & cDados.FieldByName("cdUnidadeGestora").AsInteger & ") Receita.:" & cDados.FieldByName("cdReceita").AsInteger & " Valor:" & VB6Methods.Format6(cDados.FieldByName("vlMovimentoTotal").AsCurrency, "###,###,###,##0.00", 0, 0)
        End If
        ' A log failure returns False even though the programming rows were already written.
        If Not funIncluiLog(cDados.FieldByName("dtMovimento").AsDate, glbFuncao, glbServico, "A") Then
            parMensagemErro = "Erro na gravação do LOG"
            Exit Function
        End If

        Executa = True
    End Function

    ''' <summary>
    ''' Called only from the constructor, to prepare both containers before any caller uses Data.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        Call InicializaContainer()


    End Sub

End Class
