' Keeps one monthly supplier balance row of the SaldoFornecedor table, keyed by management unit,
' supplier and month, together with the five amounts stored in it. Callers set the key properties
' and may call funLeRegistro_SaldoFornecedor to load the stored amounts. They then set the amounts
' and call funAtualizaRegistro_SaldoFornecedor, which checks for the row through
' funLeRegistroInterno_SaldoFornecedor and then inserts it or adds the amounts to it. The three
' methods share the key fields, the SQL buffer and the recordset held by the class. Failures
' usually reset the mouse pointer, roll back any open global transaction, show a message box and
' leave the method returning False.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Public Class objSaldoFornecedor

    'DECLARACAO DE VARIAVEIS LOCAIS PARA GUARDAR OS VALORES DAS
    'PROPRIEDADES (PROPERTY LET/GET)

    Dim c_int_cdUnidadeGestora As Short
    ''' <summary>
    ''' Supplier code; with the unit code and the month it forms the row key. Zero is rejected by
    ''' every method that reads or writes.
    ''' </summary>
    Dim c_lng_cdFornecedor As Integer
    ''' <summary>
    ''' Month number of the movement. Zero is rejected by all three methods, but values above 12 are
    ''' rejected only by the public read and the write, not by the internal read.
    ''' </summary>
    Dim c_int_dtMesMovimento As Short
    ''' <summary>
    ''' Amounts of the row. On insert they are written as given; on update each one is added to the
    ''' stored column. After a read they hold stored totals, but before a write they must hold the
    ''' amount to add.
    ''' </summary>
    Dim c_cur_vlEmpenhado As Decimal
    Dim c_cur_vlLiquidado As Decimal
    Dim c_cur_vlPago As Decimal
    Dim c_cur_vlEmpenhadoExtra As Decimal
    Dim c_cur_vlPagoExtra As Decimal

    ''' <summary>
    ''' Set by both read methods: True when a row with the current key was found.
    ''' funAtualizaRegistro_SaldoFornecedor uses it to choose INSERT or UPDATE, and clears it after
    ''' a successful write.
    ''' </summary>
    Dim c_bol_ExisteRegistro As Boolean

    ''' <summary>
    ''' Each handler captures the error number first, because the On Error Resume Next that follows
    ''' clears Err; this lets the translated message show the original error.
    ''' </summary>
    Dim c_var_Erro As Object

    ''' <summary>
    ''' Recordset shared by the two read methods; each opens it for its SELECT and closes it before
    ''' returning True.
    ''' </summary>
    Dim snpClasse As DAORecordset

    ''' <summary>
    ''' Snapshot of the amounts as read by funLeRegistro_SaldoFornecedor, built only while full
    ''' logging is on; the update branch of the full log compares against it.
    ''' </summary>
    Dim log_clsSaldoFornecedor As objSaldoFornecedor
    Dim locAlterou As Boolean

    ''' <summary>
    ''' Shared SQL buffer that each method rebuilds from scratch before running its statement.
    ''' </summary>
    Dim locSQL As String = ""

    ''' <summary>
    ''' Writes the current key and amounts: it inserts a new row or adds the amounts onto the
    ''' existing one. An empty parNomeTela takes the caption of the active MDI child. Returns True
    ''' only after the statement and the logs succeed; then all key and amount fields are zeroed so
    ''' the object is ready for the next key.
    ''' </summary>
    Public Function funAtualizaRegistro_SaldoFornecedor(Optional pardtMovimento As Date = #12/30/1899#, Optional parNomeTela As String = "") As Boolean

        If parNomeTela = "" Then parNomeTela = mdiPrincipal.ActiveForm.Caption

        On Error GoTo TrblAtualizaRegistro_SaldoFornecedor

        'valida propriedades obrigatórias

        If c_lng_cdFornecedor = 0 Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo cdFornecedor é obrigatório (funAtualizaRegistro_SaldoFornecedor)!")
            Exit Function
        End If

        If c_int_dtMesMovimento = 0 Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo dtMesMovimento é obrigatório (funAtualizaRegistro_SaldoFornecedor)!")
            Exit Function
        End If

        ' Upper bound of the month check; together with the zero check above, a month of 13 is
        ' refused and its value is shown in the message.
        If c_int_dtMesMovimento > 12 Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo dtMesMovimento deve estar no intervalo de 1 à 12 e foi fornecido como " & c_int_dtMesMovimento & " (funAtualizaRegistro_SaldoFornecedor)!")
            Exit Function
        End If

        ' Only sets ExisteRegistro; unlike funLeRegistro_SaldoFornecedor it leaves the amount
        ' fields alone, so the values the caller set are the ones written below. Its key checks
        ' cannot fail here because the same checks already ran above.
        If Not funLeRegistroInterno_SaldoFornecedor() Then
            supSMsgBox("Erro na leitura da tabela SaldoFornecedor (funAtualizaRegistro_SaldoFornecedor)!")
            Exit Function
        End If

        If Not c_bol_ExisteRegistro Then
            ' New row: the amounts go in unchanged. The keys are concatenated as integers, while
            ' the amounts pass through supConverteNumeroFormatoAmericano before joining the SQL
            ' text.
            locSQL = "INSERT INTO SaldoFornecedor ("
            locSQL = locSQL & " cdUnidadeGestora , "
            locSQL = locSQL & " cdFornecedor , "
            locSQL = locSQL & " dtMesMovimento , "
            locSQL = locSQL & " vlEmpenhado , "
            locSQL = locSQL & " vlLiquidado , "
            locSQL = locSQL & " vlPago , "
            locSQL = locSQL & " vlEmpenhadoExtra , "
            locSQL = locSQL & " VlPagoExtra "
            locSQL = locSQL & ") VALUES ("
            locSQL = locSQL & "" & c_int_cdUnidadeGestora & " , "
            locSQL = locSQL & "" & c_lng_cdFornecedor & " , "
            locSQL = locSQL & "" & c_int_dtMesMovimento & " , "
            locSQL = locSQL & supConverteNumeroFormatoAmericano(c_cur_vlEmpenhado) & " , "
            locSQL = locSQL & supConverteNumeroFormatoAmericano(c_cur_vlLiquidado) & " , "
            locSQL = locSQL & supConverteNumeroFormatoAmericano(c_cur_vlPago) & " , "
            locSQL = locSQL & supConverteNumeroFormatoAmericano(c_cur_vlEmpenhadoExtra) & " , "
            locSQL = locSQL & supConverteNumeroFormatoAmericano(c_cur_vlPagoExtra) & " "
            locSQL = locSQL & ")"
        Else
            ' Existing row: each amount is added to the stored column rather than replacing it,
            ' e.g. a stored vlPago of 100 and a c_cur_vlPago of 30 give 130. The WHERE clause uses
            ' the same three key columns as the reads.
            locSQL = "UPDATE SaldoFornecedor"
            locSQL = locSQL & " SET"
            locSQL = locSQL & " vlEmpenhado = vlEmpenhado + " & supConverteNumeroFormatoAmericano(c_cur_vlEmpenhado) & ","
            locSQL = locSQL & " vlLiquidado = vlLiquidado + " & supConverteNumeroFormatoAmericano(c_cur_vlLiquidado) & ","
            locSQL = locSQL & " vlPago = vlPago + " & supConverteNumeroFormatoAmericano(c_cur_vlPago) & ","
            locSQL = locSQL & " vlEmpenhadoExtra = vlEmpenhadoExtra + " & supConverteNumeroFormatoAmericano(c_cur_vlEmpenhadoExtra) & ","
            locSQL = locSQL & " VlPagoExtra = VlPagoExtra + " & supConverteNumeroFormatoAmericano(c_cur_vlPagoExtra) & ""
            locSQL = locSQL & " WHERE "
            locSQL = locSQL & " cdUnidadeGestora = " & c_int_cdUnidadeGestora & " AND "
            locSQL = locSQL & " cdFornecedor = " & c_lng_cdFornecedor & " AND "
            locSQL = locSQL & " dtMesMovimento = " & c_int_dtMesMovimento & "  "
        End If

        ' Runs the statement on the movement database; the option 2048 is passed only while a
        ' global transaction is open. On failure only supSubLiberaGravacao runs here before
        ' returning False.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supSubLiberaGravacao()
            Exit Function
        End If

        ' Short audit text naming the operation and the key; funIncluiLog records it with flag "A"
        ' after every successful statement.
        glbServico = If(c_bol_ExisteRegistro, "Atualização", "Inclusão") & " SaldoFornecedor: "
        glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
        glbServico = glbServico & " cdFornecedor: " & c_lng_cdFornecedor
        glbServico = glbServico & " dtMesMovimento: " & c_int_dtMesMovimento

        ' A log date at or before the parameter's default value is replaced by the global movement
        ' date.
        If Not funIncluiLog(If(pardtMovimento <= #12/30/1899#, VariaveisGlobais.glbDtMovimento, pardtMovimento), parNomeTela, glbServico, "A") Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            Exit Function
        End If

        ' Full logging: an insert records every value, while an update records only the amounts
        ' that differ from the snapshot.
        If glbUtilizaLogCompleto Then

            If Not c_bol_ExisteRegistro Then

                glbServico = "Inclusão SaldoFornecedor: "
                glbServico = glbServico & " cdUnidadeGestora: """ & c_int_cdUnidadeGestora & """"
                glbServico = glbServico & " cdFornecedor: """ & c_lng_cdFornecedor & """"
                glbServico = glbServico & " dtMesMovimento: """ & c_int_dtMesMovimento & """"
                glbServico = glbServico & " vlEmpenhado: """ & c_cur_vlEmpenhado & """"
                glbServico = glbServico & " vlLiquidado: """ & c_cur_vlLiquidado & """"
                glbServico = glbServico & " vlPago: """ & c_cur_vlPago & """"
                glbServico = glbServico & " vlEmpenhadoExtra: """ & c_cur_vlEmpenhadoExtra & """"
                glbServico = glbServico & " VlPagoExtra: """ & c_cur_vlPagoExtra & """"

                If Not funIncluiLogCompleto(parNomeTela, glbServico) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    If glbInTransacao Then
                        sugRollback()
                        supSubLiberaGravacao()
                    End If
                    Exit Function
                End If

            Else

                locAlterou = False

                glbServico = "Atualização SaldoFornecedor: "
                glbServico = glbServico & " cdUnidadeGestora: " & c_int_cdUnidadeGestora
                glbServico = glbServico & " cdFornecedor: " & c_lng_cdFornecedor
                glbServico = glbServico & " dtMesMovimento: " & c_int_dtMesMovimento

                ' Compares the snapshot from the last funLeRegistro_SaldoFornecedor call with the
                ' amounts just sent to the UPDATE. In this branch those are the added amounts, so
                ' the "Para" text shows what was added, not the new total.
                With log_clsSaldoFornecedor

                    If .vlEmpenhado <> c_cur_vlEmpenhado Then
                        glbServico = glbServico & " vlEmpenhado - De: """ & .vlEmpenhado & """ Para """ & c_cur_vlEmpenhado & """"
                        locAlterou = True
                    End If

                    If .vlLiquidado <> c_cur_vlLiquidado Then
                        glbServico = glbServico & " vlLiquidado - De: """ & .vlLiquidado & """ Para """ & c_cur_vlLiquidado & """"
                        locAlterou = True
                    End If

                    If .vlPago <> c_cur_vlPago Then
                        glbServico = glbServico & " vlPago - De: """ & .vlPago & """ Para """ & c_cur_vlPago & """"
                        locAlterou = True
                    End If

                    If .vlEmpenhadoExtra <> c_cur_vlEmpenhadoExtra Then
                        glbServico = glbServico & " vlEmpenhadoExtra - De: """ & .vlEmpenhadoExtra & """ Para """ & c_cur_vlEmpenhadoExtra & """"
                        locAlterou = True
                    End If

                    If .vlPagoExtra <> c_cur_vlPagoExtra Then
                        glbServico = glbServico & " VlPagoExtra - De: """ & .vlPagoExtra & """ Para """ & c_cur_vlPagoExtra & """"
                        locAlterou = True
                    End If

                End With

                ' Nothing is written to the full log when every amount equals the snapshot value.
                If locAlterou Then
                    If Not funIncluiLogCompleto(parNomeTela, glbServico) Then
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


        ' Because the key and amounts are cleared after success, a second call without new values
        ' fails the cdFornecedor check instead of repeating the addition.
        c_int_cdUnidadeGestora = 0
        c_lng_cdFornecedor = 0
        c_int_dtMesMovimento = 0
        c_cur_vlEmpenhado = 0
        c_cur_vlLiquidado = 0
        c_cur_vlPago = 0
        c_cur_vlEmpenhadoExtra = 0
        c_cur_vlPagoExtra = 0

        ExisteRegistro = False
        funAtualizaRegistro_SaldoFornecedor = True

        Exit Function

' Any runtime error in the method lands here. The error number is kept, further errors are ignored
' while an open transaction is rolled back, and the message lists every key and amount field; the
' function returns False.
TrblAtualizaRegistro_SaldoFornecedor:
        c_var_Erro = Err.Number
        On Error Resume Next
        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If
        supSMsgBox("O seguinte erro aconteceu na Function: funAtualizaRegistro_SaldoFornecedor" & vbNewLine & vbNewLine &
               "Parâmetro(s) da Function:" & vbNewLine &
               "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbNewLine &
               "cdFornecedor = " & c_lng_cdFornecedor & vbNewLine &
               "dtMesMovimento = " & c_int_dtMesMovimento & vbNewLine &
               "vlEmpenhado = " & c_cur_vlEmpenhado & vbNewLine &
               "vlLiquidado = " & c_cur_vlLiquidado & vbNewLine &
               "vlPago = " & c_cur_vlPago & vbNewLine &
               "vlEmpenhadoExtra = " & c_cur_vlEmpenhadoExtra & vbNewLine &
               "VlPagoExtra = " & c_cur_vlPagoExtra & vbNewLine &
               vbNewLine & supRetornaErroTraduzido(c_var_Erro, True))
    End Function

    ''' <summary>
    ''' Loads the stored amounts for the current key into the fields and sets ExisteRegistro. If the
    ''' row is missing, the amounts are zeroed. With parMensagem True it also rolls back any open
    ''' transaction, shows a notice and returns False; otherwise it still returns True. With full
    ''' logging on, a found row also refreshes the snapshot used by the update log.
    ''' </summary>
    Public Function funLeRegistro_SaldoFornecedor(Optional parMensagem As Boolean = False) As Boolean

        On Error GoTo TrblLeRegistro_SaldoFornecedor

        'valida propriedades obrigatórias

        If c_lng_cdFornecedor = 0 Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo cdFornecedor é obrigatório (funLeRegistro_SaldoFornecedor)!")
            Exit Function
        End If

        If c_int_dtMesMovimento = 0 Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo dtMesMovimento é obrigatório (funLeRegistro_SaldoFornecedor)!")
            Exit Function
        End If

        If c_int_dtMesMovimento > 12 Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo dtMesMovimento deve estar no intervalo de 1 à 12 e foi fornecido como " & c_int_dtMesMovimento & " (funLeRegistro_SaldoFornecedor)!")
            Exit Function
        End If

        ' SELECT * reads every column, but only the five amount columns are copied; the key fields
        ' keep the values the caller set.
        locSQL = "SELECT * "
        locSQL = locSQL & " FROM SaldoFornecedor"
        locSQL = locSQL & " WHERE "
        locSQL = locSQL & " cdUnidadeGestora = " & c_int_cdUnidadeGestora & " AND "
        locSQL = locSQL & " cdFornecedor = " & c_lng_cdFornecedor & " AND "
        locSQL = locSQL & " dtMesMovimento = " & c_int_dtMesMovimento & "  "

        ' Forward-only read into the shared recordset; only the first row returned is read.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpClasse) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supSubLiberaGravacao()
            Exit Function
        End If

        If Not snpClasse.EOF Then

            ' A NULL column leaves its field unchanged, so the field keeps whatever the caller set
            ' before the call rather than becoming zero.
            If Not IsNull(snpClasse("vlEmpenhado").Value) Then c_cur_vlEmpenhado = snpClasse("vlEmpenhado").Value
            If Not IsNull(snpClasse("vlLiquidado").Value) Then c_cur_vlLiquidado = snpClasse("vlLiquidado").Value
            If Not IsNull(snpClasse("vlPago").Value) Then c_cur_vlPago = snpClasse("vlPago").Value
            If Not IsNull(snpClasse("vlEmpenhadoExtra").Value) Then c_cur_vlEmpenhadoExtra = snpClasse("vlEmpenhadoExtra").Value
            If Not IsNull(snpClasse("vlPagoExtra").Value) Then c_cur_vlPagoExtra = snpClasse("vlPagoExtra").Value


            If glbUtilizaLogCompleto Then

                ' A new object is created on each read, so the snapshot reflects the row just
                ' read.
                log_clsSaldoFornecedor = New objSaldoFornecedor

                With log_clsSaldoFornecedor
                    .vlEmpenhado = c_cur_vlEmpenhado
                    .vlLiquidado = c_cur_vlLiquidado
                    .vlPago = c_cur_vlPago
                    .vlEmpenhadoExtra = c_cur_vlEmpenhadoExtra
                    .vlPagoExtra = c_cur_vlPagoExtra
                End With

            End If


            ExisteRegistro = True

        Else

            ' No row: the amounts are reset, so a following write inserts zeros unless the caller
            ' sets new values first.
            c_cur_vlEmpenhado = 0
            c_cur_vlLiquidado = 0
            c_cur_vlPago = 0
            c_cur_vlEmpenhadoExtra = 0
            c_cur_vlPagoExtra = 0

            ExisteRegistro = False

            If parMensagem Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                If glbInTransacao Then
                    sugRollback()
                    supSubLiberaGravacao()
                End If
                supSMsgBox("Registro não cadastrado !", vbInformation)
                Exit Function
            End If

        End If

        snpClasse.Close()

        funLeRegistro_SaldoFornecedor = True

        Exit Function

' Same handler pattern as the write. The recordset is closed last with errors ignored, since the
' error may have come before it was opened.
TrblLeRegistro_SaldoFornecedor:
        c_var_Erro = Err.Number
        On Error Resume Next
        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If
        supSMsgBox("O seguinte erro aconteceu na Function: funLeRegistro_SaldoFornecedor" & vbNewLine & vbNewLine &
               "Parâmetro(s) da Function:" & vbNewLine &
               "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbNewLine &
               "cdFornecedor = " & c_lng_cdFornecedor & vbNewLine &
               "dtMesMovimento = " & c_int_dtMesMovimento & vbNewLine &
               vbNewLine & supRetornaErroTraduzido(c_var_Erro, True))
        On Error Resume Next
        snpClasse.Close()
    End Function

    ''' <summary>
    ''' Existence check used by the write. It runs the same key query as the public read but only
    ''' sets ExisteRegistro, leaving the amounts and the snapshot untouched, and it does not check
    ''' the upper month bound.
    ''' </summary>
    Private Function funLeRegistroInterno_SaldoFornecedor() As Boolean

        On Error GoTo TrblLeRegistroInterno_SaldoFornecedor

        'valida propriedades obrigatórias

        If c_lng_cdFornecedor = 0 Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo cdFornecedor é obrigatório (funLeRegistroInterno_SaldoFornecedor)!")
            Exit Function
        End If

        If c_int_dtMesMovimento = 0 Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo dtMesMovimento é obrigatório (funLeRegistroInterno_SaldoFornecedor)!")
            Exit Function
        End If

        locSQL = "SELECT * "
        locSQL = locSQL & " FROM SaldoFornecedor"
        locSQL = locSQL & " WHERE "
        locSQL = locSQL & " cdUnidadeGestora = " & c_int_cdUnidadeGestora & " AND "
        locSQL = locSQL & " cdFornecedor = " & c_lng_cdFornecedor & " AND "
        locSQL = locSQL & " dtMesMovimento = " & c_int_dtMesMovimento & "  "

        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpClasse) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supSubLiberaGravacao()
            Exit Function
        End If

        ' ExisteRegistro mirrors whether the query returned any row.
        If Not snpClasse.EOF Then
            ExisteRegistro = True
        Else
            ExisteRegistro = False
        End If

        snpClasse.Close()

        funLeRegistroInterno_SaldoFornecedor = True

        Exit Function

TrblLeRegistroInterno_SaldoFornecedor:
        c_var_Erro = Err.Number
        On Error Resume Next
        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If
        supSMsgBox("O seguinte erro aconteceu na Function: funLeRegistroInterno_SaldoFornecedor" & vbNewLine & vbNewLine &
               "Parâmetro(s) da Function:" & vbNewLine &
               "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbNewLine &
               "cdFornecedor = " & c_lng_cdFornecedor & vbNewLine &
               "dtMesMovimento = " & c_int_dtMesMovimento & vbNewLine &
               vbNewLine & supRetornaErroTraduzido(c_var_Erro, True))
        On Error Resume Next
        snpClasse.Close()
    End Function

    Public Property cdFornecedor() As Integer
        Get
            cdFornecedor = c_lng_cdFornecedor
        End Get
        Set(parNewValue As Integer)
            c_lng_cdFornecedor = parNewValue
        End Set
    End Property

    Public Property cdUnidadeGestora() As Short
        Get
            cdUnidadeGestora = c_int_cdUnidadeGestora
        End Get
        Set(parNewValue As Short)
            c_int_cdUnidadeGestora = parNewValue
        End Set
    End Property

    Public Property dtMesMovimento() As Short
        Get
            dtMesMovimento = c_int_dtMesMovimento
        End Get
        Set(parNewValue As Short)
            c_int_dtMesMovimento = parNewValue
        End Set
    End Property

    ''' <summary>
    ''' Setting this from outside does not steer the next write, because
    ''' funAtualizaRegistro_SaldoFornecedor re-reads it from the table before choosing INSERT or
    ''' UPDATE.
    ''' </summary>
    Public Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = c_bol_ExisteRegistro
        End Get
        Set(parNewValue As Boolean)
            c_bol_ExisteRegistro = parNewValue
        End Set
    End Property


    ''' <summary>
    ''' The amount properties are plain accessors; whether a value means a total or an amount to add
    ''' depends on which method runs next, as described at the fields.
    ''' </summary>
    Public Property vlEmpenhado() As Decimal
        Get
            vlEmpenhado = c_cur_vlEmpenhado
        End Get
        Set(parNewValue As Decimal)
            c_cur_vlEmpenhado = parNewValue
        End Set
    End Property

    Public Property vlEmpenhadoExtra() As Decimal
        Get
            vlEmpenhadoExtra = c_cur_vlEmpenhadoExtra
        End Get
        Set(parNewValue As Decimal)
            c_cur_vlEmpenhadoExtra = parNewValue
        End Set
    End Property

    Public Property vlLiquidado() As Decimal
        Get
            vlLiquidado = c_cur_vlLiquidado
        End Get
        Set(parNewValue As Decimal)
            c_cur_vlLiquidado = parNewValue
        End Set
    End Property

    Public Property vlPago() As Decimal
        Get
            vlPago = c_cur_vlPago
        End Get
        Set(parNewValue As Decimal)
            c_cur_vlPago = parNewValue
        End Set
    End Property

    Public Property vlPagoExtra() As Decimal
        Get
            vlPagoExtra = c_cur_vlPagoExtra
        End Get
        Set(parNewValue As Decimal)
            c_cur_vlPagoExtra = parNewValue
        End Set
    End Property
End Class
