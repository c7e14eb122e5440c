' Loads, edits and writes a process's budget expense lines and off-budget accounts through two
' in-memory containers. Both are keyed on the process held in glfIProcesso, which must be set
' before any call. Reading fills both containers, and the inserting method edits the expense
' container and, for a new line, seeds the item-expense container. The write and delete methods
' act on the database by the process key and never reload the containers. Errors are shown in a
' message box and returned as False, not thrown.
Imports SULibrary

''' <summary>
''' Loading and writing of the process's budget expense lines (PROCESSODESPESA) and off-budget
''' accounts (PROCESSOEXTRAORCAMENTARIO). Each Grava replaces what the process has stored with the
''' container's rows; each Exclui removes the process's rows.
''' </summary>
Partial Friend Class clsProcessoDespesas

    ''' <summary>
    ''' Reads the process's expense lines and off-budget accounts.
    ''' </summary>
    Public Sub Inicializa() Implements IProcessoDespesas.Inicializa

        ' One recordset variable serves both queries in turn.
        Dim rs As VBLibrary.DAORecordset = Nothing

        Try
            With glfIProcesso

                ' Rows come ordered by the same four-part key that InsereProcessoDespesa locates
                ' by.
                If supConsultaSQLParametros("SELECT ID, dtAnoExercicio, cdDespesa, cdFonteRecurso, cdAplicacao, dsDespesa, dsComposicaoDespesa, vlDespesa" &
                                            "  FROM PROCESSODESPESA" &
                                            " WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ?" &
                                            " ORDER BY dtAnoExercicio, cdDespesa, cdFonteRecurso, cdAplicacao", Nothing, rs, .dtAnoProcesso, .nrProcesso, .cdTipoProcesso) Then
                    ' The container is loaded only when the query succeeds; otherwise it keeps
                    ' what it held.
                    glfProcessoDespesa.LoadFromRecordset(rs)
                End If

                If supConsultaSQLParametros("SELECT cdUG, cdConta, dsRecurso, vlRecurso" &
                                            "  FROM PROCESSOEXTRAORCAMENTARIO" &
                                            " WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ?" &
                                            " ORDER BY cdUG, cdConta", Nothing, rs, .dtAnoProcesso, .nrProcesso, .cdTipoProcesso) Then
                    glfProcessoExtraOrcamentario.LoadFromRecordset(rs)
                End If

            End With

        Catch ex As Exception
            ' The error is shown and swallowed, so the caller cannot tell a failed load from a
            ' process with no rows.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Budget expenses take precedence: a process is an off-budget one only when it has accounts
    ''' and no expense line.
    ''' </summary>
    Public ReadOnly Property TipoDespesa As enuTipoDespesaProcesso Implements IProcessoDespesas.TipoDespesa
        Get
            ' With no expense line and 2 accounts the result is off-budget. With 1 line and 2
            ' accounts, or with nothing at all, it is budget expense.
            If glfProcessoDespesa.Count = 0 AndAlso glfProcessoExtraOrcamentario.Count > 0 Then
                Return enuTipoDespesaProcesso.tdpProcessoExtraOrcamentario
            End If
            Return enuTipoDespesaProcesso.tdpProcessoDespesa
        End Get
    End Property

    ''' <summary>
    ''' Keyed by year, expense, resource source and application. A line that already exists only
    ''' gets its descriptions and value replaced. A new line also gets one ItemDespesa row per item,
    ''' with quantity and estimated value 0. parIndice returns the position of the line.
    ''' </summary>
    Public Function InsereProcessoDespesa(ByVal parDtAnoExercicio As Short, ByVal parcdDespesa As Integer, ByVal parcdFonteRecurso As Integer, ByVal parcdAplicacao As Integer, ByVal pardsDespesa As String, ByVal pardsComposicaoDespesa As String, ByVal parVlDespesa As Decimal, ByRef parIndice As Integer) As Boolean Implements IProcessoDespesas.InsereProcessoDespesa

        Try
            ' The four key values go into the filter as numbers. When a line is found, the
            ' container's cursor stays on it for the updates below.
            If glfProcessoDespesa.LocateWhere("dtAnoExercicio = " & parDtAnoExercicio & " AND cdDespesa = " & parcdDespesa & " AND cdFonteRecurso = " & parcdFonteRecurso & " AND cdAplicacao = " & parcdAplicacao, True) Then
                glfProcessoDespesa.FieldByName("dsDespesa").AsString = pardsDespesa
                glfProcessoDespesa.FieldByName("dsComposicaoDespesa").AsString = pardsComposicaoDespesa
                glfProcessoDespesa.FieldByName("vlDespesa").AsCurrency = parVlDespesa
            Else
                ' A new line also seeds the item-expense container, while an existing line keeps
                ' its item distribution untouched.
                glfProcessoDespesa.Insert()
                glfProcessoDespesa.FieldByName("dtAnoExercicio").AsInteger = parDtAnoExercicio
                glfProcessoDespesa.FieldByName("cdDespesa").AsInteger = parcdDespesa
                glfProcessoDespesa.FieldByName("cdFonteRecurso").AsInteger = parcdFonteRecurso
                glfProcessoDespesa.FieldByName("cdAplicacao").AsInteger = parcdAplicacao
                glfProcessoDespesa.FieldByName("dsDespesa").AsString = pardsDespesa
                glfProcessoDespesa.FieldByName("dsComposicaoDespesa").AsString = pardsComposicaoDespesa
                glfProcessoDespesa.FieldByName("vlDespesa").AsCurrency = parVlDespesa

                ' Adds one ItemDespesa row per object item, copying lot, item number and material.
                ' Three items give three rows, each with quantity and estimate 0.
                With glfIProcesso.ProcessoItens
                    .ItemObjeto.MoveFirst()
                    Do While Not .ItemObjeto.EOF
                        .ItemDespesa.Insert()
                        .ItemDespesa.FieldByName("Lote").AsInteger = .ItemObjeto.FieldByName("Lote").AsInteger
                        .ItemDespesa.FieldByName("nrItem").AsInteger = .ItemObjeto.FieldByName("nrItem").AsInteger
                        .ItemDespesa.FieldByName("cdMaterial").AsInteger = .ItemObjeto.FieldByName("cdMaterial").AsInteger
                        .ItemDespesa.FieldByName("dtAnoExercicio").AsInteger = parDtAnoExercicio
                        .ItemDespesa.FieldByName("cdDespesa").AsInteger = parcdDespesa
                        .ItemDespesa.FieldByName("cdFonteRecurso").AsInteger = parcdFonteRecurso
                        .ItemDespesa.FieldByName("cdAplicacao").AsInteger = parcdAplicacao
                        .ItemDespesa.FieldByName("dsDespesa").AsString = pardsDespesa
                        .ItemDespesa.FieldByName("qtdeItem").AsCurrency = 0
                        .ItemDespesa.FieldByName("VL_ESTIMADO").AsCurrency = 0
                        .ItemObjeto.MoveNext()
                    Loop
                End With
            End If

            ' The item loop moves only ItemObjeto, so the expense container is still on the
            ' located or inserted line here.
            parIndice = glfProcessoDespesa.Index()
            Return True

        Catch ex As Exception
            ' On failure parIndice is not assigned.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes the current expense line of the container as a PROCESSODESPESA row of the process.
    ''' </summary>
    Private Function MontaSQLGravaProcessoDespesa() As Boolean

        ' Writes only the row under the cursor, so the caller must position it and loop. The
        ' process key comes from glfIProcesso, not from the container.
        With glfProcessoDespesa
            Return supExecutaSQLParametros("INSERT INTO PROCESSODESPESA (dtAnoProcesso, nrProcesso, cdTipoProcesso, dtAnoExercicio, cdDespesa, cdFonteRecurso," &
                                           " cdAplicacao, dsDespesa, dsComposicaoDespesa, vlDespesa) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", Nothing,
                                           glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso,
                                           .FieldByName("dtAnoExercicio").AsInteger, .FieldByName("cdDespesa").AsInteger, .FieldByName("cdFonteRecurso").AsInteger,
                                           .FieldByName("cdAplicacao").AsInteger, .FieldByName("dsDespesa").AsString, .FieldByName("dsComposicaoDespesa").AsString,
                                           .FieldByName("vlDespesa").AsCurrency)
        End With

    End Function

    ''' <summary>
    ''' Replaces the process's off-budget accounts with the container's.
    ''' </summary>
    Public Function GravaProcessoExtraOrcamentario() As Boolean Implements IProcessoDespesas.GravaProcessoExtraOrcamentario

        Try
            ' Deleting first means a repeated write does not duplicate rows. If the delete fails,
            ' nothing is inserted.
            If Not ExcluiProcessoExtraOrcamentario() Then Return False

            With glfProcessoExtraOrcamentario
                .MoveFirst()
                Do While Not .EOF
                    ' Unlike the expense insert, this one also stores the process's modality. It
                    ' returns False at the first failed insert, and rows already inserted stay.
                    If Not supExecutaSQLParametros("INSERT INTO PROCESSOEXTRAORCAMENTARIO (dtAnoProcesso, nrProcesso, cdTipoProcesso, cdTipoModalidade, cdUG," &
                                                   " cdConta, dsRecurso, vlRecurso) VALUES (?, ?, ?, ?, ?, ?, ?, ?)", Nothing,
                                                   glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso, glfIProcesso.cdTipoModalidade,
                                                   .FieldByName("cdUG").AsInteger, .FieldByName("cdConta").AsInteger, .FieldByName("dsRecurso").AsString,
                                                   .FieldByName("vlRecurso").AsCurrency) Then Return False
                    ' Without this step the loop would never reach EOF.
                    .MoveNext()
                Loop
            End With

            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Removes the process's stored expense lines by year, number and type. The in-memory container
    ''' is left as it is.
    ''' </summary>
    Public Function IProcessoDespesas_ExcluiProcessoDespesa() As Boolean Implements IProcessoDespesas.ExcluiProcessoDespesa

        Try
            Return supExecutaSQLParametros("DELETE FROM PROCESSODESPESA WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ?", Nothing,
                                           glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Also runs first inside GravaProcessoExtraOrcamentario, so a failure here stops that write
    ''' before any insert.
    ''' </summary>
    Public Function ExcluiProcessoExtraOrcamentario() As Boolean Implements IProcessoDespesas.ExcluiProcessoExtraOrcamentario

        Try
            Return supExecutaSQLParametros("DELETE FROM PROCESSOEXTRAORCAMENTARIO WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ?", Nothing,
                                           glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

End Class
