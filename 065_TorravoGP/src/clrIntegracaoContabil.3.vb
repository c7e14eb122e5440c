' Handles the accounting-integration screen. It nets debit and credit postings into
' MovimentoContabilidadeArquivo, builds the filtered and sorted movement snapshot, and reacts to
' the screen's controls. ClassificaArray loads snpMovimentoContabilidade from LocNomeTabela,
' filtered by the employee selection's lotação codes and ordered by the break fields.
' TratamentoLancamentos either clones that snapshot or runs its own query, collapses consecutive
' rows that share a key into one net entry, and then appends the rows held in
' locMovimentoContabilidade. The control handlers switch which inputs are visible or editable and
' reload the calculation-sequence combo from the chosen type and end date. The SQL is built in the
' shared glbSQL string and run through supCreateRecordset.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Public Class clrIntegracaoContabil
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Start date of the range. cboTipoCalculo_Leave locks it and fills it when the calculation
    ''' type is 9, and unlocks it for any other type.
    ''' </summary>
    Public WithEvents mskdtDe As ISUMask
    ''' <summary>
    ''' The list position chosen here decides which of mskCdFormatacao and txtNmArquivo are shown,
    ''' in both the Click and Leave handlers.
    ''' </summary>
    Public WithEvents cboTipoIntegracao As ISUComboBox
    Public WithEvents mskCdFormatacao As ISUMask
    Public WithEvents txtNmArquivo As ISUMask
    ''' <summary>
    ''' Its only handler here validates the field on leave.
    ''' </summary>
    Public WithEvents chkProvisao As ISUCheckBox

    ''' <summary>
    ''' PTipo is pasted unquoted inside "not in (...)", so it must already be a valid SQL list, such
    ''' as comma-separated quoted codes. An empty PTipo skips the query and reuses the snapshot that
    ''' ClassificaArray left in snpMovimentoContabilidade, so that function must have run first.
    ''' </summary>
    Public Sub TratamentoLancamentos(PTipo As String)

        Dim dtaAux As DAORecordset


        If PTipo <> "" Then
            glbSQL = "Select * from MovimentoContabilidade"
            glbSQL = glbSQL & " where cdTipoClassificacao not in (" & PTipo & ")"
            glbSQL = glbSQL & " ORDER BY cdLotacao, cdTipoClassificacao, cdVerba, dsConta, inRetificacao, nrSequenciaIndicadorContabil, tpNatureza"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, dtaAux) Then Exit Sub
        Else
            ' The clone is iterated instead of the shared snapshot itself. This relies on the
            ' clone being a separate cursor, so walking it leaves snpMovimentoContabilidade's own
            ' position alone.
            dtaAux = snpMovimentoContabilidade.Clone
        End If

        Dim locChaveMov As String = ""
        While Not dtaAux.EOF

            ' Rows form one group only while they sit next to each other with the same key. A
            ' group therefore depends on the recordset's sort order, and matching rows that are
            ' far apart give separate entries.
            locChaveMov = dtaAux.Item("cdLotacao").Value & dtaAux.Item("cdVerba").Value & dtaAux.Item("cdVerbaRetencao").Value & dtaAux.Item("CdTipoClassificacao").Value & dtaAux.Item("dsConta").Value & dtaAux.Item("nrSequenciaIndicadorContabil").Value

            Dim locDeb As Double = 0
            Dim locCred As Double = 0
            ' The inner loop adds up the group's debits ("D") and treats every other nature as
            ' credit. It stops either at the first row of the next group or at EOF.
            While locChaveMov = dtaAux.Item("cdLotacao").Value & dtaAux.Item("cdVerba").Value & dtaAux.Item("cdVerbaRetencao").Value & dtaAux.Item("CdTipoClassificacao").Value & dtaAux.Item("dsConta").Value & dtaAux.Item("nrSequenciaIndicadorContabil").Value

                If dtaAux.Item("tpNatureza").Value = "D" Then
                    locDeb = locDeb + dtaAux.Item("vlLotacao").Value
                Else
                    locCred = locCred + dtaAux.Item("vlLotacao").Value
                End If
                dtaAux.MoveNext()
                If dtaAux.EOF Then Exit While
            End While

            'Totaliza por Tipo de Classificacao
            If locDeb > locCred Then
                locDeb = locDeb - locCred
            Else
                locDeb = locCred - locDeb
            End If

            ' The cursor is now on the next group's first row, or at EOF. Stepping back lands on
            ' the current group's last row, whose fields fill the insert. The MoveNext at the
            ' bottom of the loop then returns to the next group without skipping it.
            dtaAux.MovePrevious()

            If locDeb > 0 Then
                glbSQL = "INSERT INTO MovimentoContabilidadeArquivo ("
                glbSQL = glbSQL & "cdLotacao,"
                glbSQL = glbSQL & "nmLotacao,"
                glbSQL = glbSQL & "cdVerba,"
                glbSQL = glbSQL & "cdVerbaRetencao,"
                glbSQL = glbSQL & "dsVerba,"
                glbSQL = glbSQL & "cdFilial,"
                glbSQL = glbSQL & "cdTipoClassificacao,"
                glbSQL = glbSQL & "dsTipoClassificacao,"
                glbSQL = glbSQL & "dtLancamento,"
                glbSQL = glbSQL & "idLancamento,"
                glbSQL = glbSQL & "tpNatureza,"
                glbSQL = glbSQL & "vlLotacao,"
                glbSQL = glbSQL & "dsVariavel,"
                glbSQL = glbSQL & "dsConta,"
                glbSQL = glbSQL & "dsContaContabil,"
                glbSQL = glbSQL & "tpRegistro,"
                glbSQL = glbSQL & "cdLocalContabil,"
                glbSQL = glbSQL & "nrSequenciaIndicadorContabil) Values ("

                ' Text values go through supDuplicaAspas and are wrapped in double quotes. Dates
                ' use #mm/dd/yyyy# literals. Codes such as cdVerba and cdFilial are pasted in
                ' bare, so they must hold numeric values.
                glbSQL = glbSQL & """" & supDuplicaAspas(dtaAux.Item("cdLotacao").Value) & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(dtaAux.Item("nmLotacao").Value) & """"
                glbSQL = glbSQL & "," & dtaAux.Item("cdVerba").Value
                glbSQL = glbSQL & "," & dtaAux.Item("cdVerbaRetencao").Value
                glbSQL = glbSQL & ",""" & supDuplicaAspas(dtaAux.Item("DsVerba").Value) & """"
                glbSQL = glbSQL & "," & dtaAux.Item("cdFilial").Value
                glbSQL = glbSQL & ",""" & supDuplicaAspas(dtaAux.Item("CdTipoClassificacao").Value) & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(dtaAux.Item("dsTipoClassificacao").Value) & """"
                glbSQL = glbSQL & ",#" & VB6Methods.Format6(dtaAux.Item("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(dtaAux.Item("idLancamento").Value) & """"
                ' The nature written is that of the group's last row, not the side that had the
                ' larger total.
                glbSQL = glbSQL & ",""" & supDuplicaAspas(dtaAux.Item("tpNatureza").Value) & """"
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locDeb)
                glbSQL = glbSQL & ",""" & supDuplicaAspas(dtaAux.Item("dsVariavel").Value) & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(dtaAux.Item("dsConta").Value) & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(dtaAux.Item("dsContaContabil").Value) & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(dtaAux.Item("tpRegistro").Value) & """"
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(dtaAux.Item("cdLocalContabil").Value)
                glbSQL = glbSQL & "," & dtaAux.Item("nrSequenciaIndicadorContabil").Value
                glbSQL = glbSQL & ")"

                ' If an insert fails, the method stops at once. Rows already written stay, and the
                ' array rows that follow are never added.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then Exit Sub
            End If

            dtaAux.MoveNext()
            If dtaAux.EOF Then Exit While
        End While

        dtaAux.Close()

        ' Entries in locMovimentoContabilidade are copied one for one with their stored amounts,
        ' with no netting. The loop starts at index 1, so element 0 is never written.
        For x = 1 To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)

            glbSQL = "INSERT INTO MovimentoContabilidadeArquivo ("
            glbSQL = glbSQL & "cdLotacao,"
            glbSQL = glbSQL & "nmLotacao,"
            glbSQL = glbSQL & "cdVerba,"
            glbSQL = glbSQL & "cdVerbaRetencao,"
            glbSQL = glbSQL & "dsVerba,"
            glbSQL = glbSQL & "cdFilial,"
            glbSQL = glbSQL & "cdTipoClassificacao,"
            glbSQL = glbSQL & "dsTipoClassificacao,"
            glbSQL = glbSQL & "dtLancamento,"
            glbSQL = glbSQL & "idLancamento,"
            glbSQL = glbSQL & "tpNatureza,"
            glbSQL = glbSQL & "vlLotacao,"
            glbSQL = glbSQL & "dsVariavel,"
            glbSQL = glbSQL & "dsConta,"
            glbSQL = glbSQL & "dsContaContabil,"
            glbSQL = glbSQL & "tpRegistro,"
            glbSQL = glbSQL & "cdLocalContabil,"
            glbSQL = glbSQL & "nrSequenciaIndicadorContabil) Values ("

            glbSQL = glbSQL & """" & supDuplicaAspas(locMovimentoContabilidade(x).cdLotacao) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(x).nmLotacao) & """"
            glbSQL = glbSQL & "," & locMovimentoContabilidade(x).cdVerba
            glbSQL = glbSQL & "," & locMovimentoContabilidade(x).cdVerbaRetencao
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(x).DsVerba) & """"
            glbSQL = glbSQL & "," & locMovimentoContabilidade(x).cdFilial
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(x).CdTipoClassificacao) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(x).dsTipoClassificacao) & """"
            glbSQL = glbSQL & ",#" & VB6Methods.Format6(locMovimentoContabilidade(x).dtLancamento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(x).idLancamento) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(x).tpNatureza) & """"
            glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locMovimentoContabilidade(x).vlLotacao)
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(x).dsVariavel) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(x).dsConta) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(x).dsContaContabil) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(x).tpRegistro) & """"
            glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locMovimentoContabilidade(x).cdLocalContabil)
            glbSQL = glbSQL & "," & locMovimentoContabilidade(x).nrSequenciaIndicadorContabil
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then Exit Sub

        Next

        dtaAux.Close()


    End Sub

    ''' <summary>
    ''' After validation, TesteTpCalculo sets locTpCalculo. Type 9 checks whether HabilitacaoCalculo
    ''' has a type-9 entry for the glbDtRef competence. Whether or not one is found, the date range
    ''' is locked and filled from dadosSelecaoFuncionario.
    ''' </summary>
    Public Sub cboTipoCalculo_Leave()

        Try

            If supValidaCampo(cboTipoCalculo) = False Then Exit Sub

            If supCampoPreenchido(cboTipoCalculo) = False Then Exit Sub

            TesteTpCalculo()

            If locTpCalculo = 9 Then

                glbSQL = "Select * from HabilitacaoCalculo"
                glbSQL = glbSQL & " where dtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and TpCalculo = 9"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF = False Then
                    mskdtDe.Enabled = False
                    mskdtAte.Enabled = False
                    mskdtDe.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                    mskdtAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
                Else
                    mskdtDe.Enabled = False
                    mskdtAte.Enabled = False
                    mskdtDe.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                    mskdtAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
                End If

                glbSnapShot.Close()
            Else
                mskdtDe.Enabled = True
                mskdtAte.Enabled = True
            End If

            ' The sequence combo is reloaded for the first day of the end date's month: the day
            ' part of mskdtAte is replaced by "01".
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, "01/" & VB6Methods.Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0))

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' ListIndex 2 hides both the formatting code and the file name. Index 0 shows both. Any other
    ''' index shows only the file name.
    ''' </summary>
    Public Sub cboTipoIntegracao_Click()

        Try

            If cboTipoIntegracao.ListIndex = 2 Then
                mskCdFormatacao.Visible = False
                txtNmArquivo.Visible = False
            Else
                If cboTipoIntegracao.ListIndex = 0 Then
                    mskCdFormatacao.Visible = True
                    txtNmArquivo.Visible = True
                Else
                    mskCdFormatacao.Visible = False
                    txtNmArquivo.Visible = True
                End If
            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' This repeats the Click visibility rule, because the choice may change without a click. It
    ''' then reloads the sequence combo with the full end date, not the first-of-month date that
    ''' cboTipoCalculo_Leave passes.
    ''' </summary>
    Public Sub cboTipoIntegracao_Leave()

        Try

            If supValidaCampo(cboTipoIntegracao) = False Then Exit Sub

            If cboTipoIntegracao.ListIndex = 2 Then
                mskCdFormatacao.Visible = False
                txtNmArquivo.Visible = False
            Else
                If cboTipoIntegracao.ListIndex = 0 Then
                    mskCdFormatacao.Visible = True
                    txtNmArquivo.Visible = True
                Else
                    mskCdFormatacao.Visible = False
                    txtNmArquivo.Visible = True
                End If
            End If

            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtAte.FormattedText)
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub chkProvisao_Leave()

        Try

            If supValidaCampo(chkProvisao) = False Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 by default. It returns 0 only when supCreateRecordset's result is one of the
    ''' codes 3061, 207, 942 or 208. On success the rows are left in snpMovimentoContabilidade for
    ''' TratamentoLancamentos.
    ''' </summary>
    Private Function ClassificaArray() As Short

        ClassificaArray = -1

        glbSQL = "select * from " & LocNomeTabela

        '' Verifica os parâmetros da seleção para definir como os lotações serão consideradas na consulta do SGBD.

        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" And dadosSelecaoFuncionario.inSelecionaExceto = 0 Then
            Dim LocContC As Short
            If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) > 0 Then
                glbSQL = glbSQL & " where ("
                LocContC = 0
                For x = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                    If dadosSelecaoFuncionario.SelecaoLotacao(x) <> "" Then
                        ' When branch totals are on at level 1, a code also matches cdLotacao
                        ' exactly after padding to three digits; for example a selection of 7
                        ' matches "007". Each condition ends in " or " so that more can be
                        ' chained. Single quotes are doubled to keep the literal intact.
                        If LocInTotalFilial And dadosSelecaoFuncionario.nrNivelTotalizacao = 1 Then
                            glbSQL = glbSQL & " cdLotacao ='" & Replace(VB6Methods.Format6(dadosSelecaoFuncionario.SelecaoLotacao(x), "000", 0, 0), "'", "''") & "' or "
                            glbSQL = glbSQL & " substring(cdLotacao,1, " & locTamanhoMascaraAux & ") ='" & Replace(dadosSelecaoFuncionario.SelecaoLotacao(x), "'", "''") & "' or "
                        Else
                            glbSQL = glbSQL & " substring(cdLotacao,1, " & locTamanhoMascaraAux & ") ='" & Replace(dadosSelecaoFuncionario.SelecaoLotacao(x), "'", "''") & "' or "
                        End If
                        LocContC = -1
                    End If
                Next
                ' LocContC becomes -1 once any non-empty code has been added. The closing
                ' "cdLotacao = '0')" ends the open " or " chain. The "cdVerba = 0" test sits
                ' outside the parentheses, so those rows are kept whatever lotação they have.
                If LocContC Then
                    glbSQL = glbSQL & " cdLotacao = '0')"
                    glbSQL = glbSQL & " or cdVerba = 0"
                Else
                    ' No usable code was found, so the last 7 characters are removed. This drops
                    ' "where (" and leaves a trailing space, giving a plain select.
                    glbSQL = Mid$(glbSQL, 1, VB6Methods.Len6(glbSQL) - 7)
                End If
            End If
        End If

        If (VB6ArrayMethods.UBound6(ArrayQuebraCampo, 1)) > 0 Then
            glbSQL = glbSQL & " order by "
            For i = 1 To VB6ArrayMethods.UBound6(ArrayQuebraCampo, 1)
                glbSQL = glbSQL & ArrayQuebraCampo(i).campo1 & ","
            Next i
            ' The last character, the comma after the final break field, is overwritten with a
            ' space.
            Mid$(glbSQL, VB6Methods.Len6(glbSQL), 1) = " "
        Else
            ' Without break fields this default order is used. It sorts inRetificacao ahead of
            ' cdVerba, unlike the query in TratamentoLancamentos.
            glbSQL = glbSQL & " order by cdLotacao, cdTipoClassificacao, inRetificacao, cdVerba, dsConta, nrSequenciaIndicadorContabil, tpNatureza"
        End If
        glbParametro = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpMovimentoContabilidade)

        If Val(glbParametro) = 3061 Or Val(glbParametro) = 207 Or Val(glbParametro) = 942 Or Val(glbParametro) = 208 Then
            ClassificaArray = 0
        End If

    End Function

    ''' <summary>
    ''' Only the "Seleciona" event is acted on, and any other name does nothing. Errors here are
    ''' shown as a translated message box rather than passed to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                '''''''''''''''''' Seleção de Funcionários
                Case "Seleciona"
                    Call cmdSeleciona_Click()


            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Runs only on the desktop. The calendar is placed at the form's position plus the field's
    ''' offset and shown modally. A picked date replaces the text, while an empty glbdtCalendario
    ''' keeps the old value. The TAB keystroke then moves focus off the field.
    ''' </summary>
    Public Sub mskDtAte_ButtonClick()

        Try

            If supAmbienteDesktop() = False Then Exit Sub

            glbTopCalendario = Form.Top + CObj(mskdtAte).Top
            glbLeftCalendario = Form.Left + CObj(mskdtAte).Left
            Call GPForms.frmCalendario.Show(1, Nothing)
            If glbdtCalendario <> "" Then mskdtAte.Text = glbdtCalendario
            Call supVoltaCampo(mskdtAte)
            Call modRotinas.SendKeys("{TAB}", False)
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


End Class
