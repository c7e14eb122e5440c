' Accumulates debit and credit amounts for one payment-balance row in the SaldoPagamentoEmpenho
' table, keyed by eight fields held in private state. Callers set the key and amount properties,
' then call funAtualizaRegistro_SaldoPagamentoEmpenho. That function validates the fields and
' calls the private read to learn whether the row exists. It then inserts a new row or adds the
' amounts to the stored ones, writes an audit entry, and clears all the fields. Both functions
' build their SQL in the shared locSQL field and report failures through message boxes. On failure
' they return False; when a transaction is open, they also call sugRollback and
' supSubLiberaGravacao.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Public Class objSaldoPagamentoEmpenho

    ''' <summary>
    ''' Recordset used only by the private read, which opens it as a snapshot, checks for EOF and
    ''' closes it again before returning.
    ''' </summary>
    Private snpClasse As VBLibrary.DAORecordset

    ''' <summary>
    ''' Holds Err.Number in the error handlers, so the code saved before On Error Resume Next runs
    ''' can still be used to build the error message.
    ''' </summary>
    Private c_var_Erro As Object

    'Variável de Log
    Private log_clsSaldoPagamentoEmpenho As objSaldoPagamentoEmpenho

    ''' <summary>
    ''' Set by the update branch of the full log when at least one amount differs from the log
    ''' instance, so an entry with no changes is not written.
    ''' </summary>
    Private locAlterou As Boolean
    ''' <summary>
    ''' Shared by both functions; the read overwrites it, so the update function builds its INSERT
    ''' or UPDATE only after the read has returned.
    ''' </summary>
    Private locSQL As String = ""

    'Código
    Private c_bol_ExisteRegistro As Boolean
    Private c_int_cdUnidadeGestora As Short
    Private c_int_inVencimento As Short
    Private c_int_dtAnoEmissao As Short
    Private c_str_nrEmpenho As String = ""
    Private c_int_nrSequenciaSubempenho As Short
    Private c_lng_nrSequenciaPagamento As Integer
    Private c_int_dtMesMovimento As Short
    ''' <summary>
    ''' Held as Object so it can be reset to Null after a successful write; it is formatted as
    ''' MM/DD/YYYY inside # delimiters wherever it enters SQL.
    ''' </summary>
    Private c_dat_dtPagamento As Object
    Private c_cur_vlDebito As Decimal
    Private c_cur_vlCredito As Decimal

    ''' <summary>
    ''' Written by the private read, True when a row with the full key was found, and used to choose
    ''' between INSERT and UPDATE; reset to False after each successful write.
    ''' </summary>
    Public Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = c_bol_ExisteRegistro
        End Get
        Set(Value As Boolean)
            c_bol_ExisteRegistro = Value
        End Set
    End Property

    Public Property cdUnidadeGestora() As Short
        Get
            cdUnidadeGestora = c_int_cdUnidadeGestora
        End Get
        Set(Value As Short)
            c_int_cdUnidadeGestora = Value
        End Set
    End Property

    Public Property dtPagamento() As Object
        Get
            dtPagamento = c_dat_dtPagamento
        End Get
        Set(Value As Object)
            c_dat_dtPagamento = Value
        End Set
    End Property


    Public Property nrSequenciaPagamento() As Integer
        Get
            nrSequenciaPagamento = c_lng_nrSequenciaPagamento
        End Get
        Set(Value As Integer)
            c_lng_nrSequenciaPagamento = Value
        End Set
    End Property


    Public Property dtMesMovimento() As Short
        Get
            dtMesMovimento = c_int_dtMesMovimento
        End Get
        Set(Value As Short)
            c_int_dtMesMovimento = Value
        End Set
    End Property

    ''' <summary>
    ''' On an existing row this is added to the stored debit rather than replacing it, so it acts as
    ''' an increment.
    ''' </summary>
    Public Property vlDebito() As Decimal
        Get
            vlDebito = c_cur_vlDebito
        End Get
        Set(Value As Decimal)
            c_cur_vlDebito = Value
        End Set
    End Property

    Public Property inVencimento() As Short
        Get
            inVencimento = c_int_inVencimento
        End Get
        Set(Value As Short)
            c_int_inVencimento = Value
        End Set
    End Property

    Public Property dtAnoEmissao() As Short
        Get
            dtAnoEmissao = c_int_dtAnoEmissao
        End Get
        Set(Value As Short)
            c_int_dtAnoEmissao = Value
        End Set
    End Property

    Public Property nrEmpenho() As String
        Get
            nrEmpenho = c_str_nrEmpenho
        End Get
        Set(Value As String)
            c_str_nrEmpenho = Value
        End Set
    End Property

    Public Property nrSequenciaSubEmpenho() As Short
        Get
            nrSequenciaSubEmpenho = c_int_nrSequenciaSubempenho
        End Get
        Set(Value As Short)
            c_int_nrSequenciaSubempenho = Value
        End Set
    End Property

    ''' <summary>
    ''' Like vlDebito, added to the stored credit on update; on insert it becomes the initial value.
    ''' </summary>
    Public Property vlCredito() As Decimal
        Get
            vlCredito = c_cur_vlCredito
        End Get
        Set(Value As Decimal)
            c_cur_vlCredito = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the whole path completes; every early Exit Function leaves the
    ''' default False. The optional date uses #12/30/1899# as "not supplied", and the log call then
    ''' falls back to glbDtMovimento.
    ''' </summary>
    Public Function funAtualizaRegistro_SaldoPagamentoEmpenho(Optional ByVal pardtMovimento As Date = #12/30/1899#) As Boolean

        On Error GoTo TrataErro

        ' A zero year blocks the write, and the private read repeats the same check before it
        ' queries.
        If c_int_dtAnoEmissao = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo c_int_dtAnoEmissao é obrigatório (funAtualizaRegistro_SaldoPagamentoEmpenho)!", vbOKOnly + vbCritical)
            Exit Function
        End If

        'Consiste o mês de Movimento
        If c_int_dtMesMovimento > 13 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo dtMesMovimento deve estar no intervalo de 0 à 13 e foi fornecido como " & c_int_dtMesMovimento & " (funAtualizaRegistro_SaldoPagamentoEmpenho)!", vbOKOnly + vbCritical)
            Exit Function
        End If

        'Consiste se deve ou nâo atualizar o histórico
        If c_cur_vlDebito = 0 And c_cur_vlCredito = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If

            Call supSMsgBox("Não foi repassado nenhum valor para ser atualizado (funAtualizaRegistro_SaldoPagamentoEmpenho)!", vbOKOnly + vbCritical)
            Exit Function
        End If

        ' The read shows its own message when it fails, so on that path the user sees this second
        ' message as well; no rollback call is made here.
        If Not funLeRegistroInterno_SaldoPagamentoEmpenho() Then
            Call supSMsgBox("Erro na leitura da tabela SaldoPagamentoEmpenho (funAtualizaRegistro_SaldoPagamentoEmpenho)!", vbOKOnly + vbCritical)
            Exit Function
        End If

        ' Insert path: every key field plus both amounts go into a new row. nrEmpenho has its
        ' single quotes doubled so the literal stays closed, e.g. 12'A is written as '12''A'.
        If Not c_bol_ExisteRegistro Then
            '-- Não existe o registro ainda, portanto está incluindo
            locSQL = "INSERT INTO SaldoPagamentoEmpenho ("

            'cdUnidadeGestora
            locSQL = locSQL & " cdUnidadeGestora , "

            'inVencimento
            locSQL = locSQL & " inVencimento, "

            'dtAnoEmissao
            locSQL = locSQL & " dtAnoEmissao, "

            'nrEmpenho
            locSQL = locSQL & " nrEmpenho, "

            'nrSequenciaSubempenho
            locSQL = locSQL & " nrSequenciaSubempenho, "

            'dtMesMovimento
            locSQL = locSQL & " dtMesMovimento, "

            'dtPagamento
            locSQL = locSQL & " dtPagamento, "

            'nrSequenciaPagamento
            locSQL = locSQL & " nrSequenciaPagamento, "

            'vlDebito
            locSQL = locSQL & " vlDebito , "

            'vlCredito
            locSQL = locSQL & " vlCredito "

            locSQL = locSQL & ") VALUES ("

            'cdUnidadeGestora
            locSQL = locSQL & c_int_cdUnidadeGestora & " , "

            'inVencimento
            locSQL = locSQL & c_int_inVencimento & " , "

            'dtAnoEmissao
            locSQL = locSQL & c_int_dtAnoEmissao & " , "

            'nrEmpenho
            locSQL = locSQL & "'" & Replace(c_str_nrEmpenho, "'", "''") & "' , "

            'nrSequenciaSubEmpenho
            locSQL = locSQL & c_int_nrSequenciaSubempenho & " , "

            'c_int_dtMesMovimento
            locSQL = locSQL & c_int_dtMesMovimento & " , "

            'dtPagamento
            locSQL = locSQL & "#" & VB6Methods.Format6(c_dat_dtPagamento, "MM/DD/YYYY", 0, 0) & "# , "

            'nrSequenciaPagamento
            locSQL = locSQL & c_lng_nrSequenciaPagamento & " , "

            'vlDebito
            locSQL = locSQL & supConverteNumeroFormatoAmericano(CDbl(c_cur_vlDebito)) & " , "

            'vlCredito
            locSQL = locSQL & supConverteNumeroFormatoAmericano(CDbl(c_cur_vlCredito))

            locSQL = locSQL & ")"

        Else
            '-- Já existe o registro, portanto está alterando

            locSQL = "UPDATE SaldoPagamentoEmpenho SET"

            ' The update adds to the stored totals. For example, a stored vlDebito of 100 plus 25
            ' held here becomes 125, and vlCredito is treated the same way in one statement.
            locSQL = locSQL & " vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(CDbl(c_cur_vlDebito)) & ","
            locSQL = locSQL & " vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(CDbl(c_cur_vlCredito))

            'Monta o SQL de condição
            locSQL = locSQL & " WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora
            locSQL = locSQL & " AND inVencimento = " & c_int_inVencimento
            locSQL = locSQL & " AND dtAnoEmissao = " & c_int_dtAnoEmissao
            locSQL = locSQL & " AND nrEmpenho = '" & Replace(c_str_nrEmpenho, "'", "''") & "'"
            locSQL = locSQL & " AND nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho
            locSQL = locSQL & " AND dtMesMovimento = " & c_int_dtMesMovimento
            locSQL = locSQL & " AND dtPagamento = #" & VB6Methods.Format6(c_dat_dtPagamento, "MM/DD/YYYY", 0, 0) & "#"
            locSQL = locSQL & " AND nrSequenciaPagamento = " & c_lng_nrSequenciaPagamento
        End If

        ' Runs the statement as a dynaset with no recordset argument; on failure only
        ' supSubLiberaGravacao is called before returning False.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call supSubLiberaGravacao()
            Exit Function
        End If

        ' The short audit text starts with "Atualização" or "Inclusão" according to ExisteRegistro
        ' and lists only the key fields, not the amounts.
        glbServico = If(c_bol_ExisteRegistro, "Atualização", "Inclusão") & " SaldoPagamentoEmpenho: "
        'cdUnidadeGestora
        glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
        'inVencimento
        glbServico = glbServico & " inVencimento: " & c_int_inVencimento
        'dtAnoEmissao
        glbServico = glbServico & " dtAnoEmissao: " & c_int_dtAnoEmissao
        'nrEmpenho
        glbServico = glbServico & " nrEmpenho: " & c_str_nrEmpenho
        'nrSequenciaSubempenho
        glbServico = glbServico & " nrSequenciaSubempenho: " & c_int_nrSequenciaSubempenho
        'dtMesMovimento
        glbServico = glbServico & " dtMesMovimento: " & c_int_dtMesMovimento
        'dtPagamento
        glbServico = glbServico & " dtPagamento: " & c_dat_dtPagamento
        'nrSequenciaPagamento
        glbServico = glbServico & " nrSequenciaPagamento: " & c_lng_nrSequenciaPagamento

        ' The log date is pardtMovimento, or glbDtMovimento when the caller left it at its
        ' #12/30/1899# default. A failure here exits with False after the data statement has
        ' already run.
        If Not funIncluiLog(If(pardtMovimento = #12/30/1899#, VariaveisGlobais.glbDtMovimento, pardtMovimento), "Classe Saldo Pagamento", glbServico, "A") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If
            Exit Function
        End If

        ' The detailed log is written only when glbUtilizaLogCompleto is set. An insert logs both
        ' amounts; an update logs only the amounts that differ from log_clsSaldoPagamentoEmpenho.
        If glbUtilizaLogCompleto Then
            If Not c_bol_ExisteRegistro Then
                glbServico = "Inclusão SaldoPagamentoEmpenho: "
                'cdUnidadeGestora
                glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
                'inVencimento
                glbServico = glbServico & " inVencimento: " & c_int_inVencimento
                'dtAnoEmissao
                glbServico = glbServico & " dtAnoEmissao: " & c_int_dtAnoEmissao
                'nrEmpenho
                glbServico = glbServico & " nrEmpenho: " & c_str_nrEmpenho
                'nrSequenciaSubempenho
                glbServico = glbServico & " nrSequenciaSubempenho: " & c_int_nrSequenciaSubempenho
                'dtMesMovimento
                glbServico = glbServico & " dtMesMovimento: " & c_int_dtMesMovimento
                'dtPagamento
                glbServico = glbServico & " dtPagamento: " & c_dat_dtPagamento
                'nrSequenciaPagamento
                glbServico = glbServico & " nrSequenciaPagamento: " & c_lng_nrSequenciaPagamento
                'vlDebito
                glbServico = glbServico & " vlDebito: """ & CStr(c_cur_vlDebito) & """"
                'vlCredito
                glbServico = glbServico & " vlCredito: """ & CStr(c_cur_vlCredito) & """"

                If Not funIncluiLogCompleto("Classe Saldo Pagamento", glbServico) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    If glbInTransacao Then
                        Call sugRollback()
                        Call supSubLiberaGravacao()
                    End If
                    Exit Function
                End If

            Else
                locAlterou = False

                glbServico = "Atualização SaldoPagamentoEmpenho: "
                'cdUnidadeGestora
                glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
                'inVencimento
                glbServico = glbServico & " inVencimento: " & c_int_inVencimento
                'dtAnoEmissao
                glbServico = glbServico & " dtAnoEmissao: " & c_int_dtAnoEmissao
                'nrEmpenho
                glbServico = glbServico & " nrEmpenho: " & c_str_nrEmpenho
                'nrSequenciaSubempenho
                glbServico = glbServico & " nrSequenciaSubempenho: " & c_int_nrSequenciaSubempenho
                'dtMesMovimento
                glbServico = glbServico & " dtMesMovimento: " & c_int_dtMesMovimento
                'dtPagamento
                glbServico = glbServico & " dtPagamento: " & c_dat_dtPagamento
                'nrSequenciaPagamento
                glbServico = glbServico & " nrSequenciaPagamento: " & c_lng_nrSequenciaPagamento

                ' Each amount is compared with the one held by the log instance, and the entry
                ' records the old and new values for those that differ.
                With log_clsSaldoPagamentoEmpenho
                    'vlDebito
                    If .vlDebito <> c_cur_vlDebito Then
                        glbServico = glbServico & " vlDebito - De: """ & CStr(.vlDebito) & """ Para """ & CStr(c_cur_vlDebito) & """"
                        locAlterou = True
                    End If
                    'vlCredito
                    If .vlCredito <> c_cur_vlCredito Then
                        glbServico = glbServico & " vlCredito - De: """ & CStr(.vlCredito) & """ Para """ & CStr(c_cur_vlCredito) & """"
                        locAlterou = True
                    End If

                End With

                If locAlterou Then
                    If Not funIncluiLogCompleto("Classe Saldo Pagamento", glbServico) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        If glbInTransacao Then
                            Call sugRollback()
                            Call supSubLiberaGravacao()
                        End If
                        Exit Function
                    End If
                End If
            End If
        End If

        ' After success every key and amount is cleared: nrEmpenho becomes a single space and
        ' dtPagamento becomes Null. Callers must set all fields again before the next call.
        c_int_cdUnidadeGestora = 0
        c_int_inVencimento = 0
        c_int_dtAnoEmissao = 0
        c_str_nrEmpenho = " "
        c_int_nrSequenciaSubempenho = 0
        c_int_dtMesMovimento = 0
        c_dat_dtPagamento = VB6VariantMethods.Null6
        c_lng_nrSequenciaPagamento = 0
        c_cur_vlDebito = 0
        c_cur_vlCredito = 0
        ExisteRegistro = False
        funAtualizaRegistro_SaldoPagamentoEmpenho = True
        Exit Function

' Shared error handler. The error number is saved first because On Error Resume Next clears Err.
' It then calls the rollback pair if a transaction is open and shows all the field values with the
' translated error.
TrataErro:
        c_var_Erro = Err.Number

        On Error Resume Next

        If glbInTransacao Then
            Call sugRollback()
            Call supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Function: funAtualizaRegistro_SaldoPagamentoEmpenho" & vbNewLine & vbNewLine & "Parâmetro(s) da Function:" & vbNewLine & "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbNewLine & "inVencimento = " & c_int_inVencimento & vbNewLine & "dtAnoEmissao = " & c_int_dtAnoEmissao & vbNewLine & "nrEmpenho = " & c_str_nrEmpenho & vbNewLine & "nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho & vbNewLine & "dtMesMovimento = " & c_int_dtMesMovimento & vbNewLine & "dtPagamento = " & c_dat_dtPagamento & vbNewLine & "nrSequenciaPagamento = " & c_lng_nrSequenciaPagamento & vbNewLine & "vlDebito = " & c_cur_vlDebito & vbNewLine & "vlCredito = " & c_cur_vlCredito & vbNewLine & vbNewLine & supRetornaErroTraduzido(c_var_Erro, True), vbOKOnly + vbCritical)
        Exit Function

    End Function

    ''' <summary>
    ''' Sets ExisteRegistro by querying the full eight-field key. It returns True when the query
    ''' ran, whether or not a row was found, so the caller must check ExisteRegistro rather than the
    ''' return value.
    ''' </summary>
    Private Function funLeRegistroInterno_SaldoPagamentoEmpenho() As Boolean

        On Error GoTo TrataErro

        ' Same zero-year guard as the caller, so the private read also refuses a call with no year
        ' set.
        If c_int_dtAnoEmissao = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                Call sugRollback()
                Call supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo dtAnoEmissao é obrigatório (funLeRegistroInterno_SaldoPagamentoEmpenho)!", vbOKOnly + vbCritical)
            Exit Function
        End If

        locSQL = "SELECT * FROM SaldoPagamentoEmpenho"


        'Monta o SQL de condição
        locSQL = locSQL & " WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora
        locSQL = locSQL & " AND inVencimento = " & c_int_inVencimento
        locSQL = locSQL & " AND dtAnoEmissao = " & c_int_dtAnoEmissao
        locSQL = locSQL & " AND nrEmpenho = '" & Replace(c_str_nrEmpenho, "'", "''") & "'"
        locSQL = locSQL & " AND nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho
        locSQL = locSQL & " AND dtMesMovimento = " & c_int_dtMesMovimento
        locSQL = locSQL & " AND dtPagamento = #" & VB6Methods.Format6(c_dat_dtPagamento, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " AND nrSequenciaPagamento = " & c_lng_nrSequenciaPagamento

        ' Opens snpClasse as a snapshot in the movement database; the flag argument depends on
        ' glbInTransacao, as in the write.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpClasse) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call supSubLiberaGravacao()
            Exit Function
        End If

        ' Only the existence of a row matters here; none of its columns are copied into the
        ' fields.
        If Not snpClasse.EOF Then
            ExisteRegistro = True
        Else
            ExisteRegistro = False
        End If

        ' Closed before returning so the recordset is not left open between calls.
        snpClasse.Close()

        funLeRegistroInterno_SaldoPagamentoEmpenho = True
        Exit Function

' Saves the error number before On Error Resume Next clears it, calls the rollback pair if a
' transaction is open, and shows only the key fields, because the read does not use the amounts.
TrataErro:
        c_var_Erro = Err.Number

        On Error Resume Next

        If glbInTransacao Then
            Call sugRollback()
            Call supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Function: funLeRegistroInterno_SaldoPagamentoEmpenho" & vbNewLine & vbNewLine & "Parâmetro(s) da Function:" & vbNewLine & "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbNewLine & "inVencimento = " & c_int_inVencimento & vbNewLine & "dtAnoEmissao = " & c_int_dtAnoEmissao & vbNewLine & "nrEmpenho = " & c_str_nrEmpenho & vbNewLine & "nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho & vbNewLine & "dtMesMovimento = " & c_int_dtMesMovimento & vbNewLine & "dtPagamento = " & c_dat_dtPagamento & vbNewLine & "nrSequenciaPagamento = " & c_lng_nrSequenciaPagamento & vbNewLine & vbNewLine & supRetornaErroTraduzido(c_var_Erro, True), vbOKOnly + vbCritical)

        'Fecha o Recordset
        On Error Resume Next

        ' Runs under Resume Next, so an error from Close is ignored, for example when the failure
        ' came before the recordset was opened.
        snpClasse.Close()
        Exit Function
    End Function


End Class
