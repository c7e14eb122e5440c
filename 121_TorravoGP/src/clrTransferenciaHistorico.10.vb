' Handles the form that transfers an employee's placement history between two
' registration/contract pairs. It checks the competence date and the registration/contract fields,
' then fills in branch (filial), local and lotação for each side. The side is 0 or 1, chosen by
' which control raised the event, and it also picks the database to query: the current company
' database when the side's company code equals glbCdEmpresa, otherwise the destination database.
' Shared state holds the results: locDtCompetencia is set when the competence field is left and is
' later read by every HistoricoLotacao lookup, and glbSnapShot and glbSQL are reused as scratch by
' almost every step, so calls must not interleave.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileSystemMethods
Imports VBLibrary.VB6WiaMethods
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VBRUN
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.modComum
Imports SUControls

Partial Public Class clrTransferenciaHistorico
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs when a contract field loses focus. It resolves the person behind the side's
    ''' registration and contract, requires that person's name to match the loaded employee, then
    ''' fills in that side's branch, local and lotação.
    ''' </summary>
    Private Sub mskContrato_Leave(ByVal mskContrato As SUControls.ISUMask)

        On Error GoTo Trata_Erro


        Dim Index As Short

        ' Side 0 belongs to mskContrato0 and side 1 to any other caller. ProcuraFilial,
        ' ProcuraLocal and the other helpers use this index to pick which company field decides
        ' the database.
        Index = If(mskContrato Is mskContrato0, 0, 1)

        Dim oTxtMatricula As SUControls.ISUMask
        Dim oTxtFilial As SUControls.ISUMask
        Dim OTxtEmpresa As SUControls.ISUMask
        Dim oTxtLocal As SUControls.ISUMask
        Dim oTxtLota As SUControls.ISULabel

        If mskContrato Is mskContrato0 Then
            oTxtMatricula = Me.txtMatricula0
            oTxtFilial = Me.mskcdFilial0
            OTxtEmpresa = Me.mskcdEmpresa0
            oTxtLocal = Me.mskCdLocal0
            oTxtLota = Me.lbllotacao0
        Else
            oTxtMatricula = Me.txtMatricula1
            oTxtFilial = Me.mskcdFilial1
            OTxtEmpresa = Me.mskcdEmpresa1
            oTxtLocal = Me.mskCdLocal1
            oTxtLota = Me.lbllotacao1
        End If


        If oTxtMatricula.Text = "" Then
            Exit Sub
        End If


        ' Branch, local and lotação are cleared before validation, so any early exit below leaves
        ' this side empty instead of showing data from an earlier registration.
        oTxtFilial.Clear()
        oTxtLocal.Clear()
        oTxtLota.Caption = ""

        If (Val(oTxtMatricula.Text) = 0) Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MB_ICONWARNING)
            supVoltaCampo(oTxtMatricula)
            Exit Sub
        End If

        If (Val(OTxtEmpresa.Text) = 0) Then
            Exit Sub
        End If


        ' When focus is moving to that side's registration lookup button, validation is skipped so
        ' the lookup can open without warnings.
        If mskContrato Is mskContrato0 Then
            If MyBase.Form.ActiveControl6 Is cmdConsultaMatricula0 Then
                Exit Sub
            End If
        ElseIf MyBase.Form.ActiveControl6 Is cmdConsultaMatricula1 Then
            Exit Sub
        End If

        ' An empty contract or a contract of "0" both become contract 1 before validation.
        If mskContrato.Text = "" Then
            mskContrato.Text = "1"
        End If

        If mskContrato.Text = "0" Then
            mskContrato.Text = "1"
        End If

        If Not supValidaCampo(mskContrato) Then
            Exit Sub
        End If

        ' A hyphen in the registration marks a check digit. For example, "1234-5" has length 6, so
        ' Mid(1, 4) gives "1234", the last character gives "5", and the result is 12345.
        locLen = InStr(1, oTxtMatricula.Text, "-")
        If locLen Then
            LoccdMatricula = (Mid(oTxtMatricula.Text, 1, Len6(oTxtMatricula.Text) - 2) & Mid(oTxtMatricula.Text, Len6(oTxtMatricula.Text), 1))
        End If

        If LoccdMatricula = 0 Then
            Exit Sub
        End If

        glbSQL = "Select CdPessoa from Funcionario where CdMatricula = " & LoccdMatricula & " and SqContrato = " & CInt(Val(mskContrato.Text))

        ' The same database choice is made for both queries, so the person code and the name come
        ' from the same company database.
        If glbCdEmpresa = Val(OTxtEmpresa.Text) Then
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then Exit Sub
        Else
            If Not supCreateRecordset(glbSQL, Nothing, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then Exit Sub
        End If

        If glbSnapShot.EOF Then
            supSMsgBox("Matrícula/Contrato não cadastrado.", MB_ICONWARNING)
            supVoltaCampo(oTxtMatricula)
            Exit Sub
        End If

        ' glbSQL first holds the person code, then becomes the next query text. The recordset is
        ' closed before it is reused.
        glbSQL = glbSnapShot.Item("cdPessoa").Value
        glbSnapShot.Close()

        glbSQL = "Select NmPessoa from Pessoa where CdPessoa = " & glbSQL

        If glbCdEmpresa = Val(OTxtEmpresa.Text) Then
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then Exit Sub
        Else
            If Not supCreateRecordset(glbSQL, Nothing, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then Exit Sub
        End If

        If glbSnapShot.EOF Then
            supSMsgBox("Pessoa não cadastrada.", MB_ICONWARNING)
            supVoltaCampo(oTxtMatricula)
            Exit Sub
        End If

        glbSQL = glbSnapShot.Item("NmPessoa").Value
        glbSnapShot.Close()

        ' Both registrations must resolve to the same name as txtNmFuncionario; a different person
        ' sends focus back to the registration field.
        If txtNmFuncionario.Text <> glbSQL Then
            supSMsgBox("As matrículas envolvidas devem ser da mesma Pessoa.", MB_ICONWARNING)
            supVoltaCampo(oTxtMatricula)
            Exit Sub
        End If

        ' ProcuraFilial returns 0 when no branch transfer is found, and that 0 appears here as
        ' "0". The fallback then takes the branch straight from the employee record.
        oTxtFilial.Text = ProcuraFilial(Index, LoccdMatricula, mskContrato.Text)

        If oTxtFilial.Text = "0" Then
            oTxtFilial.Text = BuscaInformacaoFuncionarioX(Index, LoccdMatricula, mskContrato.Text, "cdFilial")
        End If


        oTxtFilial.Description = BuscaDescricao(Index, "Filial", oTxtFilial.Text, "cdFilial", "nmFilial")


        ' Local follows the same pattern as branch: transfer history first, then the employee
        ' record when the history returns 0.
        oTxtLocal.Text = ProcuraLocal(Index, LoccdMatricula, mskContrato.Text)

        If oTxtLocal.Text = "0" Then
            oTxtLocal.Text = BuscaInformacaoFuncionarioX(Index, LoccdMatricula, mskContrato.Text, "CdLocal")
        End If


        oTxtLocal.Description = ProcuraLocalX(Index, oTxtLocal.Text)

        oTxtLota.Caption = LeituraLotacao(Index, oTxtLocal.Text)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Pre-fills an empty competence field with the payroll reference date (glbDtRef) when the
    ''' field gains focus.
    ''' </summary>
    Public Sub mskdtCompetencia_Enter()
        On Error GoTo Trata_Erro

        If mskdtCompetencia.Text = "" Then
            mskdtCompetencia.Text = glbDtRef
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Validates the competence date against the payroll reference and the admission date. It then
    ''' shows admission, termination, branch, local and lotação, and loads the history.
    ''' </summary>
    Public Sub mskdtCompetencia_Leave()
        On Error GoTo Trata_Erro

        ' Nothing is checked until an employee is loaded.
        If Trim(txtNmFuncionario.Text) = "" Then
            Exit Sub
        End If

        ' These checks let the calendar navigation and specific-date buttons take focus without
        ' the competence being validated first.
        If MyBase.Form.ActiveControl6 Is cmdCalendarioPrimeiro Then
            Exit Sub
        End If

        If MyBase.Form.ActiveControl6 Is cmdCalendarioAnterior Then
            Exit Sub
        End If

        If MyBase.Form.ActiveControl6 Is cmdCalendarioProximo Then
            Exit Sub
        End If

        If MyBase.Form.ActiveControl6 Is cmdCalendarioUltimo Then
            Exit Sub
        End If

        If MyBase.Form.ActiveControl6 Is CmdBotaoConsultaEspecificaDt Then
            Exit Sub
        End If

        If supValidaCampo(mskdtCompetencia) = False Then
            Exit Sub
        End If

        ' locDtCompetencia is reset first and set only for a valid date. ProcuraFilial,
        ' ProcuraLocal, ProcuraMemsaFilial and ProcuraMemsoLocal all read it.
        locDtCompetencia = ""
        If IsDate6(mskdtCompetencia.FormattedText) Then
            locDtCompetencia = mskdtCompetencia.FormattedText
            ' The comparison uses year and month only. A competence later in the same month as the
            ' reference passes, while any day of the following month is rejected.
            If CDate6(Format6(mskdtCompetencia.FormattedText, "yyyy/mm")) > CDate6(Format6(glbDtRef, "yyyy/mm")) Then
                supSMsgBox("Data de Competência maior que Data da Folha.", MB_ICONWARNING)
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If

        End If

        glbSQL = modComum.BuscaInformacaoFuncionario(glbCdMatricula, CInt(glbSqContrato), "DtAdmissao")
        lblDtAdmissao.Caption = Format6(glbSQL, "dd/mm/yyyy")


        glbSQL = modComum.BuscaInformacaoFuncionario(glbCdMatricula, CInt(glbSqContrato), "DtRescisao")
        ' The termination labels are hidden by default and shown only when the employee record has
        ' a termination date.
        lblRescisao.Visible = False
        lblDtRescisao.Visible = False

        If glbSQL <> "" Then
            lblRescisao.Visible = True
            lblDtRescisao.Visible = True
            lblDtRescisao.Caption = Format6(glbSQL, "dd/mm/yyyy")
        End If

        glbSQL = modComum.BuscaInformacaoFuncionario(glbCdMatricula, CInt(glbSqContrato), "DtAdmissao")
        If glbSQL <> "" Then
            If IsDate6(mskdtCompetencia.FormattedText) Then
                ' Unlike the reference-date check above, the admission check compares full dates,
                ' so a competence earlier in the admission month is rejected.
                If CDate6(mskdtCompetencia.FormattedText) < CDate6(glbSQL) Then
                    supSMsgBox("Data de Competência menor que data de admissão.", MB_ICONWARNING)
                    supVoltaCampo(mskdtCompetencia)
                    Exit Sub
                End If
            End If

        End If

        ' The header labels always use side 0, so under the first transfer type the database is
        ' chosen by mskcdEmpresa0. The "000" format pads a code such as 7 to "007".
        locCdAux = BuscaInformacaoFuncionarioX(0, CInt(glbCdMatricula), CShort(glbSqContrato), "CdFilial")
        Me.lblFilial.Caption = Format6(locCdAux, "000") & " - " & BuscaDescricao(0, "Filial", locCdAux, "cdFilial", "nmFilial")

        locCdAux = BuscaInformacaoFuncionarioX(0, CInt(glbCdMatricula), CShort(glbSqContrato), "CdLocal")
        Me.lblLocal.Caption = Format6(locCdAux, "000") & " - " & ProcuraLocalX(0, locCdAux)
        Me.lblLota.Caption = LeituraLotacao(0, locCdAux)

        ' The transfer type is locked once a competence is accepted. This keeps the database
        ' choice in the lookups, which depends on cboTpTransferencia.ListIndex, from changing
        ' under history that is already loaded.
        Me.cboTpTransferencia.Enabled = False

        LeHistorico()

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Returns the target branch of the latest branch-type ("F") transfer dated on or before one
    ''' month before the competence, or 0 when there is none. For example, a competence on the 15th
    ''' of a month looks for transfers up to the 15th of the previous month.
    ''' </summary>
    Private Function ProcuraFilial(ByVal PIndex As Short, ByVal PMatricula As Integer, ByVal PContrato As Short) As Short
        Dim Sqline As String
        ProcuraFilial = 0
        locDtAux = DateAdd6("m", -1, locDtCompetencia)

        ' The date is written as a #mm/dd/yyyy# literal, so the month comes first whatever the
        ' display format is.
        Sqline = "Select TOP 1 * from HistoricoLotacao where CdMatricula = " & PMatricula & " And SqContrato = " & PContrato & " And DtTransferencia <= #" & Format6(locDtAux, "mm/dd/yyyy") & "#"
        Sqline = Sqline & " AND TpTransferencia = """ & supDuplicaAspas("F") & """"
        Sqline = Sqline & " ORDER BY DtTransferencia DESC"

        ' With the first transfer type, the side's company field picks the database, and a company
        ' of 0 returns 0 without querying. With any other type, the current company database is
        ' always used.
        If cboTpTransferencia.ListIndex = 0 Then
            If PIndex = 0 Then
                If glbCdEmpresa = Val(mskcdEmpresa0.Text) Then
                    If Not supCreateRecordset(Sqline, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If
                ElseIf Val(mskcdEmpresa0.Text) = 0 Then
                    Exit Function
                Else
                    If Not supCreateRecordset(Sqline, Nothing, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If
                End If
            ElseIf PIndex = 1 Then
                If glbCdEmpresa = Val(mskcdEmpresa1.Text) Then
                    If Not supCreateRecordset(Sqline, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If
                ElseIf Val(mskcdEmpresa1.Text) = 0 Then
                    Exit Function
                Else
                    If Not supCreateRecordset(Sqline, Nothing, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If
                End If
            End If
        Else
            If Not supCreateRecordset(Sqline, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Function
            End If
        End If

        ' The result is read from glbSnapShot, the shared recordset that supCreateRecordset fills
        ' when no recordset argument is passed.
        If Not glbSnapShot.EOF Then
            ProcuraFilial = glbSnapShot.Item("CdFilialTransf").Value
        End If

    End Function

    ''' <summary>
    ''' Works the same way as ProcuraFilial but filters on local-type ("L") transfers and returns
    ''' the target local code, or 0.
    ''' </summary>
    Private Function ProcuraLocal(ByVal PIndex As Short, ByVal PMatricula As Integer, ByVal PContrato As Short) As Short
        Dim Sqline As String
        ProcuraLocal = 0
        locDtAux = DateAdd6("m", -1, locDtCompetencia)

        Sqline = "Select TOP 1 * from HistoricoLotacao where CdMatricula = " & PMatricula & " And SqContrato = " & PContrato & " And DtTransferencia <= #" & Format6(locDtAux, "mm/dd/yyyy") & "#"
        Sqline = Sqline & " AND TpTransferencia = """ & supDuplicaAspas("L") & """"
        Sqline = Sqline & " ORDER BY DtTransferencia DESC"

        If cboTpTransferencia.ListIndex = 0 Then
            If PIndex = 0 Then
                If glbCdEmpresa = Val(mskcdEmpresa0.Text) Then
                    If Not supCreateRecordset(Sqline, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If
                ElseIf Val(mskcdEmpresa0.Text) = 0 Then
                    Exit Function
                Else
                    If Not supCreateRecordset(Sqline, Nothing, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If
                End If
            ElseIf PIndex = 1 Then
                If glbCdEmpresa = Val(mskcdEmpresa1.Text) Then
                    If Not supCreateRecordset(Sqline, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If
                ElseIf Val(mskcdEmpresa1.Text) = 0 Then
                    Exit Function
                Else
                    If Not supCreateRecordset(Sqline, Nothing, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If
                End If
            End If
        Else

            If Not supCreateRecordset(Sqline, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Function
            End If

        End If
        If Not glbSnapShot.EOF Then
            ProcuraLocal = glbSnapShot.Item("cdLocalTransf").Value
        End If

    End Function

    ''' <summary>
    ''' Returns the description of a local code. A blank or single-space code returns Nothing, and a
    ''' code with no matching row returns "".
    ''' </summary>
    Private Function ProcuraLocalX(ByVal PIndex As Short, ByVal PLocal As String) As String

        On Error GoTo Trata_Erro

        ProcuraLocalX = Nothing

        If PLocal = "" Or PLocal = " " Then
            Exit Function
        End If

        ProcuraLocalX = ""

        ' Val and CLng turn the code into a number before it goes into the SQL, so "012" is
        ' queried as 12.
        glbSQL = "SELECT dsLocal FROM Local where cdLocal = " & CLng(Val(PLocal))

        If cboTpTransferencia.ListIndex = 0 Then
            If PIndex = 0 Then
                If glbCdEmpresa = Val(mskcdEmpresa0.Text) Then
                    ' snpWork is passed as the recordset, so this lookup reads from snpWork and
                    ' does not replace an open glbSnapShot result.
                    If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma, snpWork) = False Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If

                ElseIf Val(mskcdEmpresa0.Text) = 0 Then
                    ' With no company on this side, the description is set to "Não cadastrado"
                    ' without querying.
                    ProcuraLocalX = "Não cadastrado"

                Else
                    If supCreateRecordset(glbSQL, Nothing, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma, snpWork) = False Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If
                End If
            ElseIf PIndex = 1 Then

                If glbCdEmpresa = Val(mskcdEmpresa1.Text) Then
                    If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma, snpWork) = False Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If

                ElseIf Val(mskcdEmpresa1.Text) = 0 Then
                    ProcuraLocalX = "Não cadastrado"

                Else
                    If supCreateRecordset(glbSQL, Nothing, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma, snpWork) = False Then
                        Screen6.MousePointer = vbDefault
                        Exit Function
                    End If
                End If
            Else
                ' Under the first transfer type, a side index other than 0 or 1 returns "" without
                ' querying.
                Exit Function

            End If
        Else
            If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma, snpWork) = False Then
                Screen6.MousePointer = vbDefault
                Exit Function
            End If

        End If


        If Not snpWork.EOF Then
            ProcuraLocalX = snpWork.Item("dsLocal").Value
        End If

        snpWork.Close()

        Exit Function
Trata_Erro:
        supTrataErro(Err, Nothing)

    End Function


    ''' <summary>
    ''' Checks whether any transfer of any type, up to one month before the competence, moved this
    ''' contract to the given branch. It queries only the current company database. A match returns
    ''' True, which becomes -1 as a Short; no match returns 0.
    ''' </summary>
    Private Function ProcuraMemsaFilial(ByVal PFilial As Short) As Short
        Dim Sqline As String
        ProcuraMemsaFilial = 0
        locDtAux = DateAdd6("m", -1, locDtCompetencia)

        Sqline = "Select TOP 1 * from HistoricoLotacao where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato & " And DtTransferencia <= #" & Format6(locDtAux, "mm/dd/yyyy") & "# And CdFilialTransf = " & PFilial
        Sqline = Sqline & " ORDER BY DtTransferencia DESC"

        If Not supCreateRecordset(Sqline, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ProcuraMemsaFilial = True
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Same as ProcuraMemsaFilial, but it matches CdLocalTransf against the given local. It returns
    ''' -1 when found and 0 otherwise.
    ''' </summary>
    Private Function ProcuraMemsoLocal(ByVal PLocal As Short) As Short
        Dim Sqline As String
        ProcuraMemsoLocal = 0
        locDtAux = DateAdd6("m", -1, locDtCompetencia)

        Sqline = "Select TOP 1 * from HistoricoLotacao where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato & " And DtTransferencia <= #" & Format6(locDtAux, "mm/dd/yyyy") & "# And CdLocalTransf = " & PLocal
        Sqline = Sqline & " ORDER BY DtTransferencia DESC"

        If Not supCreateRecordset(Sqline, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ProcuraMemsoLocal = True
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Reads nrVersao from the first row of VersaoBanco. The result is -1 when the query fails or
    ''' the value is Null.
    ''' </summary>
    Private Function RetornaVersao() As Integer
        RetornaVersao = -1
        ' Errors are ignored from here on, so a failing read or a missing row leaves the initial
        ' -1 in place.
        On Error Resume Next

        glbSQL = "SELECT * FROM VersaoBanco"

        If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADO_OpenDynamic, glbPlataforma) = False Then
            Screen6.MousePointer = vbDefault
            Exit Function
        End If

        If IsNull((glbSnapShot.Item("nrVersao").Value)) Then
            RetornaVersao = -1
        Else
            RetornaVersao = (glbSnapShot.Item("nrVersao").Value)
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Forwards to the shared registration key handler with side 0. keyCode and shift are passed
    ''' ByRef, so the handler can change them.
    ''' </summary>
    Public Sub txtMatricula0_KeyDown(ByRef keyCode As Short, ByRef shift As Short)
        txtMatricula_KeyDown(0, keyCode, shift)

    End Sub


End Class
