' Loads, clears and validates an absence-reason record form, and drives its grid of day intervals.
' Leaving the code field validates it and calls Leitura. Leitura reads the record, left-joined to
' an eSocial reason table, and fills the controls. It then loads the record's intervals into
' glfIntervalosAtuais and hands the code to the TCE trigger factory. Limpa_form resets every
' control and both interval collections, then calls sequencia to propose the lowest unused code.
' The grid handlers read and edit glfIntervalosEdicao by row index, and all queries share the
' glbSQL buffer and the snpMotivoAfastamento recordset.
Option Strict Off
Option Explicit On

Imports GP.Telas
Imports SULibrary
Imports VB = Microsoft.VisualBasic
Partial Public Class clrMotivoAfastamento
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Fills the form for the code typed in mskcdAfastamento, or prepares a new record when the
    ''' code has no row. It has no Try block, so a failure surfaces in the caller's handler, which
    ''' is mskcdAfastamento_Leave. If the main query or the history query cannot be opened, nothing
    ''' is filled and the code field stays editable.
    ''' </summary>
    Private Sub Leitura()

        Dim snpHistoricoAfastamento As VBLibrary.DAORecordset
        ' Becomes True only when no HistoricoAfastamento row uses this reason code. It later
        ' decides whether chkinMovCedencia may still be changed.
        Dim nTreinamento As Boolean
        nTreinamento = False

        glbSQL = "Select MotivoAfastamento.*, esocial.CD_MOTIVO_AFASTAMENTO, esocial.DS_DESCRICAO from MotivoAfastamento "
        ' The eSocial table lives in another database, whose name is read from the DATABASE
        ' parameter of glbDataBaseODBC.Connect. The left join keeps the reason row even when it
        ' has no eSocial link; that row then comes back with DS_DESCRICAO null.
        glbSQL = glbSQL & " left join " & supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & ".dbo.esocial_motivo_afastamento "
        glbSQL = glbSQL & " esocial on esocial.PKID = MotivoAfastamento.codMotAfast_eSocial"
        ' Val turns non-numeric text into 0, so a bad entry matches no record instead of breaking
        ' the SQL.
        glbSQL = glbSQL & " where MotivoAfastamento.CdAfastamento = " & Val(mskcdAfastamento.Text)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbreBancoODBC, glbPlataforma, snpMotivoAfastamento) Then

            glbSQL = "SELECT * FROM HistoricoAfastamento "
            glbSQL = glbSQL & " WHERE HistoricoAfastamento.cdMotivoAfastamento = " & Val(mskcdAfastamento.Text)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbreBancoODBC, glbPlataforma, snpHistoricoAfastamento) Then
                If snpHistoricoAfastamento.EOF Then
                    nTreinamento = True
                End If
                snpHistoricoAfastamento.Close()
                ' From here on the code is fixed, whether the record exists or is new. Saving is
                ' enabled by permission only; deleting is enabled further down, and only for an
                ' existing record.
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                Me.mskcdAfastamento.Enabled = False

                If Not snpMotivoAfastamento.EOF Then

                    Me.txtdsAfastamento.Text = snpMotivoAfastamento.Fields("dsAfastamento").Value
                    Me.mskcdTipoMedia.Text = snpMotivoAfastamento.Fields("cdTipoMedia").Value
                    ' A stored eSocial code of 0 is shown as an empty field rather than "0".
                    Me.mskMotivoDoAfastamentoTemporario.Text = If(snpMotivoAfastamento.Fields("CD_MOTIVO_AFASTAMENTO").Value = 0, "", snpMotivoAfastamento.Fields("CD_MOTIVO_AFASTAMENTO").Value)
                    ' Keeps the eSocial code as loaded, so later code can compare it with an
                    ' edited value.
                    GlfMotivoAfasteSocialAnt = Val(mskMotivoDoAfastamentoTemporario.Text)
                    Me.txtDsAfastamentoTempESocial.Text = If(IsNull(snpMotivoAfastamento.Fields("DS_DESCRICAO").Value), "", snpMotivoAfastamento.Fields("DS_DESCRICAO").Value)
                    Me.mskcdTipoMedia.Description = BuscaTipoMedia(Val(Me.mskcdTipoMedia.Text))
                    ' Stored sex "M" maps to list item 1 and "F" to item 2. Any other value,
                    ' including blank, selects item 0.
                    Select Case snpMotivoAfastamento.Fields("inSexo").Value
                        Case "M"
                            cboinSexo.ListIndex = 1
                        Case "F"
                            cboinSexo.ListIndex = 2
                        Case Else
                            cboinSexo.ListIndex = 0
                    End Select
                    Me.mskcdVerba4.Text = snpMotivoAfastamento.Fields("cdVerbaAfastamentoAno").Value
                    Me.mskcdVerba4.Description = Procuraverba(Me.mskcdVerba4.Text, "D")
                    Me.msknrMesCalculo.Text = snpMotivoAfastamento.Fields("nrMesCalculo").Value
                    ' Flag columns use two encodings. Some hold "S" for set, while others hold -1,
                    ' the VB True value, as on the following lines.
                    Me.chkinBloqueioAfastamento.Value = If(snpMotivoAfastamento.Fields("inBloqueioMvtoAfast").Value = "S", vbChecked, vbUnchecked)
                    Me.chkinPagaSalFamInicio.Value = If(snpMotivoAfastamento.Fields("inPagaSalFamInicio").Value = "S", vbChecked, vbUnchecked)
                    Me.chkinAfastMaternidadeFundoPrev.Value = If(snpMotivoAfastamento.Fields("inAfastMaternidadeFundoPrev").Value = -1, vbChecked, vbUnchecked)
                    Me.ChkInConsideraSEFIP.Value = If(snpMotivoAfastamento.Fields("inParticipaSefip").Value = -1, vbChecked, vbUnchecked)
                    Me.msknrDiasReincidenciaAfast.Text = snpMotivoAfastamento.Fields("nrDiasReincidenciaAfast").Value
                    Me.mskReincidenciaSefip.Text = VB.Trim(snpMotivoAfastamento.Fields("cdSefipReincidencia").Value)
                    Me.ChkConsideraAuxDoencaINSS.Enabled = True
                    Me.ChkConsideraAuxDoencaINSS.Value = If(snpMotivoAfastamento.Fields("inAuxilioDoencaINSS").Value = -1, vbChecked, vbUnchecked)
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                    Me.msknrOcorrencia.Text = If(snpMotivoAfastamento.Fields("nrOcorrencias").Value = 0, "", snpMotivoAfastamento.Fields("nrOcorrencias").Value)
                    ' inAcaoOcorrencias is 1-based and 0 means no action. For example, a stored 2
                    ' selects combo index 1, and a stored 0 clears the selection with -1.
                    If snpMotivoAfastamento.Fields("inAcaoOcorrencias").Value <> 0 Then
                        Me.cboinAcaoOcorrencia.ListIndex = snpMotivoAfastamento.Fields("inAcaoOcorrencias").Value - 1
                    Else
                        Me.cboinAcaoOcorrencia.ListIndex = -1
                    End If
                    Me.chkinMovCedencia.Value = If(snpMotivoAfastamento.Fields("inMovimentoCedencia").Value = -1, vbChecked, vbUnchecked)
                    Me.chkinMovCedencia.Enabled = nTreinamento
                    Me.chkConsiderarCIDMesmoAfastamento.Value = If(snpMotivoAfastamento.Fields("inConsideraCIDAfastamento").Value = -1, vbChecked, vbUnchecked)
                    Me.chkinDesconsideraAfastAnt.Value = If(snpMotivoAfastamento.Fields("inDesconsideraAfastAnt").Value = -1, vbChecked, vbUnchecked)
                    ' The option to disregard earlier absences only makes sense when a recurrence
                    ' window in days is configured. It stays disabled for 0 or blank.
                    If Val(Me.msknrDiasReincidenciaAfast.Text) > 0 Then
                        Me.chkinDesconsideraAfastAnt.Enabled = True
                    Else
                        Me.chkinDesconsideraAfastAnt.Enabled = False
                    End If
                    ' The constant CDTIPOAFASTAMENTO column is added so the recordset has the
                    ' shape that glfIntervalosAtuais.LoadFromRecordset expects. The sqIntervalo
                    ' ordering makes the first row the first interval.
                    glbSQL = "Select MTA.*, 0 AS CDTIPOAFASTAMENTO from MotivoAfastamentoIntervalo MTA "
                    glbSQL = glbSQL & " where MTA.CdAfastamento = " & Val(mskcdAfastamento.Text)
                    glbSQL = glbSQL & " order by sqIntervalo"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbreBancoODBC, glbPlataforma, snpMotAfasIntervalo) Then

                        glfIntervalosAtuais.LoadFromRecordset(snpMotAfasIntervalo, False) 'com append

                        ' With fewer than two intervals, the recurrence day count shown is forced
                        ' to "0". This runs after the enable state of chkinDesconsideraAfastAnt
                        ' was already set from the stored value.
                        If glfIntervalosAtuais.Count < 2 Then
                            msknrDiasReincidenciaAfast.Text = "0"
                        End If

                        ' The parameters are saved only after the intervals are loaded, so the
                        ' snapshot includes them.
                        SalvaParametrosAnt()

                        glfIntervalosAtuais.MoveFirst()

                        If Not glfIntervalosAtuais.EOF Then
                            ' The start day of the first interval seeds mskvlMesesMinimo. Its
                            ' Leave handler is then called directly, so the dependent fields react
                            ' as if the user had typed it.
                            Me.mskvlMesesMinimo.Text = glfIntervalosAtuais.Fields("NrDiasDe").AsInteger
                            mskvlMesesMinimo_Leave()
                        End If
                        snpMotAfasIntervalo.Close()
                    Else
                        ' If the interval query fails, the TCE load and the maternity-extension
                        ' setup below are skipped.
                        Exit Sub
                    End If
                Else

                    ' Branch for a code with no record: the same interval query runs so that
                    ' glfIntervalosAtuais matches whatever rows exist for this code.
                    glbSQL = "Select MTA.*, 0 AS CDTIPOAFASTAMENTO from MotivoAfastamentoIntervalo MTA "
                    glbSQL = glbSQL & " where MTA.CdAfastamento = " & Val(mskcdAfastamento.Text)
                    glbSQL = glbSQL & " order by sqIntervalo"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbreBancoODBC, glbPlataforma, snpMotAfasIntervalo) Then

                        glfIntervalosAtuais.LoadFromRecordset(snpMotAfasIntervalo, False) 'com append

                        glfIntervalosAtuais.MoveFirst()

                        snpMotAfasIntervalo.Close()
                    Else
                        Exit Sub
                    End If

                End If

                locParametrosTCE.FieldByName("CdAfastamento").Value = Val(mskcdAfastamento.Text)
                ' In the Minas Gerais TCE mode, the interval situation is also loaded. The
                ' SqIntervalo of the interval that glfIntervalosAtuais currently points at is then
                ' passed to the factory.
                If bTCE_MinasGerais Then
                    locFactoryTriggerTCE.CarregaSituacaoIntervalos(glfIntervalosAtuais)
                    locParametrosTCE.FieldByName("SqIntervalo").Value = Val(glfIntervalosAtuais.Fields("SqIntervalo").Value)
                End If

                locFactoryTriggerTCE.Ler(locParametrosTCE)

                ChkProrrogaMaternidade.Enabled = False
                ChkProrrogaMaternidade.Value = False
                ' Average type "5" is the only case where the maternity-extension box is filled
                ' from the record. It can be edited only when verba 0 differs from locverbaGPS.
                ' For every other type it stays unchecked and disabled.
                If mskcdTipoMedia.Text = "5" Then

                    If locverbaGPS <> CDbl(mskcdVerba0.Text) Then
                        ChkProrrogaMaternidade.Enabled = True
                    End If

                    ChkProrrogaMaternidade.Value = If(snpMotivoAfastamento.Fields("inprorrogamaternidade").Value = 1, vbChecked, vbUnchecked)
                End If

                ' A checked "disregard previous absence" means the dependent fields are set up by
                ' DesabilitaCamposOpcaoAfastAnt(False) right after loading.
                If Me.chkinDesconsideraAfastAnt.Value = 1 Then
                    Call DesabilitaCamposOpcaoAfastAnt(False)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the form to its blank state for a new record. It ends by proposing the next free
    ''' code in mskcdAfastamento and giving that field the focus. Errors go to supTrataErro instead
    ''' of propagating.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            ChkProrrogaMaternidade.Enabled = False
            ChkProrrogaMaternidade.Value = False
            Me.mskvlMesesMaximo.Clear()
            chkinPerdeValeTransporte.Value = False
            Me.chkinPerdeValeTransporte.Enabled = True
            chkPagaProporcionalV.Value = False
            Me.chkPagaProporcionalV.Enabled = True
            chkinPerdeTempoServico.Value = False
            chkinPerdeFerias.Value = False
            Me.chkInterrompeFerias.Value = False
            Me.chkinPerde13Sal.Value = False
            Me.chkPerdeAdiantamento.Value = False
            chkInPerdeContribSindical.Value = False
            chkPagaProporcional.Value = False
            chkInSuspendeFerias.Value = False
            chkinGeraVacancia.Value = False
            chkInDeduzHorasTrab.Value = False
            chkAvaliacao.Value = False
            chkinPagaSalFamInicio.Value = False
            chkinBloqueioAfastamento.Value = False
            chkAlteracaoDtPeriodoAquisitivo.Value = False
            txtcdFGTS.Clear()
            txtcdRetornoSefip.Clear()
            chkinContaAte31.Value = False
            chkinContaFevAte30.Value = False
            chkConsiderarCIDMesmoAfastamento.Value = False
            chkinDesconsideraAfastAnt.Value = False
            msknrOcorrencia.Clear()
            cboinAcaoOcorrencia.ListIndex = -1
            mskcdRais.Clear()
            mskcdVerba0.Clear()
            mskcdVerba1.Clear()
            mskcdVerba2.Clear()
            mskcdVerba3.Clear()
            Me.lblCategoria.Caption = ""

            ' Switches back to the first tab before the code field gets focus later.
            Call TrocaTab(Me.SSTab1, 0)

            mskcdAfastamento.Clear()
            Me.txtdsAfastamento.Clear()
            Me.mskcdTipoMedia.Clear()
            Me.mskMotivoDoAfastamentoTemporario.Clear()
            cboinSexo.ListIndex = -1
            Me.msknrMesCalculo.Clear()
            Me.mskcdVerba4.Clear()
            Me.chkinBloqueioAfastamento.Value = False
            Me.chkinAfastMaternidadeFundoPrev.Value = False
            Me.chkinPagaSalFamInicio.Value = False
            Me.ChkInConsideraSEFIP.Value = False
            Me.msknrDiasReincidenciaAfast.Clear()
            Me.mskReincidenciaSefip.Clear()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            ' Unlocks the code field and the navigation buttons, which Leitura leaves locked once
            ' a code is chosen.
            mskcdAfastamento.Enabled = True
            cmdPrimeiroAfastamento.Enabled = True
            cmdAfastamentoAnterior.Enabled = True
            cmdProximoAfastamento.Enabled = True
            cmdUltimoAfastamento.Enabled = True
            ' Puts the lowest unused code in the code field. Because of this, the field is never
            ' left empty after a clear.
            sequencia()
            supVoltaCampo(Me.mskcdAfastamento)
            Me.ChkConsideraAuxDoencaINSS.Value = False
            Me.chkinMovCedencia.Value = False
            Me.chkinMovCedencia.Enabled = True
            mskvlMesesMinimo.Clear()
            mskvlMesesMaximo.Clear()
            Me.fraPeriodoIntervalo.Visible = False
            Me.fraPeriodoIntervalo.Enabled = False
            ' Both interval collections are emptied here, so a later Leitura starts from no
            ' intervals.
            HabilitaFrames(True)
            LimpaFrameIntervalo()
            glfIntervalosAtuais.DeleteAll()
            glfIntervalosEdicao.DeleteAll()
            chkinDesconsideraAfastAnt.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs when focus leaves the code field. It loads the record only after the field passes
    ''' validation and holds a non-zero code.
    ''' </summary>
    Sub mskcdAfastamento_Leave()

        Try

            ' Leaving toward any of the four navigation buttons skips the load. That keeps Leitura
            ' from running just before the button does its own positioning.
            If Me.Form.ActiveControl6 Is cmdProximoAfastamento Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdAfastamentoAnterior Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdPrimeiroAfastamento Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdUltimoAfastamento Then
                Exit Sub
            End If

            If Not supValidaCampo(mskcdAfastamento) Then
                Exit Sub
            End If

            ' Both an empty field and a zero value are rejected. Val("abc") is 0, so non-numeric
            ' text is rejected too.
            If mskcdAfastamento.Text = "" Or Val(mskcdAfastamento.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskcdAfastamento)
                Exit Sub
            End If

            Call Leitura()

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub mskcdRais_Leave()

        Try
            supValidaCampo(mskcdRais)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 if any HistoricoAfastamento row uses the given reason code, and 0 if none does or
    ''' if the query cannot be opened. The parameter shadows the form field of the same name, and
    ''' Val is applied to whatever object is passed.
    ''' </summary>
    Private Function ProcuraAfastamentoAnterior(mskcdAfastamento As Object) As Short

        Dim snpHistoricoAfastamento As VBLibrary.DAORecordset

        glbSQL = "SELECT CdMotivoAfastamento from HistoricoAfastamento"
        glbSQL = glbSQL & " where CdMotivoAfastamento = " & Val(mskcdAfastamento)

        ProcuraAfastamentoAnterior = 0

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbreBancoODBC, glbPlataforma, snpHistoricoAfastamento) Then
            ' On query failure the mouse pointer is reset to default and the function keeps its
            ' initial 0.
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Function
        Else
            If Not snpHistoricoAfastamento.EOF Then
                ProcuraAfastamentoAnterior = -1
            End If
            snpHistoricoAfastamento.Close()
        End If

    End Function
    ''' <summary>
    ''' Performs the same usage check as ProcuraAfastamentoAnterior, but through LeEmpresas with a
    ''' WHERE clause. It returns -1 when LeEmpresas reports a match on HistoricoAfastamento, and 0
    ''' otherwise.
    ''' </summary>
    Private Function procuraAfastamentoHistoricoAfast(mskcdAfastamento As Object) As Short

        Dim auxr4 As String

        auxr4 = " where CdMotivoAfastamento = " & Val(mskcdAfastamento)

        procuraAfastamentoHistoricoAfast = 0
        If LeEmpresas("HistoricoAfastamento", auxr4) Then
            procuraAfastamentoHistoricoAfast = -1
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when LeEmpresas reports an InstalacaoCalendario row whose situation is this code
    ''' and whose stCalendario is 6 or 9. Otherwise it returns 0.
    ''' </summary>
    Private Function procuraAfastamentoInstalCalendario(mskcdAfastamento As Object) As Short

        Dim auxr4 As String

        auxr4 = " where cdSituacao = " & Val(mskcdAfastamento)

        procuraAfastamentoInstalCalendario = 0

        auxr4 = auxr4 & " and ( stCalendario = 6 or stCalendario = 9) "

        If LeEmpresas("InstalacaoCalendario", auxr4) Then

            procuraAfastamentoInstalCalendario = -1

        End If


    End Function
    ''' <summary>
    ''' Returns -1 when LeEmpresas reports a TipoEfetividade row that links integration type 1 to
    ''' this code, and 0 otherwise.
    ''' </summary>
    Private Function procuraAfastamentoTipoEfetividade(PcdAfastamento As Object) As Short

        Dim auxr4 As String

        auxr4 = " where cdTipoIntegracao = 1"

        procuraAfastamentoTipoEfetividade = 0

        auxr4 = auxr4 & "   and cdIntegracao =" & Val(PcdAfastamento)

        If LeEmpresas("TipoEfetividade", auxr4) Then

            procuraAfastamentoTipoEfetividade = -1

        End If


    End Function

    ''' <summary>
    ''' Proposes the lowest free reason code. The first UNION branch gives 1 when code 1 is unused
    ''' and the table has rows. The second gives the smallest code whose successor is missing, plus
    ''' one. For example, codes 1, 2, 3 and 5 give MIN(3) + 1 = 4. With an empty table, the first
    ''' branch yields no row and MIN yields NULL, which is turned into 1.
    ''' </summary>
    Private Sub sequencia()

        glbSQL = "SELECT 1 AS ProximoCodigo FROM MotivoAfastamento WHERE NOT EXISTS (SELECT 1 FROM MotivoAfastamento WHERE cdAfastamento = 1) UNION"
        glbSQL = glbSQL & " SELECT MIN(cdAfastamento)+1 as ProximoCodigo"
        glbSQL = glbSQL & " FROM MotivoAfastamento C1"
        glbSQL = glbSQL & " WHERE Not Exists (SELECT 1 FROM MotivoAfastamento C2 WHERE (C1.cdAfastamento+1) = C2.cdAfastamento)"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbreBancoODBC, glbPlataforma, snpMotivoAfastamento) Then
            ' Reads ProximoCodigo from the row the recordset is positioned on. A NULL there
            ' becomes 1.
            mskcdAfastamento.Text = If(IsNull(snpMotivoAfastamento.Fields("ProximoCodigo").Value), 1, snpMotivoAfastamento.Fields("ProximoCodigo").Value)
            snpMotivoAfastamento.Close()
            supSelecionaCampo(mskcdAfastamento)
            supVoltaCampo(Me.mskcdAfastamento)
        End If

    End Sub

    ''' <summary>
    ''' A double-click on a filled grid row loads that interval into the edit fields. It then
    ''' confirms it through the same routine as the OK button. Rows whose start day is 0 are treated
    ''' as empty and ignored.
    ''' </summary>
    Private Sub trgPeriodoIntervalos_dblClickExt(Row As Integer, Col As Short, Botao As Short)
        Try
            glfIntervalosEdicao.Index = Row

            If glfIntervalosEdicao.Fields("NrDiasDe").AsInteger = 0 Then
                Exit Sub
            End If

            PreencheIntervaloSelecionado(glfIntervalosEdicao)

            cmbPeriodosOK_Click()


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The FGTS code is mandatory. If it is blank after trimming, a warning is shown and focus goes
    ''' back to the field.
    ''' </summary>
    Public Sub txtcdFGTS_Leave()

        Try

            If Not supValidaCampo(txtcdFGTS) Then
                Exit Sub
            End If

            If VB.Trim(txtcdFGTS.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(txtcdFGTS)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtcdRetornoSefip_Leave()

        Try

            If Not supValidaCampo(txtcdRetornoSefip) Then
                Exit Sub
            End If

            ' The first tab is brought forward before focus is sent back to the required field.
            If VB.Trim(txtcdRetornoSefip.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call TrocaTab(Me.SSTab1, 0)
                supVoltaCampo(txtcdRetornoSefip)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtDsAfastamento_Leave()

        Try

            If Not supValidaCampo(txtdsAfastamento) Then
                Exit Sub
            End If

            supCampoPreenchido(txtdsAfastamento)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes a grid interval after confirmation, then rebuilds the grid from the edited
    ''' collection.
    ''' </summary>
    Private Sub trgPeriodoIntervalos_RowDelete(Row As Integer)

        Try

            glfIntervalosEdicao.Index = Row

            ' A row with both day limits at 0 is an empty placeholder, so there is nothing to
            ' delete.
            If glfIntervalosEdicao.Fields("NrDiasDe").AsInteger = 0 And glfIntervalosEdicao.Fields("NrDiasAte").AsInteger = 0 Then
                Exit Sub
            End If


            ' The interval starting on day 1 is the base of the sequence and is never removed.
            If glfIntervalosEdicao.Fields("NrDiasDe").AsInteger = 1 Then
                supSMsgBox("O primeiro intervalo não pode ser excluído.", vbExclamation)
                Exit Sub
            End If

            If supConfirmaExclusao() Then
                ExcluiIntervalo(Row)
                PreencheGrid()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Supplies grid cell text from glfIntervalosEdicao. Column 1 shows the start day and column 2
    ''' the end day. Other columns, and rows with start day 0, leave Value unchanged.
    ''' </summary>
    Sub trgPeriodoIntervalos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try
            glfIntervalosEdicao.Index = Row

            If glfIntervalosEdicao.Fields("NrDiasDe").AsInteger = 0 Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    Value = glfIntervalosEdicao.Fields("NrDiasDe").AsInteger
                Case 2
                    Value = glfIntervalosEdicao.Fields("NrDiasAte").AsInteger
            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub trgPeriodoIntervalos_Enter()
        Try
            supTGGotFocus(trgPeriodoIntervalos)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the edit fields in step with the grid selection by moving glfIntervalosEdicao to the
    ''' current row index. Empty rows are skipped.
    ''' </summary>
    Private Sub trgPeriodoIntervalos_RowChange()

        Try

            glfIntervalosEdicao.Index = trgPeriodoIntervalos.RowIndex

            If glfIntervalosEdicao.Fields("NrDiasDe").AsInteger = 0 Then
                Exit Sub
            End If

            PreencheIntervaloSelecionado(glfIntervalosEdicao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
