' Validates a date range and an entity selection held in glfMatrizEntidade, then loads matching
' GPSControle rows into glfMatrizReciboGPS, whose upper bound sets the reprint grid's row count.
' Before issuing, it can check three things: whether an entity's payment total differs from the
' stored reprint gross value, whether payments still carry receipt number zero, and whether an
' entity has inscription type 1. Event handlers cover the message code lookup and validation, the
' calendar buttons of both date masks, and resetting the screen when reprint is checked. SQL is
' built as text with dates formatted month-first between # marks, and every recordset opened is
' closed in a Finally block.
Imports Microsoft.VisualBasic.ControlChars
Imports GP.Comum
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.CanvasMethods._canvas

Partial Public Class clrEmissaoRPA
    Inherits SULibrary.SUControlador

    Private snpWk As VBLibrary.DAORecordset
    Private snpRelatorio As VBLibrary.DAORecordset
    Private snpEntidade As VBLibrary.DAORecordset
    Private snpGPSControle As VBLibrary.DAORecordset
    Private snpReimEntidade As VBLibrary.DAORecordset

    Private glfCdEntidade As Short
    Private glfNrRecibo As Short
    Private glfTipoNumeracao As Short
    Private glfVlDescPagto() As typQualquer
    ''' <summary>
    ''' Entity selection read from index 1 upward: campo1 holds the entity code and campo2 the
    ''' payment sequence; an entry whose code evaluates to 0 means all entities.
    ''' </summary>
    Private glfMatrizEntidade() As typQualquer
    ''' <summary>
    ''' Reprint rows starting at index 1, with index 0 left empty: campo1 entity code, campo2
    ''' payment sequence, campo3 issue date as dd/mm/yyyy, campo4 entity sequence, campo5 entity
    ''' name, campo6 and campo7 preset to "0".
    ''' </summary>
    Private glfMatrizReciboGPS() As typQualquer

    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents mskdtAte As SUControls.ISUMask
    Public WithEvents trgReimpressao As SUControls.ISUGrid
    Public WithEvents trgEntidade As SUControls.ISUGrid
    Public WithEvents chkReimpressao As SUControls.ISUCheckBox
    Public WithEvents txtObservacoes As SUControls.ISUMask
    Public WithEvents optSimula As SUControls.ISUOptionButton
    Public WithEvents optAtualiza As SUControls.ISUOptionButton
    Public WithEvents picTabs As SUControls.ISUSSTab

    Public WithEvents mskcd As SUControls.ISUMask

    ''' <summary>
    ''' Both dates must pass IsDate6 before any query runs; a failure shows a message and returns
    ''' focus to the offending field.
    ''' </summary>
    Private Sub CarregaGrid()

        If Not IsDate6(mskDtDe.Text) Then
            supSMsgBox("Data de Início inválida.", vbExclamation)
            supVoltaCampo(mskDtDe)
            Exit Sub
        End If

        If Not IsDate6(mskdtAte.Text) Then
            supSMsgBox("Data de Fim inválida.", vbExclamation)
            supVoltaCampo(mskdtAte)
            Exit Sub
        End If

        Dim sSql As String
        Dim bTodos As Boolean
        Dim snpRetorno As VBLibrary.DAORecordset
        Dim i As Integer

        glfEntidade = ""

        ' The scan stops at the first empty code. bTodos is reassigned on every pass, so only the
        ' last non-empty entry decides it: codes "12","0" give true, while "0","12" give false.
        For i = 1 To UBound6(glfMatrizEntidade, 1)
            If glfMatrizEntidade(i).campo1 = "" Then Exit For
            bTodos = (Val(glfMatrizEntidade(i).campo1) = 0) AndAlso (glfMatrizEntidade(i).campo1 <> "")
            ' Each code is appended followed by a comma, so "12","35" builds "12,35,".
            glfEntidade = glfEntidade & CLng(Val(glfMatrizEntidade(i).campo1)) & ","
        Next i


        ' When all entities are selected, the date range is the only filter and the code list is
        ' ignored.
        If bTodos Then
            sSql = String.Format("SELECT 
                    A.sqEntidade
                    ,A.dtEmissao
                    ,A.cdEntidade
                    ,A.sqPagtoEntidade
                    ,B.NmEntidade
                FROM GPSControle A, EntidadeExterna B 
                WHERE (A.DtEmissao BETWEEN #{0}# AND #{1}#)
                    AND A.cdEntidade = B.cdEntidade
                ORDER BY A.cdEntidade, A.sqEntidade", Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0), Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0))
        Else

            ' Drops the trailing comma so the list can go straight into the IN clause, e.g.
            ' "12,35," becomes "12,35".
            glfEntidade = Mid(glfEntidade, 1, Len6(glfEntidade) - 1)

            sSql = String.Format("SELECT 
                    A.sqEntidade
                    ,A.dtEmissao
                    ,A.cdEntidade
                    ,B.NmEntidade
                    ,A.sqPagtoEntidade 
                FROM GPSControle A, EntidadeExterna B
                WHERE (A.DtEmissao BETWEEN #{0}# AND #{1}#) 
                    AND A.cdEntidade IN (", Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0), Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0))

            sSql = sSql & glfEntidade & ")
                    AND A.cdEntidade = B.cdEntidade
                ORDER BY A.cdEntidade, A.sqEntidade"

        End If

        ' If the query cannot be opened, the grid and the matrix are left as they were.
        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpRetorno) Then Exit Sub

        With snpRetorno
            Try
                ' An empty result leaves glfMatrizReciboGPS unchanged; the Exit Sub still runs the
                ' Finally block, which closes the recordset.
                If .EOF Then
                    supSMsgBox("Não há dados para reimpressão.", vbExclamation)
                    supVoltaCampo(mskdtAte)
                    Exit Sub
                End If

                ' Resets the matrix so each load replaces the previous rows instead of adding to
                ' them.
                ReDim glfMatrizReciboGPS(0)

                Do While Not .EOF

                    ' Grows the array by one per record, so record n lands at index n and the
                    ' upper bound equals the record count.
                    ReDim Preserve glfMatrizReciboGPS(UBound6(glfMatrizReciboGPS, 1) + 1)

                    glfMatrizReciboGPS(UBound6(glfMatrizReciboGPS, 1)).campo1 = !cdEntidade.Value
                    glfMatrizReciboGPS(UBound6(glfMatrizReciboGPS, 1)).campo2 = !sqPagtoEntidade.Value
                    glfMatrizReciboGPS(UBound6(glfMatrizReciboGPS, 1)).campo3 = Format6(!DtEmissao.Value, "dd/mm/yyyy", 0, 0)
                    glfMatrizReciboGPS(UBound6(glfMatrizReciboGPS, 1)).campo4 = !sqEntidade.Value
                    glfMatrizReciboGPS(UBound6(glfMatrizReciboGPS, 1)).campo5 = !NmEntidade.Value
                    glfMatrizReciboGPS(UBound6(glfMatrizReciboGPS, 1)).campo6 = "0"
                    glfMatrizReciboGPS(UBound6(glfMatrizReciboGPS, 1)).campo7 = "0"

                    .MoveNext()

                Loop
            Finally
                .Close()
            End Try
        End With

        ' The row count comes from the upper bound, so three records give three rows, and index 0
        ' is never counted.
        trgReimpressao.Rows = UBound6(glfMatrizReciboGPS, 1)
        trgReimpressao.Refresh(0)
        supTGPosicionaUltimaLinha(trgReimpressao)

    End Sub

    ''' <summary>
    ''' Returns True only when the entity exists and its tpInscricao equals 1; a missing row or a
    ''' failed query gives False.
    ''' </summary>
    Public Function EntidadeJuridica(cdEntidade As Short) As Boolean

        Dim snpWork As VBLibrary.DAORecordset

        If Not supCreateRecordset(String.Format("SELECT * FROM ENTIDADEEXTERNA WHERE CDENTIDADE = {0}", cdEntidade), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
            EntidadeJuridica = False
            Exit Function
        End If

        With snpWork
            Try
                ' AndAlso keeps tpInscricao from being read when the recordset is at EOF.
                EntidadeJuridica = (Not .EOF) AndAlso (!tpInscricao.Value = 1)
            Finally
                .Close()
            End Try
        End With

    End Function

    ''' <summary>
    ''' Compares the gross value stored for the reprint in GPSControle with the sum of the entity's
    ''' payment items for the same date. It warns the user and returns True only when the two differ
    ''' and the sum is positive; a failed query returns False.
    ''' </summary>
    Public Function funPossuiAlteracaoPagamentoEntidade(parCdEntidade As Short, parSqEntidade As Short, parDtEmissao As Date) As Boolean

        Dim vValorBrutoRPA As Integer
        Dim vTotalPgtoEntidade As Integer

        Dim snpWork As VBLibrary.DAORecordset

        If Not supCreateRecordset(String.Format("SELECT 
                ReimVlBruto 
            FROM GPSControle 
            WHERE dtEmissao = #{0}# 
                AND cdEntidade = {1} 
                AND sqEntidade = {2}", Format6(parDtEmissao, "mm/dd/yyyy", 0, 0), parCdEntidade, parSqEntidade), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
            funPossuiAlteracaoPagamentoEntidade = False
            Exit Function
        End If

        With snpWork
            Try
                If Not .EOF Then
                    ' With no matching GPSControle row this stays 0, so any positive item total
                    ' counts as a change.
                    vValorBrutoRPA = !ReimVlBruto.Value
                End If
            Finally
                .Close()
            End Try
        End With

        ' The same recordset variable is reused; the first result was already closed in the
        ' Finally block above.
        If Not supCreateRecordset(String.Format("SELECT 
                SUM(vlItem) AS totalPgtoEntidade 
            FROM EntidadeExternaDescPagto 
            WHERE cdEntidade = {0} 
                AND dtPagamento = #{1}#", parCdEntidade, Format6(parDtEmissao, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
            funPossuiAlteracaoPagamentoEntidade = False
            Exit Function
        End If

        With snpWork
            Try
                If Not .EOF Then
                    vTotalPgtoEntidade = TrataNulo(!totalPgtoEntidade.Value, "V")
                End If
            Finally
                .Close()
            End Try
        End With

        ' Example: stored 1500 and items 1700 give True; stored 1500 and items 0 give False,
        ' because a zero total is never treated as a change.
        If vValorBrutoRPA <> vTotalPgtoEntidade AndAlso vTotalPgtoEntidade > 0 Then
            supSMsgBox("Os valores de Pagamento estão modificados, para reimpressão é necessário atualizar.", vbExclamation)
            funPossuiAlteracaoPagamentoEntidade = True
        Else
            funPossuiAlteracaoPagamentoEntidade = False
        End If

    End Function

    ''' <summary>
    ''' Returns False and shows a message when a payment still has receipt number 0, which marks it
    ''' for manual numbering in the payments function; otherwise it keeps the True set at the start.
    ''' </summary>
    Public Function validaNumeracaoRPA() As Boolean

        Dim bTodos As Boolean
        Dim i As Integer

        validaNumeracaoRPA = True

        ' Same rule as CarregaGrid: only the last non-empty entry decides whether every entity is
        ' covered.
        For i = 1 To UBound6(glfMatrizEntidade, 1)
            If glfMatrizEntidade(i).campo1 = "" Then Exit For
            bTodos = Val(glfMatrizEntidade(i).campo1) = 0 AndAlso glfMatrizEntidade(i).campo1 <> ""
        Next i

        If Not bTodos Then

            ' Unlike the scan above, this loop skips empty codes instead of stopping at them. Each
            ' lookup matches only payments dated on the start date, using the payment sequence
            ' from campo2.
            For i = 1 To UBound6(glfMatrizEntidade, 1)
                If glfMatrizEntidade(i).campo1 <> "" Then
                    If Not supCreateRecordset(String.Format("SELECT * 
                    FROM EntidadeExternaPagamento 
                    WHERE cdEntidade = {0}
                        AND dtPagamento = #{1}#
                        AND sqPagamento = {2}
                        AND nrReciboRPA = 0", CLng(Val(glfMatrizEntidade(i).campo1)), Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0), CLng(Val(glfMatrizEntidade(i).campo2))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Function

                    With snpWork
                        Try
                            If Not (.EOF) Then
                                supSMsgBox("Entidade: " & Format6(glfMatrizEntidade(i).campo1, "0000", 0, 0) & _
                                        " com número RPA zerado, parametrizado " & _
                                        "para ser informado manualmente na função pagamentos.", vbExclamation)
                                ' Focus goes back to the entity grid so the selection can be
                                ' changed; the Finally block still closes the recordset on this
                                ' exit.
                                supVoltaCampo(trgEntidade)
                                validaNumeracaoRPA = False
                                Exit Function
                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                End If
            Next i
        End If


        If bTodos Then
            ' With all entities selected, every payment in the date range is read, and each row is
            ' checked separately for a zero receipt number.
            If Not supCreateRecordset(String.Format("SELECT 
                    A.cdEntidade
                    ,A.SqPagamento
                    ,A.cdFilialPagamento
                    ,A.vlLiqCalculo
                    ,A.vlLiquido
                    ,A.dsServico
                    ,A.vlBruto
                    ,A.cdFormaPagamento
                    ,A.vlDescontoContribuicao
                    ,A.vlIRRF
                    ,A.vlISS
                    ,A.vlDescRat
                    ,A.SqPagamento
                    ,A.DtPagamento
                    ,A.vlOutrasEntidades
                    ,A.VlTxExpediente
                    ,A.nrReciboRPA
                    ,B.NmFilial
                    ,B.CdMunicipio
                    ,B.cdPais
                    ,B.cdUF
                    ,B.cdMunicipio
                    ,B.cdLogradouro
              FROM EntidadeExternaPagamento A, Filial B 
              WHERE dtPagamento BETWEEN #{0}# AND #{1}#", Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0), Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Function

            With snpWork
                Try
                    Do While Not .EOF
                        ' The inner lookup uses snpWk so that snpWork keeps its position in the
                        ' outer loop; it again matches only the start date.
                        If Not supCreateRecordset(String.Format("SELECT * 
                        FROM EntidadeExternaPagamento 
                        WHERE cdEntidade = {0}
                            AND dtPagamento = #{1}#
                            AND sqPagamento = {2}
                            AND nrReciboRPA = 0", !cdEntidade.Value, Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0), !sqPagamento.Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then Exit Function


                        With snpWk
                            Try
                                If Not (.EOF) Then

                                    ' The entity code is read from the outer recordset, because
                                    ' the message is built before the inner one is closed.
                                    supSMsgBox("Entidade: " & Format6(snpWork!cdEntidade.Value, "0000", 0, 0) & _
                                    " com número RPA zerado, parametrizado para ser informado manualmente na função pagamentos!", vbExclamation)
                                    supVoltaCampo(trgEntidade)
                                    validaNumeracaoRPA = False
                                    Exit Function
                                End If
                            Finally
                                .Close()
                            End Try
                        End With

                        .MoveNext()

                    Loop
                Finally
                    .Close()
                End Try
            End With
        End If

    End Function


    ''' <summary>
    ''' On leaving the reprint checkbox while it is checked, clears the observations text and both
    ''' mode options, reinitialises the objects and switches to tab 1.
    ''' </summary>
    Public Sub chkReimpressao_Leave()

        Try

            If chkReimpressao.Checked Then
                txtObservacoes.Text = ""
                optSimula.Value = False
                optAtualiza.Value = False
                InicializaObjetos()
                TrocaTab(picTabs, 1)
            End If

        Catch ex As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the global lookup parameters that supConsultaTabela reads: two bracketed columns with
    ''' matching widths "7 120", returning cdMensagem. The selected value is copied into mskcd; an
    ''' empty selection sends focus back to the field.
    ''' </summary>
    Public Sub mskcd_ButtonClick()

        Try

            glbTituloConsulta = "Texto do RPA"

            glbNomeTabela = "EntidadeExternaParametros"

            glbCampo = "[cdMensagem][dsMensagem]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"

            glbRetorno = "cdMensagem"

            glbSQL = "SELECT * FROM EntidadeExternaParametros"
            glbSQL = glbSQL & " ORDER BY cdMensagem"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcd.Text = glbItemSelect
            Else
                supVoltaCampo(mskcd)
            End If

        Catch ex As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Requires a filled message code that exists in EntidadeExternaParametros; its dsMensagem
    ''' becomes the field description, and an unknown code clears the description and returns focus.
    ''' </summary>
    Public Sub mskcd_Leave()

        Try

            If Not supValidaCampo(mskcd) Then Exit Sub

            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
                Exit Sub
            Else

                ' The code is passed through Val and CLng, so the text goes into the SQL as a
                ' number.
                If Not supCreateRecordset(String.Format("SELECT dsMensagem FROM EntidadeExternaParametros " & _
                                   "WHERE cdMensagem = {0}", CLng(Val(mskcd.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub

                If snpWork.EOF Then
                    mskcd.Description = ""
                    supSMsgBox("Mensagem Inicial não cadastrada.", vbExclamation)
                    supVoltaCampo(mskcd)
                Else
                    mskcd.Description = snpWork!dsMensagem.Value
                End If
            End If

        Catch ex As Exception

            modRotinas.supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            ' The Finally block runs on every exit, including the early Exit Sub branches, and
            ' closes the recordset if one is held.
            If Not (snpWork Is Nothing) Then snpWork.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Seeds the calendar with the field's current text. On the desktop, it shows the calendar
    ''' modally just below the field; the chosen date then comes back through glbdtCalendario.
    ''' </summary>
    Public Sub mskDtAte_ButtonClick()

        Try

            glbdtCalendario = mskdtAte.Text

            If supAmbienteDesktop() Then
                ' Places the calendar relative to the form, with the field's top position plus a
                ' fixed 1600 offset.
                glbTopCalendario = Form.Top + CObj(mskdtAte).Top + 1600
                glbLeftCalendario = Form.Left + CObj(mskdtAte).Left
                GPForms.frmCalendario.Show(1, Nothing)
            End If

            ' Outside the desktop no calendar is shown, so the field's own text is just
            ' reformatted as dd/mm/yyyy when it is a valid date. Focus returns to the field in
            ' both branches.
            If IsDate6(glbdtCalendario) Then
                mskdtAte.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                SULibrary.modSULIB.supVoltaCampo(mskdtAte)
            Else
                SULibrary.modSULIB.supVoltaCampo(mskdtAte)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the end-date button, applied to the start-date field.
    ''' </summary>
    Public Sub mskDtDe_ButtonClick()

        Try

            glbdtCalendario = mskDtDe.Text

            If supAmbienteDesktop() Then
                glbTopCalendario = Form.Top + CObj(mskDtDe).Top + 1600
                glbLeftCalendario = Form.Left + CObj(mskDtDe).Left
                GPForms.frmCalendario.Show(1, Nothing)

            End If

            ' A valid date is written back as dd/mm/yyyy; anything else leaves the text unchanged,
            ' and focus returns to the field either way.
            If IsDate6(glbdtCalendario) Then
                mskDtDe.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                SULibrary.modSULIB.supVoltaCampo(mskDtDe)
            Else
                SULibrary.modSULIB.supVoltaCampo(mskDtDe)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
