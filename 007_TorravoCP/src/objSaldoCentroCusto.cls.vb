' Accumulates monthly amounts for a cost center in the SaldoCentroCusto table, keyed by cost
' center and month. A caller fills the key and the four amounts through the properties, then calls
' funAtualizaRegistro_SaldoCentroCusto. That method validates the values and asks
' funLeRegistroInterno_SaldoCentroCusto whether the row exists. It then either inserts the row or
' adds the amounts to the stored ones. Both methods share locSQL and the field values, and the
' read sets ExisteRegistro, which picks the statement; after a logged write the fields are cleared
' for the next call.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUMULTUS
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports VisualBasic6_Support

Public Class objSaldoCentroCusto

    ''' <summary>
    ''' Recordset opened by the read only to test whether the key row exists, and closed before the
    ''' read returns.
    ''' </summary>
    Dim snpClasse As DAORecordset
    ''' <summary>
    ''' Holds Err.Number captured in the read's error handler, so the number survives the following
    ''' On Error Resume Next, which clears Err.
    ''' </summary>
    Dim c_var_Erro As Object
    Dim log_clsSaldoCentroCusto As objSaldoCentroCusto
    Dim locAlterou As Boolean
    ''' <summary>
    ''' Shared SQL buffer: the read overwrites it with its SELECT, so the write must build its own
    ''' statement only after the read has run.
    ''' </summary>
    Dim locSQL As String = ""

    ''' <summary>
    ''' Set by the read; True picks UPDATE and False picks INSERT.
    ''' </summary>
    Dim c_bol_ExisteRegistro As Boolean

    Dim c_lng_cdCentroCusto As Integer
    ''' <summary>
    ''' Month number, 1 to 12, within the key; no year is stored alongside it.
    ''' </summary>
    Dim c_int_dtMesMovimento As Short
    ''' <summary>
    ''' On update, the four amounts are deltas: they are added to the stored values, not written
    ''' over them.
    ''' </summary>
    Dim c_cur_vlEmpenhado As Decimal
    Dim c_cur_vlReservado As Decimal
    Dim c_cur_vlLiquidado As Decimal
    Dim c_cur_vlPago As Decimal
    '------------------------------------------------------------------------------------------------------------
    Public Property ExisteRegistro() As Boolean
        '-------------------------------------------
        Get
            ExisteRegistro = c_bol_ExisteRegistro
        End Get
        Set(ByVal vNewValue As Boolean)
            c_bol_ExisteRegistro = vNewValue
        End Set
    End Property
    Public Property cdCentroCusto() As Integer
        '-------------------------------------------
        Get
            cdCentroCusto = c_lng_cdCentroCusto
        End Get
        Set(ByVal vNewValue As Integer)
            c_lng_cdCentroCusto = vNewValue
        End Set
    End Property
    Public Property dtMesMovimento() As Short
        '-------------------------------------------
        Get
            dtMesMovimento = c_int_dtMesMovimento
        End Get
        Set(ByVal vNewValue As Short)
            c_int_dtMesMovimento = vNewValue
        End Set
    End Property
    Public Property vlEmpenhado() As Decimal
        '-------------------------------------------
        Get
            vlEmpenhado = c_cur_vlEmpenhado
        End Get
        Set(ByVal vNewValue As Decimal)
            c_cur_vlEmpenhado = vNewValue
        End Set
    End Property
    Public Property vlReservado() As Decimal
        '-------------------------------------------
        Get
            vlReservado = c_cur_vlReservado
        End Get
        Set(ByVal vNewValue As Decimal)
            c_cur_vlReservado = vNewValue
        End Set
    End Property
    Public Property vlLiquidado() As Decimal
        '-------------------------------------------
        Get
            vlLiquidado = c_cur_vlLiquidado
        End Get
        Set(ByVal vNewValue As Decimal)
            c_cur_vlLiquidado = vNewValue
        End Set
    End Property

    Public Property vlPago() As Decimal
        '-------------------------------------------
        Get
            vlPago = c_cur_vlPago
        End Get
        Set(ByVal vNewValue As Decimal)
            c_cur_vlPago = vNewValue
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------

    Public Function funAtualizaRegistro_SaldoCentroCusto(ByVal parNmFuncionalidadeLOG As String, ByVal pardtMovimento As Date, ByVal parcdFuncionalidade As enuFormulario) As Boolean
        '-------------------------------------------------------------------------------
        Try

            ' Checks run in this order: key, month range, amounts. Each one reports through
            ' sugRepassaMensagemExcecao. The parameters are used only for the log entry.
            If c_lng_cdCentroCusto = 0 Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O campo cdCentroCusto é obrigatório (funAtualizaRegistro_SaldoCentroCusto)!")
            End If

            If c_int_dtMesMovimento = 0 Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O campo dtMesMovimento é obrigatório (funAtualizaRegistro_SaldoCentroCusto)!")
            End If

            ' Only the upper bound is tested here, since zero is caught above; for example, 13 is
            ' reported and 12 passes.
            If c_int_dtMesMovimento > 12 Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O campo dtMesMovimento deve estar no intervalo de 1 à 12 e foi fornecido como " & c_int_dtMesMovimento & " (funAtualizaRegistro_SaldoCentroCusto)!")
            End If

            ' At least one amount must be non-zero; for example, with only vlReservado = 10 the
            ' check passes and the other three are inserted or added as 0.
            If c_cur_vlEmpenhado = 0 And c_cur_vlReservado = 0 And c_cur_vlLiquidado = 0 And c_cur_vlPago = 0 Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi repassado nenhum valor para ser atualizado (funAtualizaRegistro_SaldoCentroCusto)!")
            End If

            ' The read repeats the key checks, fills ExisteRegistro and overwrites locSQL; it
            ' returns False after showing a message when its own validation or query fails.
            If Not funLeRegistroInterno_SaldoCentroCusto() Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Erro na leitura da tabela SaldoCentroCusto (funAtualizaRegistro_SaldoCentroCusto)!")
            End If

            ' No row exists for this key and month, so one is inserted with the amounts as given.
            If Not c_bol_ExisteRegistro Then

                'Mont SQL
                locSQL = "INSERT INTO SaldoCentroCusto ("
                locSQL &= " cdCentroCusto , "
                locSQL &= " dtMesMovimento , "
                locSQL &= " vlEmpenhado , "
                locSQL &= " vlReservado , "
                locSQL &= " vlLiquidado , "
                locSQL &= " vlPago "
                locSQL &= ") VALUES ("
                locSQL &= c_lng_cdCentroCusto & " , "
                locSQL &= c_int_dtMesMovimento & " , "
                ' Each amount goes through supConverteNumeroFormatoAmericano before being
                ' concatenated into the statement text.
                locSQL &= supConverteNumeroFormatoAmericano(c_cur_vlEmpenhado) & " , "
                locSQL &= supConverteNumeroFormatoAmericano(c_cur_vlReservado) & " , "
                locSQL &= supConverteNumeroFormatoAmericano(c_cur_vlLiquidado) & " , "
                locSQL &= supConverteNumeroFormatoAmericano(c_cur_vlPago) & " "
                locSQL &= ")"

            Else

                'Mont SQL
                locSQL = "UPDATE SaldoCentroCusto"
                locSQL &= " SET"
                ' Adds to the stored value; for example, a stored vlPago of 100 and a vlPago of 25
                ' here give 125, while zero amounts leave their columns unchanged.
                locSQL &= " vlEmpenhado = vlEmpenhado + " & supConverteNumeroFormatoAmericano(c_cur_vlEmpenhado) & ","
                locSQL &= " vlReservado = vlReservado + " & supConverteNumeroFormatoAmericano(c_cur_vlReservado) & ","
                locSQL &= " vlLiquidado = vlLiquidado + " & supConverteNumeroFormatoAmericano(c_cur_vlLiquidado) & ","
                locSQL &= " vlPago = vlPago + " & supConverteNumeroFormatoAmericano(c_cur_vlPago)
                locSQL &= " WHERE "
                locSQL &= " cdCentroCusto = " & c_lng_cdCentroCusto & " AND "
                locSQL &= " dtMesMovimento = " & c_int_dtMesMovimento & "  "

            End If

            'Executar SQL 
            If Not supExecutaSQL(locSQL, 0, glbDatabaseMvtoODBC) Then
                ' A failed statement is reported through the database-error handler.
                TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
            End If

            'Gravar LOG 
            glbServico = If(c_bol_ExisteRegistro, "Atualização", "Inclusão") & " SaldoCentroCusto: "
            ' The log text names the action, taken from ExisteRegistro, and the key, but not the
            ' amounts.
            glbServico = glbServico & " cdCentroCusto: " & c_lng_cdCentroCusto
            glbServico = glbServico & " dtMesMovimento: " & c_int_dtMesMovimento

            ' If logging fails the function returns False and the fields keep their values,
            ' because the reset below is skipped.
            If Not funIncluiLog(pardtMovimento, parNmFuncionalidadeLOG, glbServico, "A", parcdFuncionalidade) Then
                funAtualizaRegistro_SaldoCentroCusto = False
                Exit Function
            End If

            'LIMPA VARIÁVEIS 
            c_lng_cdCentroCusto = 0
            ' Clearing matters because amounts are added: a second call without new values stops
            ' at the key check rather than adding the same deltas again.
            c_int_dtMesMovimento = 0
            c_cur_vlEmpenhado = 0
            c_cur_vlReservado = 0
            c_cur_vlLiquidado = 0
            c_cur_vlPago = 0

            ' Goes through the property, which has the same effect as setting the field.
            ExisteRegistro = False

            funAtualizaRegistro_SaldoCentroCusto = True

        Catch e As Exception
            ' Any exception in the block is passed to sugRepassaMensagemExcecao; the return value
            ' stays False unless the True assignment was reached.
            TratamentoExcecoes.sugRepassaMensagemExcecao(e)
        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------

    Private Function funLeRegistroInterno_SaldoCentroCusto() As Boolean
        '-----------------------------------------------------------------
        On Error GoTo TrataErro

        ' A validation failure here restores the default pointer, rolls back an open transaction
        ' and calls supSubLiberaGravacao, then shows a message and returns False.
        If c_lng_cdCentroCusto = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo cdCentroCusto é obrigatório (funLeRegistroInterno_SaldoCentroCusto)!", 16)
            Exit Function
        End If

        If c_int_dtMesMovimento = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo dtMesMovimento é obrigatório (funLeRegistroInterno_SaldoCentroCusto)!", 16)
            Exit Function
        End If

        locSQL = "SELECT * "
        locSQL &= " FROM SaldoCentroCusto"
        locSQL &= " WHERE "
        locSQL &= " cdCentroCusto = " & c_lng_cdCentroCusto & " AND "
        locSQL &= " dtMesMovimento = " & c_int_dtMesMovimento & "  "

        ' Opens a Dynaset on the key, with an option value that differs when a transaction is
        ' open; on failure, supSubLiberaGravacao runs even without a transaction and the function
        ' returns False.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpClasse) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSubLiberaGravacao()
            Exit Function
        End If

        ' Any row at all means the key exists, and EOF right after opening means none does.
        If Not snpClasse.EOF Then
            ExisteRegistro = True
        Else
            ExisteRegistro = False
        End If

        ' The recordset is needed only for the existence test.
        snpClasse.Close()

        funLeRegistroInterno_SaldoCentroCusto = True

        Exit Function

TrataErro:

        ' Error path: the number is captured first, then Resume Next keeps the rollback, the
        ' message and the close from looping back into the handler; the function returns False.
        c_var_Erro = Err.Number

        On Error Resume Next
        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If

        supSMsgBox("O seguinte erro aconteceu na Function: funLeRegistroInterno_SaldoCentroCusto" & vbNewLine & vbNewLine & _
                 "Parâmetro(s) da Function:" & vbNewLine & _
                 "cdCentroCusto = " & c_lng_cdCentroCusto & vbNewLine & _
                 "dtMesMovimento = " & c_int_dtMesMovimento & vbNewLine & vbNewLine & _
                 supRetornaErroTraduzido(c_var_Erro, True), 16)

        On Error Resume Next
        ' Closes the recordset in case the error struck while it was open; errors from one that is
        ' already closed or never opened are ignored.
        snpClasse.Close()

    End Function

End Class
