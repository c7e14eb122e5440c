' Holds one MovimentoVencimentoEmpenho row in private fields exposed as properties, and inserts it
' into that table with audit logging. A caller sets the properties and then calls
' funAtualizaRegistro_MovimentoVencimentoEmpenho. That function checks the year and value, and
' replaces nrSequenciaMovimentoEmpenho with the table's highest value plus one. It asks the
' private reader whether that key already exists, runs an INSERT, writes log entries and finally
' clears every field. The two functions share locSQL, snpClasse and c_bol_ExisteRegistro, and the
' reader must run only after the new sequence is stored. Every failure shows a message box and,
' when glbInTransacao is set, usually calls sugRollback and supSubLiberaGravacao.
Option Explicit On
Imports SULibrary.CP.Geral.modFuncoesGerais
Imports SULibrary.CP.Geral.modConstantesGerais
Imports SULibrary.CP.Geral.modRotinas
Imports GARMETIX.Financeira.CP.Comum
Imports SULibrary.CP.Geral.modIAFinanceiro
Imports pda = SULibrary.CP.Geral.modSUMULTUS
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio


Public Class objMovimentoVenctoEmpenho

    ''' <summary>
    ''' Recordset used only by the reader, which opens it and closes it within the same call.
    ''' </summary>
    Dim snpClasse As DAORecordset
    ''' <summary>
    ''' Holds Err.Number, taken before On Error Resume Next clears the error, so
    ''' supRetornaErroTraduzido receives the original code.
    ''' </summary>
    Dim c_var_Erro
    ''' <summary>
    ''' Read only in the full-log update branch, where its vlMovimento is compared with the current
    ''' value to describe the change.
    ''' </summary>
    Dim log_clsMovimentoVencimentoEmpenho As objMovimentoVenctoEmpenho
    ''' <summary>
    ''' Set to True when a compared field differs, and checked to decide whether the full update log
    ''' entry is written.
    ''' </summary>
    Dim locAlterou As Boolean
    ''' <summary>
    ''' Shared by both functions; the reader overwrites it, so the updater builds its INSERT only
    ''' after the reader has returned.
    ''' </summary>
    Dim locSQL As String = ""
    ''' <summary>
    ''' Written by the reader and read by the updater, which inserts only when it is False; it is
    ''' reset to False after a successful insert.
    ''' </summary>
    Private c_bol_ExisteRegistro As Boolean
    Private c_str_nomeTelaLog As String = ""
    ''' <summary>
    ''' Whatever the caller assigns here is replaced by the updater with the next free sequence
    ''' before the row is read or inserted.
    ''' </summary>
    Private c_lng_nrSequenciaMovimentoEmpenho As Integer
    Private c_int_cdUnidadeGestora As Short
    Private c_int_inVencimento As Short
    Private c_int_inMovimento As Short
    Private c_int_idTipoMovimento As Short
    Private c_int_dtAnoEmissao As Short
    Private c_str_nrEmpenho As String = ""
    Private c_int_nrSequenciaSubempenho As Short
    Private c_lng_nrSequencia As Integer
    Private c_lng_nrSequenciaSistema As Integer
    Private c_lng_nrSequenciaLiquidacao As Integer
    ''' <summary>
    ''' Dates are kept as Object so they can hold Null6 after the post-insert reset; the updater
    ''' formats them as MM/DD/YYYY inside # delimiters.
    ''' </summary>
    Private c_dat_dtMovimento As Object
    Private c_dat_dtVencimento As Object
    ''' <summary>
    ''' A value of zero is refused by the updater, so every inserted row carries a nonzero
    ''' vlMovimento.
    ''' </summary>
    Private c_cur_vlMovimento As Decimal

    ''' <summary>
    ''' Any value a caller assigns is overwritten by the reader before the updater reads it.
    ''' </summary>
    Public Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = c_bol_ExisteRegistro
        End Get
        Set(ByVal Value As Boolean)
            c_bol_ExisteRegistro = Value
        End Set
    End Property
    Public Property cdUnidadeGestora() As Short
        Get
            cdUnidadeGestora = c_int_cdUnidadeGestora
        End Get
        Set(ByVal Value As Short)
            c_int_cdUnidadeGestora = Value
        End Set
    End Property
    Public Property dtVencimento() As Object
        Get
            dtVencimento = c_dat_dtVencimento
        End Get
        Set(ByVal Value As Object)
            c_dat_dtVencimento = Value
        End Set
    End Property

    Public Property nrSequenciaLiquidacao() As Integer
        Get
            nrSequenciaLiquidacao = c_lng_nrSequenciaLiquidacao
        End Get
        Set(ByVal Value As Integer)
            c_lng_nrSequenciaLiquidacao = Value
        End Set
    End Property

    Public Property nrSequencia() As Integer
        Get
            nrSequencia = c_lng_nrSequencia
        End Get
        Set(ByVal Value As Integer)
            c_lng_nrSequencia = Value
        End Set
    End Property

    Public Property nrSequenciaSistema() As Integer
        Get
            nrSequenciaSistema = c_lng_nrSequenciaSistema
        End Get
        Set(ByVal Value As Integer)
            c_lng_nrSequenciaSistema = Value
        End Set
    End Property

    Public Property nrSequenciaMovimentoEmpenho() As Integer
        Get
            nrSequenciaMovimentoEmpenho = c_lng_nrSequenciaMovimentoEmpenho
        End Get
        Set(ByVal Value As Integer)
            c_lng_nrSequenciaMovimentoEmpenho = Value
        End Set
    End Property
    Public Property dtMovimento() As Object
        Get
            dtMovimento = c_dat_dtMovimento
        End Get
        Set(ByVal Value As Object)
            c_dat_dtMovimento = Value
        End Set
    End Property
    Public Property vlMovimento() As Decimal
        Get
            vlMovimento = c_cur_vlMovimento
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlMovimento = Value
        End Set
    End Property
    Public Property inVencimento() As Short
        Get
            inVencimento = c_int_inVencimento
        End Get
        Set(ByVal Value As Short)
            c_int_inVencimento = Value
        End Set
    End Property
    Public Property inMovimento() As Short
        Get
            inMovimento = c_int_inMovimento
        End Get
        Set(ByVal Value As Short)
            c_int_inMovimento = Value
        End Set
    End Property
    Public Property idTipoMovimento() As Short
        Get
            idTipoMovimento = c_int_idTipoMovimento
        End Get
        Set(ByVal Value As Short)
            c_int_idTipoMovimento = Value
        End Set
    End Property
    Public Property dtAnoEmissao() As Short
        Get
            dtAnoEmissao = c_int_dtAnoEmissao
        End Get
        Set(ByVal Value As Short)
            c_int_dtAnoEmissao = Value
        End Set
    End Property
    Public Property NomeTelaLog() As String
        Get
            NomeTelaLog = c_str_nomeTelaLog
        End Get
        Set(ByVal Value As String)
            c_str_nomeTelaLog = Value
        End Set
    End Property
    Public Property nrEmpenho() As String
        Get
            nrEmpenho = c_str_nrEmpenho
        End Get
        Set(ByVal Value As String)
            c_str_nrEmpenho = Value
        End Set
    End Property
    Public Property nrSequenciaSubEmpenho() As Short
        Get
            nrSequenciaSubEmpenho = c_int_nrSequenciaSubempenho
        End Get
        Set(ByVal Value As Short)
            c_int_nrSequenciaSubempenho = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns True only when the whole path completes; each early Exit Function leaves the Boolean
    ''' default False. The default 1/1/1900 acts as a marker meaning that the log entry uses
    ''' VariaveisGlobais.glbDtMovimento instead of a caller-supplied date.
    ''' </summary>
    Public Function funAtualizaRegistro_MovimentoVencimentoEmpenho(Optional pardtMovimento As Date = #1/1/1900#) As Boolean
        Dim locNomeTela As String = ""
        Dim locNrUltimaSequencia As Integer
        Dim snpTemp As DAORecordset

        On Error GoTo errofuncao

        ' A year of 0 counts as not filled in; the check runs before any database access, and the
        ' reader repeats it.
        If c_int_dtAnoEmissao = 0 Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo c_int_dtAnoEmissao é obrigatório (funAtualizaRegistro_MovimentoVencimentoEmpenho)!", vbCritical)
            Exit Function
        End If
        ' A zero value is refused, so an unset vlMovimento never reaches the table.
        If c_cur_vlMovimento = 0 Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("Não foi repassado nenhum valor para ser atualizado (funAtualizaRegistro_MovimentoVencimentoEmpenho)!", vbCritical)
            Exit Function
        End If
        locNomeTela = c_str_nomeTelaLog

        ' A blank or all-space screen name falls back to the caption of the active MDI child, so
        ' the log always records some screen.
        If Trim(c_str_nomeTelaLog) = "" Then
            locNomeTela = mdiPrincipal.ActiveForm.Caption
        End If
        'PEGA PRÓXIMO NÚMERO DE SEQUENCIAMOVIMENTOEMPENHO DISPONÍVEL
        locNrUltimaSequencia = 1

        ' MAX over the whole table, not per cdUnidadeGestora, so the sequence is unique across all
        ' units.
        locSQL = "SELECT Max(nrSequenciaMovimentoEmpenho) as nrUltimaSequencia FROM MovimentoVencimentoEmpenho"
        ' Flag 2048 is passed only inside a transaction; a failed query releases with
        ' supSubLiberaGravacao and returns False.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snpTemp) Then
            supSubLiberaGravacao()
            Exit Function
        End If
        ' An aggregate query normally returns one row, so EOF is handled as an error rather than
        ' as an empty table.
        If snpTemp.EOF Then
            snpTemp.Close()
            Screen6.MousePointer = vbDefault
            supSubLiberaGravacao()
            supSMsgBox("Erro na busca do próximo número de MovimentoVencimentoEmpenho. (funAtualizaRegistro_MovimentoVencimentoEmpenho)!", vbCritical)
            Exit Function
        Else
            ' An empty table yields a single Null row, leaving the sequence at 1; if the highest
            ' sequence is 41, the new one is 42.
            If Not IsNull(snpTemp("nrUltimaSequencia").Value) Then
                locNrUltimaSequencia = snpTemp("nrUltimaSequencia").Value + 1
            End If
            snpTemp.Close()
        End If
        ' Stored in the field because the reader builds its WHERE clause from
        ' c_lng_nrSequenciaMovimentoEmpenho and c_int_cdUnidadeGestora.
        c_lng_nrSequenciaMovimentoEmpenho = locNrUltimaSequencia
        'PEGA PRÓXIMO NÚMERO DE SEQUENCIAMOVIMENTOEMPENHO DISPONÍVEL

        If Not funLeRegistroInterno_MovimentoVencimentoEmpenho() Then
            supSMsgBox("Erro na leitura da tabela MovimentoVencimentoEmpenho (funAtualizaRegistro_MovimentoVencimentoEmpenho)!", vbCritical)
            Exit Function
        End If

        ' The row is inserted only when the reader found no match for this unit and sequence.
        If Not c_bol_ExisteRegistro Then
            locSQL = "INSERT INTO MovimentoVencimentoEmpenho ("
            locSQL = locSQL & " cdUnidadeGestora , "
            locSQL = locSQL & " nrSequenciaMovimentoEmpenho, "
            locSQL = locSQL & " inVencimento, "
            locSQL = locSQL & " inMovimento, "
            locSQL = locSQL & " idTipoMovimento, "
            locSQL = locSQL & " dtAnoEmissao, "
            locSQL = locSQL & " nrEmpenho, "
            locSQL = locSQL & " nrSequenciaSubempenho, "
            locSQL = locSQL & " dtMovimento, "
            locSQL = locSQL & " dtVencimento, "
            locSQL = locSQL & " nrSequencia, "
            locSQL = locSQL & " nrSequenciaSistema, "
            locSQL = locSQL & " nrSequenciaLiquidacao, "
            locSQL = locSQL & " vlMovimento "
            locSQL = locSQL & ") VALUES ("
            ' The column order in VALUES must match the column list above, one to one.
            locSQL = locSQL & c_int_cdUnidadeGestora & " , "
            locSQL = locSQL & c_lng_nrSequenciaMovimentoEmpenho & " , "
            locSQL = locSQL & c_int_inVencimento & " , "
            locSQL = locSQL & c_int_inMovimento & " , "
            locSQL = locSQL & c_int_idTipoMovimento & " , "
            locSQL = locSQL & c_int_dtAnoEmissao & " , "
            ' Apostrophes are doubled so that a nrEmpenho such as 12'A becomes the literal '12''A'
            ' and does not end the string early.
            locSQL = locSQL & "'" & Replace(c_str_nrEmpenho, "'", "''") & "' , "
            locSQL = locSQL & c_int_nrSequenciaSubempenho & " , "
            ' The # delimiters with month first mean day 5 of month 3 is written as #03/05/
            ' followed by the year.
            locSQL = locSQL & "#" & VB6Methods.Format6(c_dat_dtMovimento, "MM/DD/YYYY", 0, 0) & "# , "
            locSQL = locSQL & "#" & VB6Methods.Format6(c_dat_dtVencimento, "MM/DD/YYYY", 0, 0) & "# , "
            locSQL = locSQL & c_lng_nrSequencia & " , "
            locSQL = locSQL & c_lng_nrSequenciaSistema & " , "
            locSQL = locSQL & c_lng_nrSequenciaLiquidacao & " , "
            ' The value is passed through supConverteNumeroFormatoAmericano to produce the numeric
            ' literal placed in the statement.
            locSQL = locSQL & supConverteNumeroFormatoAmericano(c_cur_vlMovimento)
            locSQL = locSQL & ")"
        Else
            ' An existing key is rolled back and reported with its unit and sequence, and no
            ' INSERT is run.
            sugRollback()
            supSMsgBox("Erro na sequência de movimento, a mesma já existe na Function: funAtualizaRegistro_MovimentoVencimentoEmpenho" & _
                    vbCrLf & vbCrLf & _
                    "Parâmetro(s) da Function:" & vbCrLf & _
                    "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & _
                    "nrSequenciaMovimentoEmpenho = " & c_lng_nrSequenciaMovimentoEmpenho & _
                    vbCrLf & vbCrLf, vbCritical)
            Exit Function
        End If

        ' The INSERT goes through the same recordset helper as the queries, with dbOpenSnapshot
        ' and no recordset argument.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            supSubLiberaGravacao()
            Exit Function
        End If
        ' glbServico is global text reused for both log calls; the label depends on
        ' c_bol_ExisteRegistro, which is False on this path.
        glbServico = If(c_bol_ExisteRegistro, "Atualização", "Inclusão") & " MovimentoVencimentoEmpenho: "
        glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
        glbServico = glbServico & " nrSequenciaMovimentoEmpenho: " & c_lng_nrSequenciaMovimentoEmpenho
        ' The log date is pardtMovimento unless it still equals the 1/1/1900 marker, in which case
        ' the global movement date is used.
        If Not funIncluiLog(If(pardtMovimento = #1/1/1900#, VariaveisGlobais.glbDtMovimento, pardtMovimento), locNomeTela, glbServico, "A") Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            Exit Function
        End If
        ' When glbUtilizaLogCompleto is on, a second, detailed entry is written in addition to the
        ' short one above.
        If glbUtilizaLogCompleto Then
            ' For an insert, the detailed entry lists every field; the value is wrapped in double
            ' quotes.
            If Not c_bol_ExisteRegistro Then
                glbServico = "Inclusão MovimentoVencimentoEmpenho: "
                glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
                glbServico = glbServico & " nrSequenciaMovimentoEmpenho: " & c_lng_nrSequenciaMovimentoEmpenho
                glbServico = glbServico & " inVencimento: " & c_int_inVencimento
                glbServico = glbServico & " inMovimento: " & c_int_inMovimento
                glbServico = glbServico & " idTipoMovimento: " & c_int_idTipoMovimento
                glbServico = glbServico & " dtAnoEmissao: " & c_int_dtAnoEmissao
                glbServico = glbServico & " nrEmpenho: " & c_str_nrEmpenho
                glbServico = glbServico & " nrSequenciaSubempenho: " & c_int_nrSequenciaSubempenho
                glbServico = glbServico & (" dtMovimento: " & c_dat_dtMovimento)
                glbServico = glbServico & (" dtVencimento: " & c_dat_dtVencimento)
                glbServico = glbServico & " nrSequencia: " & c_lng_nrSequencia
                glbServico = glbServico & " nrSequenciaSistema: " & c_lng_nrSequenciaSistema
                glbServico = glbServico & " nrSequenciaLiquidacao: " & c_lng_nrSequenciaLiquidacao
                glbServico = glbServico & " vlMovimento: """ & c_cur_vlMovimento & """"
                ' A failure of the detailed log rolls back inside a transaction, so the inserted
                ' row does not stay without its log.
                If Not funIncluiLogCompleto(locNomeTela, glbServico) Then
                    Screen6.MousePointer = vbDefault
                    If glbInTransacao Then
                        sugRollback()
                        supSubLiberaGravacao()
                    End If
                    Exit Function
                End If
            Else
                ' The update branch compares only vlMovimento and writes the detailed entry only
                ' when that value differs.
                locAlterou = False
                glbServico = "Atualização MovimentoVencimentoEmpenho: "
                glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
                glbServico = glbServico & " nrSequenciaMovimentoEmpenho: " & c_lng_nrSequenciaMovimentoEmpenho
                With log_clsMovimentoVencimentoEmpenho
                    If .vlMovimento <> c_cur_vlMovimento Then
                        glbServico = glbServico & " vlMovimento - De: """ & .vlMovimento & """ Para """ & c_cur_vlMovimento & """"
                        locAlterou = True
                    End If

                End With
                If locAlterou Then
                    If Not funIncluiLogCompleto(locNomeTela, glbServico) Then
                        Screen6.MousePointer = vbDefault
                        If glbInTransacao Then
                            sugRollback()
                            supSubLiberaGravacao()
                        End If
                        Exit Function
                    End If
                End If
            End If
        End If
        ' Clearing all fields after success lets the same object be reused; nrEmpenho becomes a
        ' single space and both dates become Null6.
        c_int_cdUnidadeGestora = 0
        c_lng_nrSequenciaMovimentoEmpenho = 0
        c_int_inVencimento = 0
        c_int_inMovimento = 0
        c_int_idTipoMovimento = 0
        c_int_dtAnoEmissao = 0
        c_str_nrEmpenho = " "
        c_int_nrSequenciaSubempenho = 0
        c_dat_dtMovimento = VB6VariantMethods.Null6
        c_dat_dtVencimento = VB6VariantMethods.Null6
        c_lng_nrSequencia = 0
        c_lng_nrSequenciaSistema = 0
        c_lng_nrSequenciaLiquidacao = 0
        c_cur_vlMovimento = 0
        ' Reset through the property, which writes the same field the reader sets.
        ExisteRegistro = False
        funAtualizaRegistro_MovimentoVencimentoEmpenho = True
        Exit Function
' Any runtime error ends here: the code is saved, later errors are ignored, a transaction is
' rolled back, and all field values are shown together with the translated error.
errofuncao:
        c_var_Erro = Err.Number
        On Error Resume Next
        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If
        supSMsgBox("O seguinte erro aconteceu na Function: funAtualizaRegistro_MovimentoVencimentoEmpenho" & vbCrLf & _
                    vbCrLf & _
                    "Parâmetro(s) da Function:" & vbCrLf & _
                    "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & _
                    "nrSequenciaMovimentoEmpenho = " & c_lng_nrSequenciaMovimentoEmpenho & vbCrLf & _
                    "inVencimento = " & c_int_inVencimento & vbCrLf & _
                    "inMovimento = " & c_int_inMovimento & vbCrLf & _
                    "idTipoMovimento = " & c_int_idTipoMovimento & vbCrLf & _
                    "dtAnoEmissao = " & c_int_dtAnoEmissao & vbCrLf & _
                    "nrEmpenho = " & c_str_nrEmpenho & vbCrLf & _
                    "nrSequenciaSubempenho = " & c_int_nrSequenciaSubempenho & vbCrLf & _
                    "dtMovimento = " & c_dat_dtMovimento & vbCrLf & _
                    "dtVencimento = " & c_dat_dtVencimento & vbCrLf & _
                    "nrSequencia = " & c_lng_nrSequencia & vbCrLf & _
                    "nrSequenciaSistema = " & c_lng_nrSequenciaSistema & vbCrLf & _
                    "nrSequenciaLiquidacao = " & c_lng_nrSequenciaLiquidacao & vbCrLf & _
                    "vlMovimento = " & c_cur_vlMovimento & vbCrLf & _
                    vbCrLf & _
                    supRetornaErroTraduzido(c_var_Erro, True), vbCritical)
    End Function
    ''' <summary>
    ''' Checks whether a row exists for the current unit and sequence and records the answer in
    ''' c_bol_ExisteRegistro. Returns True when the query ran, whether or not a row was found.
    ''' </summary>
    Private Function funLeRegistroInterno_MovimentoVencimentoEmpenho() As Boolean

        On Error GoTo errofuncao

        ' The same year check as the updater, so the reader also refuses to run when the year is
        ' 0.
        If c_int_dtAnoEmissao = 0 Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo dtAnoEmissao é obrigatório (funLeRegistroInterno_MovimentoVencimentoEmpenho)!", vbCritical)
            Exit Function
        End If
        ' Only cdUnidadeGestora and nrSequenciaMovimentoEmpenho form the lookup; the year,
        ' nrEmpenho and the other fields play no part in it.
        locSQL = "SELECT * FROM MovimentoVencimentoEmpenho"
        locSQL = locSQL & " WHERE cdUnidadeGestora = " & c_int_cdUnidadeGestora
        locSQL = locSQL & " AND nrSequenciaMovimentoEmpenho = " & c_lng_nrSequenciaMovimentoEmpenho

        ' Opens a dynaset into the shared snpClasse; on failure it releases with
        ' supSubLiberaGravacao and returns False.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snpClasse) Then
            Screen6.MousePointer = vbDefault
            supSubLiberaGravacao()
            Exit Function
        End If
        ' Any returned row counts as existing; the row's columns are not read.
        If Not snpClasse.EOF Then
            c_bol_ExisteRegistro = True
        Else
            c_bol_ExisteRegistro = False
        End If
        ' Closed here so snpClasse is not left open for the next call.
        snpClasse.Close()
        funLeRegistroInterno_MovimentoVencimentoEmpenho = True
        Exit Function
' Saves the error code, rolls back inside a transaction and reports the unit and sequence that
' were searched.
errofuncao:
        c_var_Erro = Err.Number
        On Error Resume Next
        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If
        supSMsgBox("O seguinte erro aconteceu na Function: funLeRegistroInterno_MovimentoVencimentoEmpenho" & vbCrLf & _
                   vbCrLf & _
                   "Parâmetro(s) da Function:" & vbCrLf & _
                   "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & _
                   "nrSequenciaMovimentoEmpenho = " & c_lng_nrSequenciaMovimentoEmpenho & vbCrLf & _
                   vbCrLf & _
                   supRetornaErroTraduzido(c_var_Erro, True), vbCritical)
        ' Errors stay suppressed so that closing a recordset that was never opened, or is already
        ' closed, does not raise again.
        On Error Resume Next
        snpClasse.Close()
    End Function

End Class
