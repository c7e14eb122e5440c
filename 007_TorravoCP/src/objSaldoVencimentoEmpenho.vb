' Keeps one balance row per commitment maturity key in the SaldoVencimentoEmpenho table. The
' caller sets the key fields and the debit and credit amounts through the properties, then calls
' funAtualizaRegistro_SaldoVencimentoEmpenho. That method first calls the private lookup to learn
' whether the row exists. It then issues an INSERT with the amounts as given, or an UPDATE that
' adds them to the stored values, and writes audit log entries. On success the key and amount
' fields are cleared, so every later call must set them again.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' The class keeps its key and amount state in private fields, and both functions read and write
''' them. The lookup sets ExisteRegistro, and the update reads it to choose between INSERT and
''' UPDATE.
''' </summary>
Public Class objSaldoVencimentoEmpenho

    ''' <summary>
    ''' Holds the recordset that only the lookup opens. It is closed before the lookup returns.
    ''' </summary>
    Private snpClasse                             As VBLibrary.DAORecordset
    ''' <summary>
    ''' Keeps Err.Number from the error handlers so that supRetornaErroTraduzido can turn it into
    ''' the message text.
    ''' </summary>
    Private c_var_Erro                            As Object
    Private log_clsSaldoVencimentoEmpenho         As objSaldoVencimentoEmpenho
    ''' <summary>
    ''' Set to True only when at least one amount in the full-log update entry differs, so an entry
    ''' with no changes is never written.
    ''' </summary>
    Private locAlterou                            As Boolean
    ''' <summary>
    ''' Both functions share this SQL buffer. The lookup overwrites it, so the update must build its
    ''' own statement only after the lookup has returned, which is the order the code uses.
    ''' </summary>
    Private locSQL                                As String = ""

    Private c_bol_ExisteRegistro                  As Boolean
    Private c_int_cdUnidadeGestora                As Short
    Private c_int_inVencimento                    As Short
    Private c_int_dtAnoEmissao                    As Short
    Private c_str_nrEmpenho                       As String = ""
    Private c_int_nrSequenciaSubempenho           As Short
    Private c_lng_nrSequenciaLiquidacao           As Integer
    Private c_int_dtMesMovimento                  As Short
    ''' <summary>
    ''' Typed as Object so that it can hold Null, which is its value after a successful update. It
    ''' is written into SQL through Format6 as a #MM/DD/YYYY# literal.
    ''' </summary>
    Private c_dat_dtVencimento                    As Object
    Private c_cur_vlDebito                        As Decimal
    Private c_cur_vlCredito                       As Decimal

    ''' <summary>
    ''' Set by funLeRegistroInterno_SaldoVencimentoEmpenho before each write and reset to False
    ''' after a successful one. A value set from outside is overwritten by the lookup.
    ''' </summary>
    Public Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = c_bol_ExisteRegistro
        End Get
        Set(ByVal NewValue As Boolean)
            c_bol_ExisteRegistro = NewValue
        End Set
    End Property

    Public Property cdUnidadeGestora() As Short
        Get
            cdUnidadeGestora = c_int_cdUnidadeGestora
        End Get
        Set(ByVal NewValue As Short)
            c_int_cdUnidadeGestora = NewValue
        End Set
    End Property

    Public Property dtVencimento() As Object
        Get
            dtVencimento = c_dat_dtVencimento
        End Get
        Set(ByVal NewValue As Object)
            c_dat_dtVencimento = NewValue
        End Set
    End Property

    Public Property nrSequenciaLiquidacao() As Integer
        Get
            nrSequenciaLiquidacao = c_lng_nrSequenciaLiquidacao
        End Get
        Set(ByVal NewValue As Integer)
            c_lng_nrSequenciaLiquidacao = NewValue
        End Set
    End Property

    Public Property dtMesMovimento() As Short
        Get
            dtMesMovimento = c_int_dtMesMovimento
        End Get
        Set(ByVal NewValue As Short)
            c_int_dtMesMovimento = NewValue
        End Set
    End Property

    Public Property vlDebito() As Decimal
        Get
            vlDebito = c_cur_vlDebito
        End Get
        Set(ByVal NewValue As Decimal)
            c_cur_vlDebito = NewValue
        End Set
    End Property

    Public Property inVencimento() As Short
        Get
            inVencimento = c_int_inVencimento
        End Get
        Set(ByVal NewValue As Short)
            c_int_inVencimento = NewValue
        End Set
    End Property

    Public Property dtAnoEmissao() As Short
        Get
            dtAnoEmissao = c_int_dtAnoEmissao
        End Get
        Set(ByVal NewValue As Short)
            c_int_dtAnoEmissao = NewValue
        End Set
    End Property

    Public Property nrEmpenho() As String
        Get
            nrEmpenho = c_str_nrEmpenho
        End Get
        Set(ByVal NewValue As String)
            c_str_nrEmpenho = NewValue
        End Set
    End Property

    Public Property nrSequenciaSubEmpenho() As Short
        Get
            nrSequenciaSubEmpenho = c_int_nrSequenciaSubempenho
        End Get
        Set(ByVal NewValue As Short)
            c_int_nrSequenciaSubempenho = NewValue
        End Set
    End Property

    Public Property vlCredito() As Decimal
        Get
            vlCredito = c_cur_vlCredito
        End Get
        Set(ByVal NewValue As Decimal)
            c_cur_vlCredito = NewValue
        End Set
    End Property


    ''' <summary>
    ''' Returns True only when the statement and every required log entry succeed. Every early Exit
    ''' Function leaves the result at its default of False. pardtMovimento defaults to the VB zero
    ''' date, which the code treats as "not supplied", and the log then uses
    ''' VariaveisGlobais.glbDtMovimento instead.
    ''' </summary>
    Function funAtualizaRegistro_SaldoVencimentoEmpenho(Optional pardtMovimento As Date = #12/30/1899#) As Boolean

        'Objetivo da Function: Atualiza (inclui ou altera) uma determinada instância
        '                      na tabela SaldoVencimentoEmpenho. Retorna True se for processada
        '                      com sucesso. Do contrário será avisado a descrição do erro e
        '                      retornado o valor False.
        '
        'Parâmetros Requeridos: - cdUnidadeGestora: Short
        '                       - dtAnoEmissao: Short
        '                       - dtMesMovimento: Short
        '                       - inVencimento: Short
        '
        ' Parâmetros Obrigatórios: - nrEmpenho: String
        '                          - nrSequenciaSubempenho: Short
        '                          - dtVencimento: Object
        '                          - nrSequenciaLiquidacao: Integer

        On Error GoTo TrataErro

        ' Each validation failure follows the same pattern: reset the cursor, roll back and
        ' release writing if a transaction is open, show the message, and return False without
        ' touching the database.
        If c_int_dtAnoEmissao = 0 Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo c_int_dtAnoEmissao é obrigatório (funAtualizaRegistro_SaldoVencimentoEmpenho)!", 16)
            Exit Function
        End If

        ' Only values above 13 are rejected. For example, 14 fails here, while 13 passes and is
        ' used as a key column value.
        If c_int_dtMesMovimento > 13 Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo dtMesMovimento deve estar no intervalo de 0 " &
                       "à 13 e foi fornecido como " & c_int_dtMesMovimento &
                       " (funAtualizaRegistro_SaldoVencimentoEmpenho)!", 16)
            Exit Function
        End If


        ' At least one amount must be nonzero. A debit of 0 with a credit of 50 passes, but 0 and
        ' 0 stops here, because such a call would insert an empty row or add nothing.
        If c_cur_vlDebito = 0 And c_cur_vlCredito = 0 Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("Não foi repassado nenhum valor para ser atualizado" &
                       " (funAtualizaRegistro_SaldoVencimentoEmpenho)!", 16)
            Exit Function
        End If

        ' The lookup sets c_bol_ExisteRegistro, and everything below depends on it. If the lookup
        ' fails, its own failure branches have already shown a message and dealt with the
        ' transaction. This line adds a second message and returns False.
        If Not funLeRegistroInterno_SaldoVencimentoEmpenho() Then
            supSMsgBox("Erro na leitura da tabela SaldoVencimentoEmpenho" &
                       " (funAtualizaRegistro_SaldoVencimentoEmpenho)!", 16)
            Exit Function
        End If

        ' A new row stores the amounts as they are. The existing-row branch adds them to the
        ' stored values, so the properties carry increments, not totals.
        If Not c_bol_ExisteRegistro Then
            locSQL = "INSERT INTO SaldoVencimentoEmpenho ("
            locSQL = locSQL & " cdUnidadeGestora , "
            locSQL = locSQL & " inVencimento, "
            locSQL = locSQL & " dtAnoEmissao, "
            locSQL = locSQL & " nrEmpenho, "
            locSQL = locSQL & " nrSequenciaSubempenho, "
            locSQL = locSQL & " dtMesMovimento, "
            locSQL = locSQL & " dtVencimento, "
            locSQL = locSQL & " nrSequenciaLiquidacao, "
            locSQL = locSQL & " vlDebito , "
            locSQL = locSQL & " vlCredito "
            locSQL = locSQL & ") VALUES ("
            locSQL = locSQL & c_int_cdUnidadeGestora & " , "
            locSQL = locSQL & c_int_inVencimento & " , "
            locSQL = locSQL & c_int_dtAnoEmissao & " , "
            ' Single quotes in nrEmpenho are doubled so that the value stays inside the quoted SQL
            ' string.
            locSQL = locSQL & "'" & Replace(c_str_nrEmpenho, "'", "''") & "' , "
            locSQL = locSQL & c_int_nrSequenciaSubempenho & " , "
            locSQL = locSQL & c_int_dtMesMovimento & " , "
            ' The date goes out month first between # delimiters. Day 5 of month 3 therefore
            ' becomes #03/05/ followed by the four-digit year, whatever the regional settings are.
            locSQL = locSQL & "#" & VB6Methods.Format6(c_dat_dtVencimento, "MM/DD/YYYY", 0, 0) & "# , "
            locSQL = locSQL & c_lng_nrSequenciaLiquidacao & " , "
            ' The amounts pass through supConverteNumeroFormatoAmericano before being appended to
            ' the SQL text, rather than being concatenated directly.
            locSQL = locSQL & supConverteNumeroFormatoAmericano(c_cur_vlDebito) & " , "
            locSQL = locSQL & supConverteNumeroFormatoAmericano(c_cur_vlCredito)
            locSQL = locSQL & ")"
        Else
            ' Accumulates rather than overwrites. For example, a stored debit of 100 plus a
            ' vlDebito of 25 gives 125, and a vlCredito of 0 leaves the stored credit unchanged.
            locSQL = "UPDATE SaldoVencimentoEmpenho SET"
            locSQL = locSQL & " vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(c_cur_vlDebito) & ","
            locSQL = locSQL & " vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(c_cur_vlCredito) & ""
            ' The WHERE clause uses the same eight key columns, in the same form, as the lookup's
            ' SELECT, so the UPDATE reaches exactly the row the lookup found.
            locSQL = locSQL & " WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora
            locSQL = locSQL & " AND inVencimento = " & c_int_inVencimento
            locSQL = locSQL & " AND dtAnoEmissao = " & c_int_dtAnoEmissao
            locSQL = locSQL & " AND nrEmpenho = '" & Replace(c_str_nrEmpenho, "'", "''") & "'"
            locSQL = locSQL & " AND nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho
            locSQL = locSQL & " AND dtMesMovimento = " & c_int_dtMesMovimento
            locSQL = locSQL & " AND dtVencimento = #" & VB6Methods.Format6(c_dat_dtVencimento, "MM/DD/YYYY", 0, 0) & "#"
            locSQL = locSQL & " AND nrSequenciaLiquidacao = " & c_lng_nrSequenciaLiquidacao
        End If
    
        ' Runs the INSERT or UPDATE through the same helper that opens recordsets, passing option
        ' 2048 only while a transaction is open. On failure it releases writing and returns False.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supSubLiberaGravacao()
            Exit Function
        End If

        ' The summary entry is written for both insert and update. It names the operation and the
        ' key, but not the amounts.
        glbServico = If(c_bol_ExisteRegistro, "Atualização", "Inclusão") & " SaldoVencimentoEmpenho: "
        glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
        glbServico = glbServico & " inVencimento: " & c_int_inVencimento
        glbServico = glbServico & " dtAnoEmissao: " & c_int_dtAnoEmissao
        glbServico = glbServico & " nrEmpenho: " & c_str_nrEmpenho
        glbServico = glbServico & " nrSequenciaSubempenho: " & c_int_nrSequenciaSubempenho
        glbServico = glbServico & " dtMesMovimento: " & c_int_dtMesMovimento
        glbServico = glbServico & " dtVencimento: " & c_dat_dtVencimento
        glbServico = glbServico & " nrSequenciaLiquidacao: " & c_lng_nrSequenciaLiquidacao
        ' If no movement date was passed, the log uses the global movement date. If the log write
        ' fails, the transaction is rolled back even though the statement itself already ran.
        If Not funIncluiLog(If(pardtMovimento = #12/30/1899#, VariaveisGlobais.glbDtMovimento, pardtMovimento), "Classe Saldo Vencimento", glbServico, "A") Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            Exit Function
        End If

        ' The full log is written only when glbUtilizaLogCompleto is set. Inserts record both
        ' amounts, and updates record only the amounts that differ.
        If (glbUtilizaLogCompleto) Then

            If Not c_bol_ExisteRegistro Then
                glbServico = "Inclusão SaldoVencimentoEmpenho: "
                glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
                glbServico = glbServico & " inVencimento: " & c_int_inVencimento
                glbServico = glbServico & " dtAnoEmissao: " & c_int_dtAnoEmissao
                glbServico = glbServico & " nrEmpenho: " & c_str_nrEmpenho
                glbServico = glbServico & " nrSequenciaSubempenho: " & c_int_nrSequenciaSubempenho
                glbServico = glbServico & " dtMesMovimento: " & c_int_dtMesMovimento
                glbServico = glbServico & " dtVencimento: " & c_dat_dtVencimento
                glbServico = glbServico & " nrSequenciaLiquidacao: " & c_lng_nrSequenciaLiquidacao
                ' The amounts are wrapped in double quotes inside the log text. The doubled quote
                ' characters in the literal each produce one quote.
                glbServico = glbServico & " vlDebito: """ & c_cur_vlDebito & """"
                glbServico = glbServico & " vlCredito: """ & c_cur_vlCredito & """"
                If Not funIncluiLogCompleto("Classe Saldo Vencimento", glbServico) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    If glbInTransacao Then
                        sugRollback()
                        supSubLiberaGravacao()
                    End If
                    Exit Function
                End If

            Else
                locAlterou = False
                glbServico = "Atualização SaldoVencimentoEmpenho: "
                glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
                glbServico = glbServico & " inVencimento: " & c_int_inVencimento
                glbServico = glbServico & " dtAnoEmissao: " & c_int_dtAnoEmissao
                glbServico = glbServico & " nrEmpenho: " & c_str_nrEmpenho
                glbServico = glbServico & " nrSequenciaSubempenho: " & c_int_nrSequenciaSubempenho
                glbServico = glbServico & " dtMesMovimento: " & c_int_dtMesMovimento
                glbServico = glbServico & " dtVencimento: " & c_dat_dtVencimento
                glbServico = glbServico & " nrSequenciaLiquidacao: " & c_lng_nrSequenciaLiquidacao
                ' Compares the amounts held by log_clsSaldoVencimentoEmpenho with the amounts
                ' being applied now. Each one that differs is appended as a "De"/"Para" pair and
                ' marks locAlterou.
                With log_clsSaldoVencimentoEmpenho
                    If .vlDebito <> c_cur_vlDebito Then
                        glbServico = glbServico & " vlDebito - De: """ & .vlDebito & """ Para """ & c_cur_vlDebito & """"
                        locAlterou = True
                    End If
                    If .vlCredito <> c_cur_vlCredito Then
                        glbServico = glbServico & " vlCredito - De: """ & .vlCredito & """ Para """ & c_cur_vlCredito & """"
                        locAlterou = True
                    End If
                End With
                ' When neither amount differs, no full-log entry is written, and the update still
                ' counts as successful.
                If locAlterou Then
                    If Not funIncluiLogCompleto("Classe Saldo Vencimento", glbServico) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        If glbInTransacao Then
                            sugRollback()
                            supSubLiberaGravacao()
                        End If
                        Exit Function
                    End If
                End If

            End If
        End If

        ' Clears the key and amounts after a successful write. A later call that does not set
        ' dtAnoEmissao again is stopped by the check at the top. nrEmpenho becomes a single space
        ' and dtVencimento becomes Null.
        c_int_cdUnidadeGestora = 0
        c_int_inVencimento = 0
        c_int_dtAnoEmissao = 0
        c_str_nrEmpenho = " "
        c_int_nrSequenciaSubempenho = 0
        c_int_dtMesMovimento = 0
        c_dat_dtVencimento = VB6VariantMethods.Null6
        c_lng_nrSequenciaLiquidacao = 0
        c_cur_vlDebito = 0
        c_cur_vlCredito = 0

        ExisteRegistro = False

        funAtualizaRegistro_SaldoVencimentoEmpenho = True

        Exit Function

' Any run-time error lands here. The error number is saved first, and On Error Resume Next then
' keeps the rollback and the message from raising again. The function returns False.
TrataErro:
        c_var_Erro = Err.Number
        On Error Resume Next

        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If

        ' The message lists the current field values so the failing key and amounts can be seen.
        ' The fields are not cleared on this path.
        supSMsgBox("O seguinte erro aconteceu na Function: funAtualizaRegistro_SaldoVencimentoEmpenho" & vbCrLf & vbCrLf & _
                   "Parâmetro(s) da Function:" & vbCrLf & _
                   "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & _
                   "inVencimento = " & c_int_inVencimento & vbCrLf & _
                   "dtAnoEmissao = " & c_int_dtAnoEmissao & vbCrLf & _
                   "nrEmpenho = " & c_str_nrEmpenho & vbCrLf & _
                   "nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho & vbCrLf & _
                   "dtMesMovimento = " & c_int_dtMesMovimento & vbCrLf & _
                   "dtVencimento = " & c_dat_dtVencimento & vbCrLf & _
                   "nrSequenciaLiquidacao = " & c_lng_nrSequenciaLiquidacao & vbCrLf & _
                   "vlDebito = " & c_cur_vlDebito & vbCrLf & _
                   "vlCredito = " & c_cur_vlCredito & vbCrLf & _
                   vbCrLf & supRetornaErroTraduzido(c_var_Erro, True), 16)

    End Function

    ''' <summary>
    ''' Reports success, not existence. It returns True when the query ran, and the answer to "does
    ''' the row exist" goes into ExisteRegistro. It uses the same eight-column key as the update.
    ''' </summary>
    Private Function funLeRegistroInterno_SaldoVencimentoEmpenho() As Boolean


        'Objetivo da Rotina: Verifica se existe determinada instância na
        '                    tabela SaldoVencimentoEmpenho e retorna um valor
        '                    booleano indicando o resultado da pesquisa.
        '                    Retorna True se for processada com sucesso, do contrário
        '                    será avisado a descrição do erro e retornado o valor False.
        '
        'Parâmetros Requeridos: - cdUnidadeGestora: Short
        '                       - dtAnoEmissao: Short
        '                       - dtMesMovimento: Short
        '                       - inVencimento: Short
        '
        ' Parâmetros Obrigatórios: - nrEmpenho: String
        '                          - nrSequenciaSubempenho: Short
        '                          - dtVencimento: Object
        '                          - nrSequenciaLiquidacao: Integer
        '
        ' Parâmetros Opcionais: (Não Há)

        On Error GoTo TrataErro

        ' The same dtAnoEmissao guard as in the update. It also protects a direct call to this
        ' lookup.
        If c_int_dtAnoEmissao = 0 Then
            Screen6.MousePointer = 0
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo dtAnoEmissao é obrigatório (funLeRegistroInterno_SaldoVencimentoEmpenho)!", 16)
            Exit Function
        End If

        ' The eight equality conditions form the full key. The date uses the same #MM/DD/YYYY#
        ' form as the write statements, so a row inserted by this class matches again on the next
        ' call.
        locSQL = "SELECT * FROM SaldoVencimentoEmpenho"
        locSQL = locSQL & " WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora
        locSQL = locSQL & " AND inVencimento = " & c_int_inVencimento
        locSQL = locSQL & " AND dtAnoEmissao = " & c_int_dtAnoEmissao
        locSQL = locSQL & " AND nrEmpenho = '" & Replace(c_str_nrEmpenho, "'", "''") & "'"
        locSQL = locSQL & " AND nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho
        locSQL = locSQL & " AND dtMesMovimento = " & c_int_dtMesMovimento
        locSQL = locSQL & " AND dtVencimento = #" & VB6Methods.Format6(c_dat_dtVencimento, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " AND nrSequenciaLiquidacao = " & c_lng_nrSequenciaLiquidacao

        ' Opens the query into snpClasse as a dynaset, using the same transaction-dependent option
        ' as the write. On failure it releases writing and returns False.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpClasse) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supSubLiberaGravacao()
            Exit Function
        End If

        ' Only existence matters: a non-empty recordset sets ExisteRegistro to True. No column
        ' values are copied back into the fields.
        If Not snpClasse.EOF Then
            ExisteRegistro = True
        Else
            ExisteRegistro = False
        End If
        ' The recordset is closed before returning, so nothing stays open between calls.
        snpClasse.Close()

        funLeRegistroInterno_SaldoVencimentoEmpenho = True

        Exit Function

' Saves the error number, rolls back if a transaction is open, and shows the key values. Because
' this path returns False, the update's caller also gets False.
TrataErro:
        c_var_Erro = Err.Number
        On Error Resume Next

        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If

        supSMsgBox("O seguinte erro aconteceu na Function: funLeRegistroInterno_SaldoVencimentoEmpenho" & vbCrLf & vbCrLf & _
                   "Parâmetro(s) da Function:" & vbCrLf & _
                   "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & _
                   "inVencimento = " & c_int_inVencimento & vbCrLf & _
                   "dtAnoEmissao = " & c_int_dtAnoEmissao & vbCrLf & _
                   "nrEmpenho = " & c_str_nrEmpenho & vbCrLf & _
                   "nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho & vbCrLf & _
                   "dtMesMovimento = " & c_int_dtMesMovimento & vbCrLf & _
                   "dtVencimento = " & c_dat_dtVencimento & vbCrLf & _
                   "nrSequenciaLiquidacao = " & c_lng_nrSequenciaLiquidacao & vbCrLf & _
                   vbCrLf & supRetornaErroTraduzido(c_var_Erro, True), 16)

        ' Resume Next stays in effect, so closing a recordset that never opened, or is already
        ' closed, cannot raise a new error here.
        On Error Resume Next
        snpClasse.Close()

    End Function
End Class
