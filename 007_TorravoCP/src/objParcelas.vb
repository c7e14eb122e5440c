' Applies payments and payment reversals to the installment rows of the Parcelas table, for one
' commitment key (cdUnidadeGestora, idEmpenho, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho).
' The caller fills the key through the properties and then calls either
' funAtualizaRegistro_Parcelas, to insert or update one installment, or funTrataParcelas, to
' spread vlBaixaEstorno across several installments. funAtualizaRegistro_Parcelas first calls
' funLeRegistroInterno_Parcelas, which sets ExisteRegistro, and that flag decides between INSERT
' and UPDATE. funTrataParcelas may split an installment, and then calls
' funAtualizaRegistro_Parcelas to insert a new installment for the remainder. The methods share
' the field values, the locSQL buffer and the snpClasse recordset, and each validation failure
' rolls back through sugRollback before returning False.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VisualBasic6_Support
Imports SULibrary
Imports GARMETIX.Financeira.Utils

Public Class objParcelas

    ''' <summary>
    ''' Recordset used for the single-row reads: the existence check in
    ''' funLeRegistroInterno_Parcelas and the MAX(nrParcela) query in funTrataParcelas. Each of
    ''' those closes it right after reading.
    ''' </summary>
    Private snpClasse As DAORecordset
    Private c_var_Erro
    ''' <summary>
    ''' Read in the full-log update branch as the source of the earlier dtPagamento and vlParcela
    ''' values, which are compared with the new ones.
    ''' </summary>
    Private log_clsParcelas As objParcelas

    ''' <summary>
    ''' Set during full logging of an update when at least one of dtPagamento or vlParcela differs,
    ''' so that an unchanged row writes no detailed log entry.
    ''' </summary>
    Private locAlterou As Boolean
    ''' <summary>
    ''' Shared SQL text buffer. Every method rebuilds it from scratch before each statement, so its
    ''' contents are only meaningful right after they are built.
    ''' </summary>
    Private locSQL As String = ""

    ''' <summary>
    ''' True when the last key lookup found a row. funAtualizaRegistro_Parcelas uses it to choose
    ''' UPDATE over INSERT and resets it to False after a successful write.
    ''' </summary>
    Private c_bol_ExisteRegistro As Boolean
    Private c_int_cdUnidadeGestora As Short
    Private c_int_idEmpenho As Short
    Private c_int_dtAnoEmissao As Short
    Private c_str_nrEmpenho As String = ""
    Private c_int_nrSequenciaSubempenho As Short
    Private c_dat_dtVencimento As Date
    Private c_int_nrParcela As Short
    Private c_dat_dtPagamento As Date
    Private c_dat_dtPagamentoLiq As Date
    Private c_cur_vlParcela As Decimal

    Private c_cur_vlBaixaEstorno As Decimal
    Private c_bol_inEstornoPagamento As Boolean
    ''' <summary>
    ''' Becomes True only through the inEstornoPagamento setter. funTrataParcelas refuses to run
    ''' until the caller has explicitly chosen payment or reversal.
    ''' </summary>
    Private c_bol_InicializouinEstornoPagamento As Boolean

    ''' <summary>
    ''' Normally set by funLeRegistroInterno_Parcelas. A value set from outside is overwritten by
    ''' the next lookup in funAtualizaRegistro_Parcelas.
    ''' </summary>
    Public Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = c_bol_ExisteRegistro
        End Get
        Set(ByVal strValue As Boolean)
            c_bol_ExisteRegistro = strValue
        End Set
    End Property

    ''' <summary>
    ''' Assigning either True or False also marks the flag as initialized. Reading it does not, so
    ''' the default False never counts as a choice.
    ''' </summary>
    Public Property inEstornoPagamento() As Boolean
        Get
            inEstornoPagamento = c_bol_inEstornoPagamento
        End Get
        Set(ByVal strValue As Boolean)
            c_bol_InicializouinEstornoPagamento = True
            c_bol_inEstornoPagamento = strValue
        End Set
    End Property

    Private Property InicializouinEstornoPagamento() As Boolean
        Get
            InicializouinEstornoPagamento = c_bol_InicializouinEstornoPagamento
        End Get
        Set(ByVal strValue As Boolean)
            c_bol_InicializouinEstornoPagamento = strValue
        End Set
    End Property


    Public Property cdUnidadeGestora() As Short
        Get
            cdUnidadeGestora = c_int_cdUnidadeGestora
        End Get
        Set(ByVal strValue As Short)
            c_int_cdUnidadeGestora = strValue
        End Set
    End Property

    Public Property idEmpenho() As Short
        Get
            idEmpenho = c_int_idEmpenho
        End Get
        Set(ByVal strValue As Short)
            c_int_idEmpenho = strValue
        End Set
    End Property

    Public Property dtAnoEmissao() As Short
        Get
            dtAnoEmissao = c_int_dtAnoEmissao
        End Get
        Set(ByVal strValue As Short)
            c_int_dtAnoEmissao = strValue
        End Set
    End Property

    ''' <summary>
    ''' Both the getter and the setter left-pad the trimmed text with zeros to six characters, so
    ''' "123" is stored and returned as "000123". This keeps the nrEmpenho comparisons in the WHERE
    ''' clauses consistent.
    ''' </summary>
    Public Property nrEmpenho() As String
        Get
            nrEmpenho = String6(6 - Len6(Trim(c_str_nrEmpenho)), "0") & Trim(c_str_nrEmpenho)
        End Get
        Set(ByVal strValue As String)
            c_str_nrEmpenho = String6(6 - Len6(Trim(strValue)), "0") & Trim(strValue)
        End Set
    End Property

    Public Property nrSequenciaSubEmpenho() As Short
        Get
            nrSequenciaSubEmpenho = c_int_nrSequenciaSubempenho
        End Get
        Set(ByVal strValue As Short)
            c_int_nrSequenciaSubempenho = strValue
        End Set
    End Property

    ''' <summary>
    ''' A date of 1/1/1900 or earlier is treated as "not set". The write and lookup methods reject
    ''' such a due date, because dtVencimento is part of the row key.
    ''' </summary>
    Public Property dtVencimento() As Date
        Get
            dtVencimento = c_dat_dtVencimento
        End Get
        Set(ByVal strValue As Date)
            c_dat_dtVencimento = strValue
        End Set
    End Property

    Public Property nrParcela() As Short
        Get
            nrParcela = c_int_nrParcela
        End Get
        Set(ByVal strValue As Short)
            c_int_nrParcela = strValue
        End Set
    End Property

    ''' <summary>
    ''' A value of 1/1/1900 or earlier means the installment is unpaid. The INSERT writes that value
    ''' as Null, and funTrataParcelas resets it to 1/1/1900 before inserting a split-off
    ''' installment.
    ''' </summary>
    Public Property dtPagamento() As Date
        Get
            dtPagamento = c_dat_dtPagamento
        End Get
        Set(ByVal strValue As Date)
            c_dat_dtPagamento = strValue
        End Set
    End Property

    ''' <summary>
    ''' Used only when funTrataParcelas is given a parMovto other than -1. It then becomes the due
    ''' date of the split-off installment, falling back to dtPagamento when it is 1/1/1900 or
    ''' earlier.
    ''' </summary>
    Public Property dtPagamentoLiq() As Date
        Get
            dtPagamentoLiq = c_dat_dtPagamentoLiq
        End Get
        Set(ByVal strValue As Date)
            c_dat_dtPagamentoLiq = strValue
        End Set
    End Property

    Public Property vlParcela() As Decimal
        Get
            vlParcela = c_cur_vlParcela
        End Get
        Set(ByVal strValue As Decimal)
            c_cur_vlParcela = strValue
        End Set
    End Property

    ''' <summary>
    ''' Total amount that funTrataParcelas pays or reverses across installments. Zero is rejected,
    ''' and this field is not cleared after a successful write.
    ''' </summary>
    Public Property vlBaixaEstorno() As Decimal
        Get
            vlBaixaEstorno = c_cur_vlBaixaEstorno
        End Get
        Set(ByVal strValue As Decimal)
            c_cur_vlBaixaEstorno = strValue
        End Set
    End Property

    ''' <summary>
    ''' Writes the current field values as one Parcelas row, chooses INSERT or UPDATE from a fresh
    ''' key lookup, writes the summary log and, when enabled, the detailed log, and then clears the
    ''' key fields. Returns False on any failure. pardtMovimento, when left at its 1/1/1900 default,
    ''' is replaced by the global movement date for logging.
    ''' </summary>
    Public Function funAtualizaRegistro_Parcelas(Optional ByVal pardtMovimento As Date = #1/1/1900#) As Boolean
        Try
            ' Each required-field check follows the same pattern: restore the mouse pointer, roll
            ' back the open transaction, show the message, and return False. cdUnidadeGestora and
            ' nrSequenciaSubempenho are not checked, so zero is accepted for both.
            If c_int_idEmpenho = 0 Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("O campo idEmpenho é obrigatório (funAtualizaRegistro_Parcelas)!", vbCritical)
                funAtualizaRegistro_Parcelas = False
                Exit Function
            End If
            If c_int_dtAnoEmissao = 0 Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("O campo dtAnoEmissao é obrigatório (funAtualizaRegistro_Parcelas)!", vbCritical)
                funAtualizaRegistro_Parcelas = False
                Exit Function
            End If
            If Trim(c_str_nrEmpenho) = "" Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("O campo nrEmpenho é obrigatório (funAtualizaRegistro_Parcelas)!", vbCritical)
                funAtualizaRegistro_Parcelas = False
                Exit Function
            End If
            If c_dat_dtVencimento <= #1/1/1900# Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("O campo dtVencimento é obrigatório (funAtualizaRegistro_Parcelas)!", vbCritical)
                funAtualizaRegistro_Parcelas = False
                Exit Function
            End If
            If c_int_nrParcela = 0 Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("O campo nrParcela é obrigatório (funAtualizaRegistro_Parcelas)!", vbCritical)
                funAtualizaRegistro_Parcelas = False
                Exit Function
            End If
            ' Only reached when the stored text is longer than six characters. In development mode
            ' it only shows the warning and keeps the value. Otherwise it silently keeps the first
            ' six characters.
            If Len6(c_str_nrEmpenho) > 6 Then
                If fugModoDesenvolvimento() Then
                    Call supSMsgBox("O campo nrEmpenho tem tamanho máximo de 6 caracteres e foi repassado com o tamanho de " & Len6(c_str_nrEmpenho) & "." & vbCrLf & vbCrLf & "O mesmo será atualizado com o tamanho máximo permitido (funAtualizaRegistro_Parcelas)!", vbExclamation)
                Else
                    c_str_nrEmpenho = Left(c_str_nrEmpenho, 6)
                End If
            End If
            ' The lookup repeats the same required-field checks and sets c_bol_ExisteRegistro,
            ' which the branch below depends on. A read failure also triggers a rollback here.
            If Not funLeRegistroInterno_Parcelas() Then
                Call sugRollback
                Call supSMsgBox("Erro na leitura da tabela Parcelas (funAtualizaRegistro_Parcelas)!", vbCritical)
                funAtualizaRegistro_Parcelas = False
                Exit Function
            End If
            If Not c_bol_ExisteRegistro Then
                '
                ' Insert da tabela Parcelas
                '
                locSQL = "INSERT INTO Parcelas ("
                ' The insert writes every key column plus dtPagamento and vlParcela.
                ' dtPagamentoLiq and vlBaixaEstorno are never stored.
                locSQL = locSQL & " cdUnidadeGestora , "
                locSQL = locSQL & " idEmpenho , "
                locSQL = locSQL & " dtAnoEmissao , "
                locSQL = locSQL & " nrEmpenho , "
                locSQL = locSQL & " nrSequenciaSubempenho , "
                locSQL = locSQL & " dtVencimento , "
                locSQL = locSQL & " nrParcela , "
                locSQL = locSQL & " dtPagamento , "
                locSQL = locSQL & " vlParcela "
                locSQL = locSQL & ") VALUES ("
                locSQL = locSQL & c_int_cdUnidadeGestora & " , "
                locSQL = locSQL & c_int_idEmpenho & " , "
                locSQL = locSQL & c_int_dtAnoEmissao & " , "
                locSQL = locSQL & """" & supDuplicaAspas(c_str_nrEmpenho) & """" & " , "
                locSQL = locSQL & c_int_nrSequenciaSubempenho & " , "
                ' Dates are written as #mm/dd/yyyy# literals, the delimiter form of the Access/Jet
                ' SQL dialect, whatever the regional date settings are.
                locSQL = locSQL & If(IsNull(c_dat_dtVencimento), "Null", "#" & Format6(c_dat_dtVencimento, "mm/dd/yyyy", 0, 0) & "#") & " , "
                locSQL = locSQL & c_int_nrParcela & " , "
                ' The 1/1/1900 sentinel becomes SQL Null, which is how an installment is recorded
                ' as unpaid. funTrataParcelas later selects unpaid rows with "dtPagamento IS
                ' NULL".
                locSQL = locSQL & If(c_dat_dtPagamento <= #1/1/1900#, "Null", "#" & Format6(c_dat_dtPagamento, "mm/dd/yyyy", 0, 0) & "#") & " , "
                locSQL = locSQL & supConverteNumeroFormatoAmericano(c_cur_vlParcela)
                locSQL = locSQL & ")"

            Else
                '
                ' Update da tabela Parcelas
                '
                locSQL = "UPDATE Parcelas SET"
                ' An update changes only dtPagamento and vlParcela. All seven key columns identify
                ' the row, so changing any key value makes the next call insert a new row instead.
                locSQL = locSQL & " dtPagamento = " & If(IsNull(c_dat_dtPagamento), "Null", "#" & Format6(c_dat_dtPagamento, "mm/dd/yyyy", 0, 0) & "#") & ","
                locSQL = locSQL & " vlParcela = " & supConverteNumeroFormatoAmericano(c_cur_vlParcela)
                locSQL = locSQL & " WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora
                locSQL = locSQL & " AND idEmpenho = " & c_int_idEmpenho
                locSQL = locSQL & " AND dtAnoEmissao = " & c_int_dtAnoEmissao
                locSQL = locSQL & " AND nrEmpenho = """ & supDuplicaAspas(c_str_nrEmpenho) & """"
                locSQL = locSQL & " AND nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho
                locSQL = locSQL & " AND dtVencimento = " & If(IsNull(c_dat_dtVencimento), "Null", "#" & Format6(c_dat_dtVencimento, "mm/dd/yyyy", 0, 0) & "#")
                locSQL = locSQL & " AND nrParcela = " & c_int_nrParcela
            End If

            ' Executes the INSERT or UPDATE without a result recordset. The second argument is
            ' chosen by whether a global transaction is open. On failure this method returns False
            ' without its own rollback or message.
            If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                funAtualizaRegistro_Parcelas = False
                Exit Function
            End If

            ' Builds the summary text of the key that funIncluiLog records. The same glbServico
            ' global is overwritten by the detailed log text below.
            glbServico = (If(c_bol_ExisteRegistro, "Atualização", "Inclusão")) & " Parcelas: "
            glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
            glbServico = glbServico & " idEmpenho: " & c_int_idEmpenho
            glbServico = glbServico & " dtAnoEmissao: " & c_int_dtAnoEmissao
            glbServico = glbServico & " nrEmpenho: " & c_str_nrEmpenho
            glbServico = glbServico & " nrSequenciaSubempenho: " & c_int_nrSequenciaSubempenho
            glbServico = glbServico & " dtVencimento: " & c_dat_dtVencimento
            glbServico = glbServico & " nrParcela: " & c_int_nrParcela

            ' The log date is pardtMovimento, or the global movement date when the caller left the
            ' 1/1/1900 default. A logging failure returns False without rollback.
            If Not funIncluiLog(If(pardtMovimento <= #1/1/1900#, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, pardtMovimento), mdiPrincipal.ActiveForm.Caption, glbServico, "A") Then
                funAtualizaRegistro_Parcelas = False
                Exit Function
            End If

            ' Detailed logging is optional. An insert logs every written value, while an update
            ' logs only the columns that changed, in "De: ... Para ..." form.
            If glbUtilizaLogCompleto Then
                If Not c_bol_ExisteRegistro Then
                    '
                    ' Inserção
                    '
                    glbServico = "Inclusão Parcelas: "
                    glbServico = glbServico & " cdUnidadeGestora: """ & CStr(c_int_cdUnidadeGestora) & """"
                    glbServico = glbServico & " idEmpenho: """ & CStr(c_int_idEmpenho) & """"
                    glbServico = glbServico & " dtAnoEmissao: """ & CStr(c_int_dtAnoEmissao) & """"
                    glbServico = glbServico & " nrEmpenho: """ & c_str_nrEmpenho & """"
                    glbServico = glbServico & " nrSequenciaSubempenho: """ & CStr(c_int_nrSequenciaSubempenho) & """"
                    glbServico = glbServico & " dtVencimento: """ & CStr(c_dat_dtVencimento) & """"
                    glbServico = glbServico & " nrParcela: """ & CStr(c_int_nrParcela) & """"
                    glbServico = glbServico & " dtPagamento: """ & CStr(c_dat_dtPagamento) & """"
                    glbServico = glbServico & " vlParcela: """ & CStr(c_cur_vlParcela) & """"
                    If Not funIncluiLogCompleto(mdiPrincipal.ActiveForm.Caption, glbServico) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Call sugRollback
                        funAtualizaRegistro_Parcelas = False
                        Exit Function
                    End If
                Else
                    '
                    ' Alteração
                    '
                    locAlterou = False
                    glbServico = "Atualização Parcelas: "
                    glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
                    glbServico = glbServico & " idEmpenho: " & c_int_idEmpenho
                    glbServico = glbServico & " dtAnoEmissao: " & c_int_dtAnoEmissao
                    glbServico = glbServico & " nrEmpenho: " & c_str_nrEmpenho
                    glbServico = glbServico & " nrSequenciaSubempenho: " & c_int_nrSequenciaSubempenho
                    glbServico = glbServico & " dtVencimento: " & c_dat_dtVencimento
                    glbServico = glbServico & " nrParcela: " & c_int_nrParcela
                    ' Compares dates through CDate6 and amounts directly against the values held
                    ' by log_clsParcelas. For example, a vlParcela going from 100 to 50 appends "
                    ' vlParcela - De: "100" Para "50"".
                    With log_clsParcelas
                        If CDate6(.dtPagamento) <> CDate6(c_dat_dtPagamento) Then
                            glbServico = glbServico & " dtPagamento" & " - De: " & """" & .dtPagamento & """" & " Para " & """" & CStr(c_dat_dtPagamento) & """"
                            locAlterou = True
                        End If
                        If .vlParcela <> c_cur_vlParcela Then
                            glbServico = glbServico & " vlParcela" & " - De: " & """" & .vlParcela & """" & " Para " & """" & CStr(c_cur_vlParcela) & """"
                            locAlterou = True
                        End If
                    End With
                    ' With no differences found, no detailed entry is written, and the write still
                    ' counts as successful.
                    If locAlterou Then
                        If Not funIncluiLogCompleto(mdiPrincipal.ActiveForm.Caption, glbServico) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Call sugRollback
                            funAtualizaRegistro_Parcelas = False
                            Exit Function
                        End If
                    End If
                End If
            End If
            ' Limpa variaveis
            c_int_cdUnidadeGestora = 0
            ' Clearing the key after a successful write makes every next call fail validation
            ' until the caller fills the key again. This includes the split-off insert done inside
            ' funTrataParcelas.
            c_int_idEmpenho = 0
            c_int_dtAnoEmissao = 0
            ' A single space rather than an empty string, which Trim still turns into "", so the
            ' nrEmpenho required check fails on the next call.
            c_str_nrEmpenho = " "
            c_int_nrSequenciaSubempenho = 0
            c_dat_dtVencimento = #1/1/1900#
            c_int_nrParcela = 0
            c_dat_dtPagamento = #1/1/1900#
            c_cur_vlParcela = 0
            ' dtPagamentoLiq, vlBaixaEstorno and the estorno flag are not cleared here and carry
            ' over into the next use of the object.
            ExisteRegistro = False

            funAtualizaRegistro_Parcelas = True
        Catch excecao As Exception
            ' Any exception is passed to the shared exception handler and reported as False. This
            ' catch does not call sugRollback.
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(excecao)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Looks up the row with the full seven-column key to tell whether it already exists. It only
    ''' reads the database, and returns False on validation, query or exception failure.
    ''' </summary>
    Private Function funLeRegistroInterno_Parcelas() As Boolean
        Try

            If c_int_idEmpenho = 0 Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("O campo idEmpenho é obrigatório (funLeRegistroInterno_Parcelas)!", vbCritical)
                funLeRegistroInterno_Parcelas = False
                Exit Function
            End If
            If c_int_dtAnoEmissao = 0 Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("O campo dtAnoEmissao é obrigatório (funLeRegistroInterno_Parcelas)!", vbCritical)
                funLeRegistroInterno_Parcelas = False
                Exit Function
            End If
            If Trim(c_str_nrEmpenho) = "" Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("O campo nrEmpenho é obrigatório (funLeRegistroInterno_Parcelas)!", vbCritical)
                funLeRegistroInterno_Parcelas = False
                Exit Function
            End If
            If c_dat_dtVencimento <= #1/1/1900# Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("O campo dtVencimento é obrigatório (funLeRegistroInterno_Parcelas)!", vbCritical)
                funLeRegistroInterno_Parcelas = False
                Exit Function
            End If
            If c_int_nrParcela = 0 Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("O campo nrParcela é obrigatório (funLeRegistroInterno_Parcelas)!", vbCritical)
                funLeRegistroInterno_Parcelas = False
                Exit Function
            End If
            ' Matches on the same key columns and literal formats as the UPDATE in
            ' funAtualizaRegistro_Parcelas, so a row found here is the row that the update
            ' changes.
            locSQL = "SELECT * FROM Parcelas"
            locSQL = locSQL & " WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora
            locSQL = locSQL & " AND idEmpenho = " & c_int_idEmpenho
            locSQL = locSQL & " AND dtAnoEmissao = " & c_int_dtAnoEmissao
            locSQL = locSQL & " AND nrEmpenho = """ & supDuplicaAspas(c_str_nrEmpenho) & """"
            locSQL = locSQL & " AND nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho
            locSQL = locSQL & " AND dtVencimento = " & If(IsNull(c_dat_dtVencimento), "Null", "#" & Format6(c_dat_dtVencimento, "mm/dd/yyyy", 0, 0) & "#")
            locSQL = locSQL & " AND nrParcela = " & c_int_nrParcela

            ' The result goes into the shared snpClasse recordset, which is closed before
            ' returning so that funTrataParcelas can reuse it.
            If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpClasse) Then
                funLeRegistroInterno_Parcelas = False
                Exit Function
            End If

            ' Only the presence of a row matters. None of its column values are copied into the
            ' fields.
            If Not snpClasse.EOF Then
                ExisteRegistro = True
            Else
                ExisteRegistro = False
            End If
            snpClasse.Close()

            funLeRegistroInterno_Parcelas = True
        Catch excecao As Exception
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(excecao)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Spreads vlBaixaEstorno across the installments of one commitment. In payment mode it marks
    ''' unpaid installments as paid, oldest due date first. In reversal mode it unpays paid
    ''' installments, most recent payment first. A partially covered installment has its vlParcela
    ''' reduced, and the leftover amount becomes a new unpaid installment numbered after the current
    ''' maximum.
    ''' </summary>
    Public Function funTrataParcelas(Optional ByVal parMovto As Short = -1,
                                     Optional ByVal pardtMovimento As Date = #1/1/1900#) As Boolean
        ' snpParcelas holds the installments being walked, lngNrParcela the highest installment
        ' number, curVlSaldo the amount still to apply, and curVlTemporario the leftover amount
        ' for a new installment.
        Dim snpParcelas As DAORecordset
        Dim lngNrParcela As Short
        Dim curVlSaldo As Decimal
        Dim curVlTemporario As Decimal

        ' The checks cover the commitment key and the due date but not nrParcela, because the
        ' installment numbers come from the table. Unlike the other methods, this one has no Try
        ' block, so exceptions reach the caller.
        If c_int_idEmpenho = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call sugRollback
            Call supSMsgBox("O campo idEmpenho é obrigatório (funTrataParcelas)!", vbCritical)
            funTrataParcelas = False
            Exit Function
        End If
        If c_int_dtAnoEmissao = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call sugRollback
            Call supSMsgBox("O campo dtAnoEmissao é obrigatório (funTrataParcelas)!", vbCritical)
            funTrataParcelas = False
            Exit Function
        End If
        If Trim(c_str_nrEmpenho) = "" Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call sugRollback
            Call supSMsgBox("O campo nrEmpenho é obrigatório (funTrataParcelas)!", vbCritical)
            funTrataParcelas = False
            Exit Function
        End If
        If c_dat_dtVencimento <= #1/1/1900# Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call sugRollback
            Call supSMsgBox("O campo dtVencimento é obrigatório (funTrataParcelas)!", vbCritical)
            funTrataParcelas = False
            Exit Function
        End If
        ' The caller must have assigned inEstornoPagamento, to True for a reversal or False for a
        ' payment, before calling.
        If Not c_bol_InicializouinEstornoPagamento Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call sugRollback
            Call supSMsgBox("O campo de Estorno ou Pagamento não foi inicializado (funTrataParcelas)!", vbCritical)
            funTrataParcelas = False
            Exit Function
        End If
        ' A zero amount is rejected. Otherwise the While loops below would not run and the call
        ' would change nothing.
        If c_cur_vlBaixaEstorno = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call sugRollback
            Call supSMsgBox("O campo vlBaixaEstorno é obrigatório (funTrataParcelas)!", vbCritical)
            funTrataParcelas = False
            Exit Function
        End If
        If Len6(c_str_nrEmpenho) > 6 Then
            If fugModoDesenvolvimento() Then
                Call supSMsgBox("O campo nrEmpenho tem tamanho máximo de 6 caracteres e foi repassado com o tamanho de " & Len6(c_str_nrEmpenho) & "." & vbCrLf & vbCrLf & "O mesmo será atualizado com o tamanho máximo permitido (funTrataParcelas)!", vbExclamation)
            Else
                c_str_nrEmpenho = Left(c_str_nrEmpenho, 6)
            End If
        End If
        ' When IsEmpty6 reports no payment date, the due date is used as the payment date written
        ' to the paid installments.
        If IsEmpty6(c_dat_dtPagamento) Then
            c_dat_dtPagamento = c_dat_dtVencimento
        End If
        curVlTemporario = 0
        ' curVlTemporario starts at zero so that a new installment is only inserted when a split
        ' actually happens.
        curVlSaldo = c_cur_vlBaixaEstorno
        '
        ' Se não é estorno de pagamento então tem que criar uma parcela
        ' Para dar conta do valor a maior
        '
        locSQL = "SELECT MAX(nrParcela) AS Ultima FROM Parcelas "
        ' MAX(nrParcela) over the commitment, across all due dates, gives the base number for a
        ' split-off installment. A Null result means the commitment has no installments at all,
        ' which is treated as an integrity error.
        locSQL = locSQL & " WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora
        locSQL = locSQL & " AND idEmpenho = " & c_int_idEmpenho
        locSQL = locSQL & " AND dtAnoEmissao = " & c_int_dtAnoEmissao
        locSQL = locSQL & " AND nrEmpenho = """ & supDuplicaAspas(c_str_nrEmpenho) & """"
        locSQL = locSQL & " AND nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho

        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpClasse) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            funTrataParcelas = False
            Exit Function
        End If

        If IsNull(snpClasse!Ultima.Value) Then
            snpClasse.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call sugRollback
            Call supSMsgBox("Erro de integridade. Não foi encontrada nenhuma parcela para o empenho (funTrataParcelas) !" & vbCrLf & vbCrLf _
                & "Parâmetro(s) da Function:" & vbCrLf & "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & _
                "idEmpenho = " & c_int_idEmpenho & vbCrLf & _
                "dtAnoEmissao = " & c_int_dtAnoEmissao & vbCrLf & _
                "nrEmpenho = " & c_str_nrEmpenho & vbCrLf & _
                "nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho & vbCrLf & vbCrLf, vbCritical)
            funTrataParcelas = False
            Exit Function
        Else
            ' Kept after the recordset is closed. A new installment gets lngNrParcela + 1, so with
            ' installments 1 to 3 the new one is numbered 4.
            lngNrParcela = snpClasse!Ultima.Value
            snpClasse.Close()
        End If


        If c_bol_inEstornoPagamento Then
            locSQL = "SELECT * FROM Parcelas "
            locSQL = locSQL & " WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora
            locSQL = locSQL & " AND idEmpenho = " & c_int_idEmpenho
            locSQL = locSQL & " AND dtAnoEmissao = " & c_int_dtAnoEmissao
            locSQL = locSQL & " AND nrEmpenho = """ & supDuplicaAspas(c_str_nrEmpenho) & """"
            locSQL = locSQL & " AND nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho
            locSQL = locSQL & " AND NOT dtPagamento IS NULL"
            ' Walks the most recently paid installments first, and within the same payment date
            ' the highest number first, so a reversal undoes the latest payments before older
            ' ones.
            locSQL = locSQL & " ORDER BY dtPagamento DESC, nrParcela DESC"

            If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParcelas) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                funTrataParcelas = False
                Exit Function
            End If

            ' A reversal with no paid installments has nothing to undo. The method rolls back and
            ' asks for the balance recovery routine named in the message.
            If snpParcelas.EOF Then
                snpParcelas.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("Erro de Integridade de Dados, não foi encontrada Parcela(s) pagas para este empenho, execute a Recuperação de Saldos no CPADM (funTrataParcelas) !" & vbCrLf & vbCrLf _
                    & "Parâmetro(s) da Function:" & vbCrLf & "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & _
                    "idEmpenho = " & c_int_idEmpenho & vbCrLf & _
                    "dtAnoEmissao = " & c_int_dtAnoEmissao & vbCrLf & _
                    "nrEmpenho = " & c_str_nrEmpenho & vbCrLf & _
                    "nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho & vbCrLf & vbCrLf, vbCritical)
                funTrataParcelas = False
                Exit Function

            End If
            ' Example: reversing 150 over paid installments of 100 (latest) and 80. The first is
            ' fully unpaid, leaving a balance of 50. The second is reduced to 30 and stays paid,
            ' and curVlTemporario becomes 50, which later becomes a new unpaid installment. The
            ' loop also stops when the rows run out, whatever balance remains.
            While curVlSaldo <> 0
                locSQL = "UPDATE Parcelas SET "

                ' The whole installment is unpaid. Its due date is moved to this object's
                ' dtVencimento and its dtPagamento is cleared.
                If CDec(curVlSaldo) > snpParcelas!vlParcela.Value Then
                    curVlSaldo = CDec(curVlSaldo) - snpParcelas!vlParcela.Value
                    locSQL = locSQL & "dtVencimento = " & "#" & Format6(c_dat_dtVencimento, "MM/DD/YYYY", 0, 0) & "#"
                    locSQL = locSQL & ",dtPagamento = Null"
                ElseIf CDec(curVlSaldo) < snpParcelas!vlParcela.Value Then
                    curVlTemporario = curVlSaldo
                    locSQL = locSQL & "vlParcela = " & supConverteNumeroFormatoAmericano(snpParcelas!vlParcela.Value - curVlSaldo)
                    curVlSaldo = 0
                ElseIf CDec(curVlSaldo) = snpParcelas!vlParcela.Value Then
                    curVlSaldo = 0
                    locSQL = locSQL & "dtPagamento = Null"
                    locSQL = locSQL & ", dtVencimento = " & "#" & Format6(c_dat_dtVencimento, "MM/DD/YYYY", 0, 0) & "#"
                End If

                ' The row is identified by its own key values as read, including its current
                ' dtVencimento, so the match works even though the SET clause may change that
                ' date. cdUnidadeGestora comes from this object's field.
                locSQL = locSQL & " WHERE idEmpenho = " & snpParcelas!idEmpenho.Value
                locSQL = locSQL & " AND dtAnoEmissao = " & snpParcelas!dtAnoEmissao.Value
                locSQL = locSQL & " AND nrEmpenho = '" & snpParcelas!nrEmpenho.Value & "'"
                locSQL = locSQL & " AND nrSequenciaSubempenho = " & snpParcelas!nrSequenciaSubEmpenho.Value
                locSQL = locSQL & " AND dtVencimento = " & "#" & Format6(snpParcelas!dtVencimento.Value, "MM/DD/YYYY", 0, 0) & "#"
                locSQL = locSQL & " AND nrParcela = " & snpParcelas!nrParcela.Value
                locSQL = locSQL & " AND cdUnidadeGestora = " & c_int_cdUnidadeGestora

                ' A failed update closes the recordset and returns False without calling
                ' sugRollback at this point.
                If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    snpParcelas.Close()
                    funTrataParcelas = False
                    Exit Function
                End If

                ' Advancing after each update means each installment is touched at most once per
                ' call.
                snpParcelas.MoveNext()
                If snpParcelas.EOF Then
                    Exit While
                End If
            End While

        Else
            ' Payment mode works on unpaid installments only. Ordering by due date and then number
            ' pays the oldest installment first.
            locSQL = "SELECT * FROM Parcelas "
            locSQL = locSQL & " WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora
            locSQL = locSQL & " AND idEmpenho = " & c_int_idEmpenho
            locSQL = locSQL & " AND dtAnoEmissao = " & c_int_dtAnoEmissao
            locSQL = locSQL & " AND nrEmpenho = """ & supDuplicaAspas(c_str_nrEmpenho) & """"
            locSQL = locSQL & " AND nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho
            locSQL = locSQL & " AND dtPagamento IS NULL"
            locSQL = locSQL & " ORDER BY dtVencimento, nrParcela"

            If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpParcelas) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                funTrataParcelas = False
                Exit Function
            End If

            ' A payment with no unpaid installments left is treated as an integrity error and
            ' rolled back.
            If snpParcelas.EOF Then
                snpParcelas.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sugRollback
                Call supSMsgBox("Erro de Integridade de Dados, não foi encontrada Parcela(s) a Pagar para este empenho, execute a Recuperação de Saldos no CPADM (funTrataParcela) !" & vbCrLf & vbCrLf _
                    & "Parâmetro(s) da Function:" & vbCrLf & "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & _
                    "idEmpenho = " & c_int_idEmpenho & vbCrLf & _
                    "dtAnoEmissao = " & c_int_dtAnoEmissao & vbCrLf & _
                    "nrEmpenho = " & c_str_nrEmpenho & vbCrLf & _
                    "nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho & vbCrLf & vbCrLf, vbCritical)
                funTrataParcelas = False
                Exit Function
            End If

            ' Example: paying 250 over unpaid installments of 100, 100 and 100. The first two are
            ' marked paid, leaving 150 and then 50. The third is reduced to 50 and marked paid,
            ' and curVlTemporario becomes 50, which becomes a new unpaid installment numbered
            ' after the current maximum.
            While curVlSaldo <> 0
                locSQL = "UPDATE Parcelas SET "
                If CDec(curVlSaldo) > snpParcelas!vlParcela.Value Then
                    '
                    ' Saldo é maior do que o total da parcela, irá para a proxima
                    '
                    curVlSaldo = CDec(curVlSaldo) - snpParcelas!vlParcela.Value
                    ' The installment is fully paid with the chosen payment date, and its own
                    ' value is subtracted from the balance.
                    locSQL = locSQL & "dtPagamento = #" & Format6(c_dat_dtPagamento, "MM/DD/YYYY", 0, 0) & "#"
                ElseIf CDec(curVlSaldo) < snpParcelas!vlParcela.Value Then
                    '
                    ' Saldo é menor do que o total da parcela, tem que dividir a
                    ' parcela e criar uma nova para guardar o saldo a mais
                    '
                    curVlTemporario = CDec(snpParcelas!vlParcela.Value - curVlSaldo)
                    ' Partial payment: the row keeps only the paid part as its value and is marked
                    ' paid. The unpaid part (installment value minus balance) moves to
                    ' curVlTemporario.
                    locSQL = locSQL & "vlParcela = " & supConverteNumeroFormatoAmericano(CDec(curVlSaldo))
                    curVlSaldo = 0

                    locSQL = locSQL & ", dtPagamento = #" & Format6(c_dat_dtPagamento, "MM/DD/YYYY", 0, 0) & "#"
                ElseIf CDec(curVlSaldo) = snpParcelas!vlParcela.Value Then
                    curVlSaldo = 0
                    ' An exact match pays the installment in full, with no leftover to split off.
                    locSQL = locSQL & "dtPagamento = #" & Format6(c_dat_dtPagamento, "MM/DD/YYYY", 0, 0) & "#"
                End If
                locSQL = locSQL & " WHERE idEmpenho = " & snpParcelas!idEmpenho.Value
                locSQL = locSQL & " AND dtAnoEmissao = " & snpParcelas!dtAnoEmissao.Value
                locSQL = locSQL & " AND nrEmpenho = '" & snpParcelas!nrEmpenho.Value & "'"
                locSQL = locSQL & " AND nrSequenciaSubempenho = " & snpParcelas!nrSequenciaSubEmpenho.Value
                locSQL = locSQL & " AND dtVencimento = #" & Format6(snpParcelas!dtVencimento.Value, "MM/DD/YYYY", 0, 0) & "#"
                locSQL = locSQL & " AND nrParcela = " & snpParcelas!nrParcela.Value
                locSQL = locSQL & " AND cdUnidadeGestora = " & c_int_cdUnidadeGestora

                ' Each UPDATE runs immediately inside the loop, so a failure part-way leaves the
                ' earlier updates to whatever transaction the caller has open.
                If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    snpParcelas.Close()
                    funTrataParcelas = False
                    Exit Function
                End If
                snpParcelas.MoveNext()
                If snpParcelas.EOF Then
                    Exit While
                End If
            End While
        End If

        '
        ' Incluir uma Nova Parcela referente ao valor a maior
        ' Pois para que não fosse gerada a pendencia foi informado
        ' um valor menor em relação ao saldo existente
        '
        If curVlTemporario > 0 Then
            ' The leftover becomes a new installment numbered after the current maximum, with the
            ' leftover as its value. For example, with a maximum of 3 and a leftover of 50,
            ' installment 4 is worth 50.
            c_int_nrParcela = lngNrParcela + 1
            c_cur_vlParcela = curVlTemporario
            ' When parMovto is given, the new installment falls due on the liquidation payment
            ' date, or on dtPagamento if that is unset. Otherwise it keeps this object's
            ' dtVencimento.
            If parMovto <> -1 Then
                If c_dat_dtPagamentoLiq <= #1/1/1900# Then
                    c_dat_dtVencimento = c_dat_dtPagamento
                Else
                    c_dat_dtVencimento = c_dat_dtPagamentoLiq
                End If
            End If
            ' Setting the sentinel makes the INSERT write dtPagamento as Null, so the new
            ' installment is unpaid and can be selected by a later payment.
            c_dat_dtPagamento = #1/1/1900#
            ' The write first looks up the key and so normally inserts a new row. On success it
            ' also clears the key fields of this object.
            If Not funAtualizaRegistro_Parcelas(pardtMovimento) Then
                funTrataParcelas = False
                Exit Function
            End If
        End If
        ' Closed only after the loop, on the success path. The loop's failure paths close it
        ' before leaving.
        snpParcelas.Close()

        funTrataParcelas = True

    End Function


End Class
