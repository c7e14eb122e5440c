' Saves an employee's standard record and writes its change history, for an employee registration
' form controller. The save routine fills empty code fields with "0" and percentage fields with
' "0,00", and checks that nonzero admission, cargo and sindicato codes resolve to a description.
' Only then does it wrap GravaDadosFuncionarioPadrao in a transaction, which is committed or
' rolled back according to glfGravouFuncionario. The two history routines are keyed by matricula,
' contract number and the reference date glbDtRef. One inserts a registration-change row unless
' one already exists, and the other drives glfHistorico.Servico to record a pension fund period,
' reporting failure through a False flag or a zero return.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' These mask controls are declared WithEvents so this class can handle their events; the save
    ''' routine below fills in their text when it is empty.
    ''' </summary>
    Public WithEvents txtSqCartaoPonto As SUControls.ISUMask
    Public WithEvents txtPcAdiantSalario As SUControls.ISUMask
    Public WithEvents mskCdAdmissao As SUControls.ISUMask
    Public WithEvents TxtPcPericulosidade As SUControls.ISUMask

    ''' <summary>
    ''' When a lookup fails, a message is shown and SSTab1 switches to the tab holding the field (1
    ''' for admission, 3 for cargo, 5 for sindicato). Focus then returns to the field and the
    ''' routine exits before any transaction starts.
    ''' </summary>
    Private Sub GravaFuncionarioPadrao()

        ' An empty code becomes "0", which counts as no code, so the following <> "0" test skips
        ' the lookup.
        If mskCdAdmissao.Text = "" Then
            mskCdAdmissao.Text = "0"
        End If

        If mskCdAdmissao.Text <> "0" Then
            ' The description is fetched from TipoAdmissao by cdAdmissao, and an empty result is
            ' treated as a code that is not registered.
            mskCdAdmissao.Description = BuscaDescricao("TipoAdmissao", mskCdAdmissao.Text, "cdAdmissao", "DsAdmissao", "")

            If mskCdAdmissao.Description = "" Then
                supSMsgBox("Código de Admissão não cadastrado.", vbExclamation + vbOKOnly)

                TrocaTab(SSTab1, 1)

                supVoltaCampo(mskCdAdmissao)
                Exit Sub
            End If
        End If

        If mskCdEscalaTrabalho.Text = "" Then
            mskCdEscalaTrabalho.Text = "0"
        End If

        If mskCdEscalaTrabalho.Text <> "0" Then

            ' glfX is "Trabalho" before the first LeituraEscala call and "Repouso" before the
            ' second, so the shared routine runs once per scale field with the matching value in
            ' place.
            glfX = "Trabalho"

            LeituraEscala()

        End If

        If MskCdEscalaRepouso.Text = "" Then
            MskCdEscalaRepouso.Text = "0"
        End If

        If MskCdEscalaRepouso.Text <> "0" Then

            glfX = "Repouso"

            LeituraEscala()

        End If

        If txtSqCartaoPonto.Text = "" Then
            txtSqCartaoPonto.Text = "0"
        End If

        If mskCdFilial.Text = "" Then
            ' For an empty filial, glfCdFilial is cleared instead of the text being set.
            glfCdFilial = 0
        End If

        If mskCdLocal.Text = "" Then
            mskCdLocal.Text = "0"
        End If

        If mskCdCargo.Text = "" Then
            mskCdCargo.Text = "0"
        End If

        ' Cargo is tested with Val, so text such as "00" counts as zero and skips the lookup,
        ' whereas the string test used for the other codes would treat "00" as a real code.
        If Val(mskCdCargo.Text) <> 0 Then

            LeituraCargo1(False)

            If mskCdCargo.Description = "" Then
                supSMsgBox("Código do Cargo não cadastrado.", vbExclamation + vbOKOnly)
                TrocaTab(SSTab1, 3)

                supVoltaCampo(mskCdCargo)

                Exit Sub
            End If
        End If

        If mskCdFaixaSal.Text = "" Then
            mskCdFaixaSal.Text = "0"
        End If

        If txtPcAdiantSalario.Text = "" Then
            ' Percentage fields default to zero with a comma as the decimal separator.
            txtPcAdiantSalario.Text = "0,00"
        End If

        If TxtPcInsalubridade.Text = "" Then
            TxtPcInsalubridade.Text = "0,00"
        End If

        If TxtPcPericulosidade.Text = "" Then
            TxtPcPericulosidade.Text = "0,00"
        End If

        If mskCdSindicato.Text = "" Then
            mskCdSindicato.Text = "0"
        End If

        If mskCdSindicato.Text <> "0" Then

            LeituraSindicato()

            If mskCdSindicato.Description = "" Then
                supSMsgBox("Código do Sindicato não cadastrado.", vbExclamation + vbOKOnly)

                TrocaTab(SSTab1, 5)

                supVoltaCampo(mskCdSindicato)

                Exit Sub
            End If

        End If

        ' The hourglass cursor covers the whole save and is restored whether the transaction
        ' commits or rolls back.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        supBeginTrans()

        GravaDadosFuncionarioPadrao()

        ' Commit happens only when GravaDadosFuncionarioPadrao left glfGravouFuncionario True;
        ' otherwise the rollback discards all of its writes.
        If glfGravouFuncionario = True Then
            supCommitTrans()
        Else
            supRollback()
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    ''' <summary>
    ''' Writes at most one HistoricoAlteracaoCadastral row per matricula, contract, competence and
    ''' glfCdAlteraCadastro. PGravouOk is only ever set to False here, so on success, or when a row
    ''' already exists, the caller's value stands.
    ''' </summary>
    Private Sub GravaHistoricoAlteracaoCadastral(ByRef PGravouOk As Object)

        Dim locSql As String
        Dim locRst As DAORecordset


        ' Dates go into the SQL as #mm/dd/yyyy# literals. The existence check is keyed on
        ' glbDtRef.
        locSql = "SELECT * " & vbNewLine & _
                         "FROM HistoricoAlteracaoCadastral " & vbNewLine & _
                        "WHERE cdMatricula      = " & Me.glfcdMatricula & vbNewLine & _
                          "AND sqContrato       =  " & Val(Me.mskSqContrato.Text) & vbNewLine & _
                          "AND DtCompetencia    = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                          "AND CdAlteraCadastro =  " & Me.glfCdAlteraCadastro

        ' If the query cannot be opened, the failure is flagged and the routine leaves with no
        ' recordset to close.
        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSnapshot, glbPlataforma, locRst) Then
            PGravouOk = False
            Exit Sub
        End If

        If locRst.EOF = True Then

            ' An empty locMsg means the row is inserted silently. Otherwise locMsg is asked as a
            ' yes/no question, and answering No writes nothing and leaves PGravouOk unchanged.
            If locMsg = "" Then
                'gera historico sem perguntar

                locSql = "INSERT INTO historicoAlteracaoCadastral " & vbNewLine & _
                               "(" & vbNewLine & _
                                  "cdMatricula " & vbNewLine & _
                                  ",sqContrato" & vbNewLine & _
                                  ",DtCompetencia" & vbNewLine & _
                                  ",CdAlteraCadastro" & vbNewLine & _
                                  ",DsConteudoAnterior" & vbNewLine & _
                               ") " & vbNewLine & _
                         "VALUES " & vbNewLine & _
                               "("
                locSql = locSql & Me.glfcdMatricula
                locSql = locSql & ", " & Val(Me.mskSqContrato.Text)
                ' Comparing "yyyy/mm" strings orders months correctly because the year leads and
                ' both parts are zero-padded. An admission in a later month than glbDtRef stores
                ' day 01 of the admission month, for example admission on day 15 of the following
                ' month gives day 01 of that month.
                If Format6(Me.mskDtAdmissao.Text, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    locSql = locSql & ", #" & Format6("01/" & Format6(Me.mskDtAdmissao.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                Else
                    locSql = locSql & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                End If
                locSql = locSql & ", " & Me.glfCdAlteraCadastro
                ' The previous content goes through TrataNulo with "S" and supDuplicaAspas, then
                ' is wrapped in double quotes, so an embedded quote is doubled and cannot end the
                ' literal early.
                locSql = locSql & ", " & """" & supDuplicaAspas(TrataNulo(Me.LocDsConteudoAnterior, "S")) & """"
                locSql = locSql & ")"

                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteSQL, glbPlataforma) Then
                    PGravouOk = False
                End If

            Else
                If supFMsgBox(locMsg, vbYesNo + vbQuestion) = vbYes Then

                    ' This is the same insert as the silent branch, run only after the user
                    ' confirms.
                    locSql = "INSERT INTO historicoAlteracaoCadastral " & vbNewLine & _
                                   "(" & vbNewLine & _
                                      "cdMatricula " & vbNewLine & _
                                      ",sqContrato" & vbNewLine & _
                                      ",DtCompetencia" & vbNewLine & _
                                      ",CdAlteraCadastro " & vbNewLine & _
                                      ",DsConteudoAnterior" & vbNewLine & _
                                   ") " & vbNewLine & _
                             "VALUES " & vbNewLine & _
                                   "("
                    locSql = locSql & Me.glfcdMatricula
                    locSql = locSql & ", " & Val(Me.mskSqContrato.Text)
                    If Format6(Me.mskDtAdmissao.Text, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        locSql = locSql & ", #" & Format6("01/" & Format6(Me.mskDtAdmissao.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        locSql = locSql & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                    locSql = locSql & ", " & Me.glfCdAlteraCadastro
                    locSql = locSql & ", " & """" & supDuplicaAspas(TrataNulo(Me.LocDsConteudoAnterior, "S")) & """"
                    locSql = locSql & ")"

                    If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteSQL, glbPlataforma) Then
                        PGravouOk = False
                    End If

                End If
            End If
        End If
        ' The recordset is closed on every path that opened it.
        locRst.Close()
    End Sub

    ''' <summary>
    ''' Returns -1 (True) on success and 0 (False) on failure. It looks for the fund's open period,
    ''' where DtFim is null or equals day 01 of the month before glbDtRef. Servico is called with
    ''' 17|1 when no period is found and with 17|3 when one is, both with the payload
    ''' "NULO|fund|inscription". When PDataFim is a date and a period was found, that row's dtInicio
    ''' decides a further call.
    ''' </summary>
    Private Function GravaHistoricoFundoPrevidencia(ByVal PCdFundoPrevidencia, ByVal PNrInscricaoFundoPrev, ByVal PDataFim) As Short

        ' locSql, locString and snpWork are class-level fields, not locals.
        locSql = "SELECT * " & vbNewLine & _
                     "FROM HistoricoFundoPrevidencia" & vbNewLine & _
                    "WHERE cdMatricula        = " & Me.glfcdMatricula & vbNewLine & _
                      "AND sqContrato         = " & Val(Me.mskSqContrato.Text) & vbNewLine & _
                      "AND cdFundoPrevidencia = " & PCdFundoPrevidencia & vbNewLine & _
                      "AND (" & vbNewLine & _
                              "DtFim IS NULL  " & vbNewLine & _
                              "OR DtFim =#" & Format6("01/" & Format6(DateAdd6("m", -1, glbDtRef), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                          ")"

        ' The result is preset to -1, so reaching the end without a failure returns success.
        GravaHistoricoFundoPrevidencia = -1

        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbSnapshot, glbPlataforma, snpWork) Then
            GravaHistoricoFundoPrevidencia = False
            Exit Function
        End If

        If snpWork.EOF = True Then

            'gera historico

            If Format6(Me.mskDtAdmissao.Text, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                ' The start date uses dd/mm/yyyy here, unlike the mm/dd/yyyy used inside SQL.
                Me.glfHistorico.DataInicioHistorico = Format6("01/" & Format6(Me.mskDtAdmissao.Text, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            Else
                Me.glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            End If

            locString = ""
            locString = "NULO|" & PCdFundoPrevidencia & "|" & PNrInscricaoFundoPrev

            If Me.glfHistorico.Servico(17 & "|" & 1 & "|" & locString, Nothing) Then
                ' GoTo gerou jumps into the success path of the Else block. snpWork.EOF is True on
                ' this path, so the Not EOF test skips the PDataFim handling and flow reaches the
                ' Close.
                GoTo gerou
            Else
                snpWork.Close()
                GravaHistoricoFundoPrevidencia = False
                Exit Function
            End If

        Else

            If Format6(Me.mskDtAdmissao.Text, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                Me.glfHistorico.DataInicioHistorico = Format6("01/" & Format6(Me.mskDtAdmissao.Text, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            Else
                Me.glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            End If

            locString = ""
            locString = "NULO|" & PCdFundoPrevidencia & "|" & PNrInscricaoFundoPrev

            If Me.glfHistorico.Servico(17 & "|" & 3 & "|" & locString, Nothing) Then
gerou:
                If IsDate6(PDataFim) = True Then

                    If Not snpWork.EOF Then

                        ' When the open period began in the reference month, the start is set to
                        ' that row's dtInicio and Servico is called with 17|2 and the numeric fund
                        ' code.
                        If Format6(snpWork("dtInicio").Value, "mm/yyyy", 0, 0) = Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                            Me.glfHistorico.DataInicioHistorico = Format6(snpWork("dtInicio").Value, "dd/mm/yyyy", 0, 0)

                            If Me.glfHistorico.Servico(17 & "|" & 2 & "|" & Val(PCdFundoPrevidencia), Nothing) Then

                            Else
                                snpWork.Close()
                                GravaHistoricoFundoPrevidencia = False
                                Exit Function
                            End If
                        Else
                            ' When the period began in an earlier month, the start is still that
                            ' row's dtInicio, and Servico is called with 17|1 and the numeric fund
                            ' code.
                            Me.glfHistorico.DataInicioHistorico = Format6(snpWork("dtInicio").Value, "dd/mm/yyyy", 0, 0)

                            locString = ""
                            locString = Format6("01/" & Format6(DateAdd6("d", -1, glbDtRef), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "|" & PCdFundoPrevidencia & "|" & "NULO"

                            If Me.glfHistorico.Servico(17 & "|" & 1 & "|" & Val(PCdFundoPrevidencia), Nothing) = False Then
                                snpWork.Close()
                                GravaHistoricoFundoPrevidencia = False
                                Exit Function
                            End If

                        End If

                    End If

                End If

            Else

                ' If the 17|3 call fails, the recordset is closed and 0 is returned.
                snpWork.Close()
                GravaHistoricoFundoPrevidencia = False
                Exit Function

            End If


        End If
        snpWork.Close()


    End Function

End Class
