' Reads, writes and deletes one row of the PPAGerente table, identified by cdGerente together with
' cdChavePrimaria, and holds that row's fields between calls. A caller sets cdGerente (and
' cdChave) and calls PegaRegistro_PPAGerente, which loads the row and sets ExisteRegistro. It then
' edits the fields and calls Atualiza_PPAGerente, which runs an INSERT or an UPDATE depending on
' that flag. ApagaRegistro_PPAGerente deletes the row instead. All three methods compute the key
' the same way, and the writing methods clear the fields after a successful write. When full
' logging is on, the loaded values are copied into a second instance so that an update can log
' each field's old and new value.
Option Strict Off
Option Explicit On
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Friend Class objPPAGerente

    ''' <summary>
    ''' Holds Err.Number captured in the Atualiza_PPAGerente error handler.
    ''' </summary>
    Private c_var_Erro As Object
    ''' <summary>
    ''' Copy of the row as loaded by PegaRegistro_PPAGerente, made only when glbUtilizaLogCompleto
    ''' is set. Atualiza_PPAGerente compares against it to build the "De/Para" change log.
    ''' </summary>
    Private log_clsPPAGerente As objPPAGerente
    ''' <summary>
    ''' Set during an update's full log when at least one field differs from the snapshot, so an
    ''' unchanged save writes no full-log entry.
    ''' </summary>
    Private locAlterou As Boolean
    Private locSQL As String = ""
    ''' <summary>
    ''' True after PegaRegistro_PPAGerente finds the row. Atualiza_PPAGerente then chooses UPDATE
    ''' over INSERT.
    ''' </summary>
    Private c_bol_ExisteRegistro As Boolean
    Private c_int_cdGerente As Short
    Private c_str_nmGerente As String = ""
    Private c_str_nrPortaria As String = ""
    ''' <summary>
    ''' Kept as Object so it can hold a date, Null or a blank string.
    ''' </summary>
    Private c_dat_dtPortaria As Object
    ''' <summary>
    ''' Second key column. It is only sent to the database in PPA mode for periods starting before
    ''' 2010; otherwise 0 is used.
    ''' </summary>
    Private c_int_cdChavePrimaria As Short

    ''' <summary>
    ''' Deletes the row for the current key and logs the deletion. Returns True only when the delete
    ''' and every required log write succeed. On success it clears the fields and resets
    ''' ExisteRegistro.
    ''' </summary>
    Public Function ApagaRegistro_PPAGerente() As Boolean

        Try
            Dim lngcdChavePrimaria As Integer

            'Verifica consistência de chave
            If c_int_cdGerente = 0 Then
                ' A zero cdGerente cannot identify a row, so the pending transaction is rolled
                ' back and the write lock released before the function returns False.
                sugRollback()
                supSubLiberaGravacao()
                supSMsgBox("O campo cdGerente é obrigatório (ApagaRegistro_PPAGerente)!", vbCritical + vbOKOnly)
                Exit Function
            End If

            ' Key rule shared by all three methods: with glbModuloPPA True and DataInicial 2006,
            ' the stored cdChavePrimaria is used; with DataInicial 2014, or PPA mode off, the key
            ' is 0.
            If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
                lngcdChavePrimaria = c_int_cdChavePrimaria
            Else
                lngcdChavePrimaria = 0
            End If

            ' Numeric keys are concatenated directly, e.g. cdGerente 7 and key 0 give "DELETE FROM
            ' PPAGerente WHERE cdGerente = 7 and cdChavePrimaria = 0".
            locSQL = "DELETE FROM PPAGerente"
            locSQL = locSQL & " WHERE "
            locSQL = locSQL & " cdGerente = " & c_int_cdGerente & "  "
            locSQL = locSQL & " and cdChavePrimaria = " & lngcdChavePrimaria & "  "

            'Executa a instrução de SQL
            If Not supCreateRecordset(locSQL, 2048, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbRecordsetConcurrency, glbPlataforma) Then
                ' The command failed, so the cursor is restored and the write lock released. The
                ' function returns False and the fields keep their values.
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supSubLiberaGravacao()
                Exit Function
            Else
                ' Short audit entry naming the table, the gerente code and the PPA key. If writing
                ' it fails, the function returns False even though the row is already deleted.
                glbServico = "Exclusão PPAGerente: "
                glbServico = glbServico & " cdGerente: " & c_int_cdGerente
                glbServico = glbServico & " PPA: " & lngcdChavePrimaria
                If funIncluiLog(VariaveisGlobais.glbDtMovimento, fugMdiPrincipal.ActiveForm.Caption, glbServico, "A") = False Then
                    Exit Function
                End If
                'Log Completo
                If glbUtilizaLogCompleto Then
                    glbServico = "Exclusão PPAGerente: "
                    glbServico = glbServico & " cdGerente: " & Chr(34) & c_int_cdGerente & Chr(34)
                    glbServico = glbServico & " nmGerente: " & Chr(34) & c_str_nmGerente & Chr(34)
                    glbServico = glbServico & " nrPortaria: " & Chr(34) & c_str_nrPortaria & Chr(34)
                    glbServico = glbServico & " dtPortaria: " & Chr(34) & c_dat_dtPortaria & Chr(34)
                    If funIncluiLogCompleto(fugMdiPrincipal.ActiveForm.Caption, glbServico) = False Then
                        Exit Function
                    End If
                End If
            End If

            ' Resetting the flag means a later Atualiza_PPAGerente on this instance would INSERT
            ' rather than UPDATE.
            ExisteRegistro = False
            ApagaRegistro_PPAGerente = True

            c_int_cdChavePrimaria = 0
            c_int_cdGerente = 0
            c_str_nmGerente = " "
            c_str_nrPortaria = " "
            c_dat_dtPortaria = VB6VariantMethods.Null6

        Catch Ex As Exception

            ' Reports the error with the gerente code. The function result stays False.
            Call supSMsgBox("O seguinte erro aconteceu na Function: ApagaRegistro_PPAGerente" & vbNewLine & vbNewLine & "Parâmetro(s) da Function:" & vbNewLine & _
                        "cdGerente = " & c_int_cdGerente & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

    ''' <summary>
    ''' Saves the current field values, inserting when ExisteRegistro is False and updating
    ''' otherwise. It validates the key and the name first, then writes the audit log. Returns True
    ''' and clears the fields only when everything succeeds; validation and runtime errors roll the
    ''' transaction back.
    ''' </summary>
    Public Function Atualiza_PPAGerente() As Boolean
        'VARIÁVEIS PARA CHAVE PRIMÁRIA DA TABELA (NÃO NECESSÁRIAS PARA ALGUMAS TABELAS)
        Dim lngcdChavePrimaria As Integer

        ' Uses unstructured handling so that any runtime error jumps to TrataErro, which rolls
        ' back and releases the lock.
        On Error GoTo TrataErro

        'Verifica consistência de chave
        If c_int_cdGerente = 0 Then
            ' Same guard as in the delete: a missing code aborts the whole pending transaction,
            ' not just this write.
            sugRollback()
            supSubLiberaGravacao()
            supSMsgBox("O campo cdGerente é obrigatório (Atualiza_PPAGerente)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        'Verifica consistência de campo obrigatório
        If Trim(c_str_nmGerente) = "" Then
            ' A name of only spaces counts as empty, since it is trimmed before the check.
            sugRollback()
            supSubLiberaGravacao()
            supSMsgBox("O campo nmGerente é obrigatório (Atualiza_PPAGerente)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        'Nulos
        If c_dat_dtPortaria = "" Then c_dat_dtPortaria = VB6VariantMethods.Null6

        'Chave Primária
        If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
            ' Same PPA key rule as the other methods, so insert, update and lookup always address
            ' the same row.
            lngcdChavePrimaria = c_int_cdChavePrimaria
        Else
            lngcdChavePrimaria = 0
        End If

        'Verifica existencia de registro
        If c_bol_ExisteRegistro = False Then

            ' Insert writes both key columns along with the data. cdChavePrimaria gets the
            ' computed key, which is 0 outside the pre-2010 PPA case.
            locSQL = "INSERT INTO PPAGerente ("
            locSQL = locSQL & " cdGerente , "
            locSQL = locSQL & " nmGerente , "
            locSQL = locSQL & " nrPortaria , "
            locSQL = locSQL & " dtPortaria, "
            locSQL = locSQL & " cdChavePrimaria "
            locSQL = locSQL & ") VALUES ("
            locSQL = locSQL & c_int_cdGerente & " , "
            ' Text values are passed through supDuplicaAspas and wrapped in Chr(34) double quotes
            ' to form SQL string literals.
            locSQL = locSQL & Chr(34) & supDuplicaAspas(c_str_nmGerente) & Chr(34) & " , "
            locSQL = locSQL & Chr(34) & supDuplicaAspas(c_str_nrPortaria) & Chr(34) & " , "
            ' A Null date is written as the SQL keyword Null. Otherwise it is formatted
            ' month-first between # delimiters, e.g. 5 March 2015 becomes #03/05/2015#.
            locSQL = locSQL & If(IsNull(c_dat_dtPortaria), "Null", "#" & VB6Methods.Format6(c_dat_dtPortaria, "mm/dd/yyyy", 0, 0) & "#") & " , "
            locSQL = locSQL & lngcdChavePrimaria
            locSQL = locSQL & ")"
        Else

            ' Update changes only name, portaria number and date; the key columns stay as selected
            ' by the WHERE clause.
            locSQL = "UPDATE PPAGerente"
            locSQL = locSQL & " SET"
            locSQL = locSQL & " nmGerente = " & Chr(34) & supDuplicaAspas(c_str_nmGerente) & Chr(34) & ","
            locSQL = locSQL & " nrPortaria = " & Chr(34) & supDuplicaAspas(c_str_nrPortaria) & Chr(34) & ","
            locSQL = locSQL & " dtPortaria = " & If(IsNull(c_dat_dtPortaria), "Null", "#" & VB6Methods.Format6(c_dat_dtPortaria, "mm/dd/yyyy", 0, 0) & "#") & " "
            locSQL = locSQL & " WHERE "
            locSQL = locSQL & "cdGerente = " & c_int_cdGerente & "  "
            locSQL = locSQL & " AND cdChavePrimaria = " & lngcdChavePrimaria
        End If

        'Executa a instrução de SQL
        If Not supCreateRecordset(locSQL, 2048, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbRecordsetConcurrency, glbPlataforma) Then
            ' On a failed command the lock is released and False returned. The fields stay filled,
            ' so the caller can retry.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSubLiberaGravacao()
            Exit Function
        Else
            ' The short log entry names the operation as inclusion or update, based on the same
            ' flag that chose INSERT or UPDATE.
            glbServico = If(c_bol_ExisteRegistro, "Atualização", "Inclusão") & " PPAGerente: "
            glbServico = glbServico & " cdGerente: " & c_int_cdGerente
            If funIncluiLog(VariaveisGlobais.glbDtMovimento, fugMdiPrincipal.ActiveForm.Caption, glbServico, "A") = False Then
                Exit Function
            End If
            'Log Completo
            If glbUtilizaLogCompleto Then
                ' An insert has no previous values, so the full log lists every new value.
                If c_bol_ExisteRegistro = False Then
                    glbServico = "Inclusão PPAGerente: "
                    glbServico = glbServico & " cdGerente: " & Chr(34) & c_int_cdGerente & Chr(34)
                    glbServico = glbServico & " nmGerente: " & Chr(34) & c_str_nmGerente & Chr(34)
                    glbServico = glbServico & " nrPortaria: " & Chr(34) & c_str_nrPortaria & Chr(34)
                    glbServico = glbServico & " dtPortaria: " & Chr(34) & c_dat_dtPortaria & Chr(34)
                    If funIncluiLogCompleto(fugMdiPrincipal.ActiveForm.Caption, glbServico) = False Then
                        Exit Function
                    End If
                Else
                    ' An update logs only the fields whose new value differs from the snapshot.
                    locAlterou = False
                    glbServico = "Atualização PPAGerente: "
                    glbServico = glbServico & " cdGerente: " & c_int_cdGerente

                    With log_clsPPAGerente
                        If .nmGerente <> c_str_nmGerente Then
                            glbServico = glbServico & " nmGerente - De: " & Chr(34) & .nmGerente & Chr(34) & " Para " & Chr(34) & c_str_nmGerente & Chr(34)
                            locAlterou = True
                        End If
                        If .nrPortaria <> c_str_nrPortaria Then
                            glbServico = glbServico & " nrPortaria - De: " & Chr(34) & .nrPortaria & Chr(34) & " Para " & Chr(34) & c_str_nrPortaria & Chr(34)
                            locAlterou = True
                        End If
                        ' Both dates are converted with CDate6 before comparing, so values held in
                        ' different forms (date or text) compare by date.
                        If VB6Methods.CDate6(.dtPortaria) <> VB6Methods.CDate6(c_dat_dtPortaria) Then
                            glbServico = glbServico & " dtPortaria - De: " & Chr(34) & .dtPortaria & Chr(34) & " Para " & Chr(34) & c_dat_dtPortaria & Chr(34)
                            locAlterou = True
                        End If
                    End With

                    ' If nothing changed, no full-log entry is written and the function still
                    ' succeeds.
                    If locAlterou Then
                        If funIncluiLogCompleto(fugMdiPrincipal.ActiveForm.Caption, glbServico) = False Then
                            Exit Function
                        End If
                    End If
                End If
            End If
        End If

        ' Clearing the fields after a successful save stops the next call from reusing this row's
        ' values by accident.
        c_int_cdChavePrimaria = 0
        c_int_cdGerente = 0
        c_str_nmGerente = " "
        c_str_nrPortaria = " "
        c_dat_dtPortaria = VB6VariantMethods.Null6

        ExisteRegistro = False

        Atualiza_PPAGerente = True

        Exit Function

' Error handler for Atualiza_PPAGerente. It stores the error number, then resumes next so that a
' failure during rollback or the message cannot re-enter the handler. The function returns False.
TrataErro:
        c_var_Erro = Err.Number
        On Error Resume Next

        sugRollback()
        supSubLiberaGravacao()

        Call supSMsgBox("O seguinte erro aconteceu na Function: Atualiza_PPAGerente" & vbNewLine & vbNewLine & "Parâmetro(s) da Function:" & vbNewLine & _
                        "cdGerente = " & c_int_cdGerente & vbNewLine & _
                        "nmGerente = " & c_str_nmGerente & vbNewLine & _
                        "nrPortaria = " & c_str_nrPortaria & vbNewLine & _
                        "dtPortaria = " & c_dat_dtPortaria & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Function

    ''' <summary>
    ''' First key column. Zero is treated as unset by all three data methods.
    ''' </summary>
    Public Property cdGerente() As Short
        Get
            cdGerente = c_int_cdGerente
        End Get
        Set(ByVal value As Short)
            c_int_cdGerente = value
        End Set
    End Property


    Public Property dtPortaria() As Object
        Get
            dtPortaria = c_dat_dtPortaria
        End Get
        Set(ByVal value As Object)
            c_dat_dtPortaria = value
        End Set
    End Property

    ''' <summary>
    ''' Set by PegaRegistro_PPAGerente and cleared after every successful save or delete. Callers
    ''' may also set it directly to force INSERT or UPDATE.
    ''' </summary>
    Public Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = c_bol_ExisteRegistro
        End Get
        Set(ByVal value As Boolean)
            c_bol_ExisteRegistro = value
        End Set
    End Property

    Public Property nmGerente() As String
        Get
            nmGerente = c_str_nmGerente
        End Get
        Set(ByVal value As String)
            c_str_nmGerente = value
        End Set
    End Property

    Public Property nrPortaria() As String
        Get
            nrPortaria = c_str_nrPortaria
        End Get
        Set(ByVal value As String)
            c_str_nrPortaria = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the cdChavePrimaria key column under the name cdChave.
    ''' </summary>
    Public Property cdChave() As Short
        Get
            cdChave = c_int_cdChavePrimaria
        End Get
        Set(ByVal value As Short)
            c_int_cdChavePrimaria = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the row for the current key into the fields and sets ExisteRegistro. If parMensagem is
    ''' True and the row is missing, it shows a notice and returns False. Without parMensagem, a
    ''' missing row still returns True with blank fields, letting the caller start a new record.
    ''' </summary>
    Public Function PegaRegistro_PPAGerente(Optional ByVal parMensagem As Boolean = False) As Boolean

        Try

            'VARIÁVEIS PARA CHAVE PRIMÁRIA DA TABELA (NÃO NECESSÁRIAS PARA ALGUMAS TABELAS)
            Dim lngcdChavePrimaria As Integer

            ' The key is computed before the cdGerente check, using the same PPA rule as the write
            ' methods.
            If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
                lngcdChavePrimaria = c_int_cdChavePrimaria
            Else
                lngcdChavePrimaria = 0
            End If

            'Verifica consistência de chave
            If c_int_cdGerente = 0 Then
                ' No rollback here, because the lookup opens only a read-only recordset.
                supSMsgBox("O campo cdGerente é obrigatório (PegaRegistro_PPAGerente)!", vbCritical + vbOKOnly)
                Exit Function
            End If

            'Monta a instrução de SQL
            locSQL = "SELECT * "
            ' The query uses SELECT *, so every column named below must exist in PPAGerente.
            locSQL = locSQL & " FROM PPAGerente"
            locSQL = locSQL & " WHERE "
            locSQL = locSQL & " cdGerente = " & c_int_cdGerente & "  "
            locSQL = locSQL & " AND cdChavePrimaria = " & lngcdChavePrimaria & "  "

            'cria o Recordset
            If Not supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbRecordsetTypeReadOnly, glbPlataforma) Then
                ' If the query fails, the cursor is restored and False returned with the fields
                ' unchanged.
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If

            'Traz os campos do registro para as variáveis
            If glbSnapShot.RecordCount <> 0 Then
                'Chave Primária
                If IsNull(glbSnapShot("cdChavePrimaria").Value) = False Then lngcdChavePrimaria = glbSnapShot("cdChavePrimaria").Value
                'variáveis para campos na tabela
                If IsNull(glbSnapShot("cdGerente").Value) = False Then c_int_cdGerente = glbSnapShot("cdGerente").Value
                ' Null columns leave the field at its previous value instead of overwriting it.
                If IsNull(glbSnapShot("nmGerente").Value) = False Then c_str_nmGerente = glbSnapShot("nmGerente").Value
                If IsNull(glbSnapShot("nrPortaria").Value) = False Then c_str_nrPortaria = glbSnapShot("nrPortaria").Value
                If IsNull(glbSnapShot("dtPortaria").Value) = False Then c_dat_dtPortaria = glbSnapShot("dtPortaria").Value

                'Log Completo
                If glbUtilizaLogCompleto Then
                    ' A fresh instance is created on each load, so the snapshot always reflects
                    ' the most recent read.
                    log_clsPPAGerente = New objPPAGerente
                    With log_clsPPAGerente
                        ' The snapshot takes the key read from the row, not the key computed
                        ' before the query.
                        .cdChave = lngcdChavePrimaria
                        .cdGerente = c_int_cdGerente
                        .nmGerente = c_str_nmGerente
                        .nrPortaria = c_str_nrPortaria
                        .dtPortaria = c_dat_dtPortaria
                    End With
                End If

                ' Marks the row as existing so the next Atualiza_PPAGerente issues an UPDATE.
                ExisteRegistro = True

            Else

                'informa novo registro
                c_str_nmGerente = " "
                ' Fields are blanked with a single space, and the date with a space string, to
                ' present an empty new record.
                c_str_nrPortaria = " "
                c_dat_dtPortaria = " "

                ExisteRegistro = False
                ' When the caller asked for a message, the missing row is reported and the
                ' function returns False.
                If parMensagem Then
                    supSMsgBox("Gerente não cadastrado !", vbInformation + vbOKOnly)
                    Exit Function
                End If
            End If

            ' The shared glbSnapShot recordset is closed before returning True.
            glbSnapShot.Close()
            PegaRegistro_PPAGerente = True

        Catch Ex As Exception

            ' Errors are reported with the gerente code, and the function returns False.
            Call supSMsgBox("O seguinte erro aconteceu na Function: PegaRegistro_PPAGerente" & vbNewLine & vbNewLine & "Parâmetro(s) da Function:" & vbNewLine & _
                        "cdGerente = " & c_int_cdGerente & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function


End Class
