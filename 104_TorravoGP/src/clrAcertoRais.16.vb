' Validation and lookup handlers for a RAIS adjustment screen: PIS range fields, employee search
' by registration number or by name, monthly grid editing, and advance and thirteenth-salary value
' fields. Most handlers call supValidaCampo first and stop when it returns False, and they route
' any exception to supTrataErro. Employee lookups pass results through shared globals such as
' glbCdMatricula, glbSqContrato and GlbDarExitSub. A non-empty GlbDarExitSub after a call means
' the lookup or check failed, so it is cleared before each call that may set it. The grid handlers
' keep the selected row inside the months between locDtInicioTrab and locdtFimTrab.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrAcertoRais

    Inherits SUControlador


    Public WithEvents PmskPisInicio As ISUMask
    Public WithEvents PmskPisFinal As ISUMask

    Public Sub PmskPisFinal_Leave()

        Try

            If Not supValidaCampo(PmskPisFinal) Then
                Return
            End If
            ' A blank or zero final PIS is stored as "0" and, like the all-nines value, skips the
            ' PIS check and the range comparison. Either way the final bound is left open.
            If (PmskPisFinal.Text = "" Or Val(PmskPisFinal.Text) = 0) Then
                PmskPisFinal.Text = "0"
                supVoltaCampo(cmdOK)
            ElseIf PmskPisFinal.Text = "99999999999" Then
                supVoltaCampo(cmdOK)
            Else
                ' Only a real PIS number reaches the range check. For example, a start of
                ' 20000000000 and a final of 10000000000 shows the message and sends the user back
                ' to the start field.
                If Not supValidaPis(PmskPisFinal.Text) Then
                    supSMsgBox("Número do PIS não esta correto!", vbOKOnly + vbExclamation)
                    supVoltaCampo(PmskPisFinal)
                Else
                    If Val(PmskPisInicio.Text) > Val(PmskPisFinal.Text) Then
                        supSMsgBox("Número do PIS inicial maior que o final!", vbOKOnly + vbExclamation)
                        supVoltaCampo(PmskPisInicio)
                    Else
                        supVoltaCampo(cmdOK)
                    End If

                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub PmskPisInicio_Leave()
        Try


            If Not supValidaCampo(PmskPisInicio) Then
                Return
            End If

            ' The start field mirrors the final field: blank or zero becomes "0", all nines is
            ' kept as typed, and only other values are checked by supValidaPis. No range
            ' comparison is done here; PmskPisFinal_Leave does it.
            If (PmskPisInicio.Text = "" Or Val(PmskPisInicio.Text) = 0) Then
                PmskPisInicio.Text = "0"
            ElseIf PmskPisInicio.Text = "99999999999" Then

            Else

                If Not supValidaPis(PmskPisInicio.Text) Then
                    supSMsgBox("Número do PIS não esta correto!", vbOKOnly + vbExclamation)
                    supVoltaCampo(PmskPisInicio)
                End If

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Function ProcuraCboCargo(mskCdGrupoCboCargo As String, mskcdCboCargo As String) As String
        Dim sSql As String
        Dim snpCargo As DAORecordset

        sSql = ""
        ProcuraCboCargo = ""

        ' Base years after 2002 read CboCargo and compare the group code as a number. Earlier
        ' years read CboCargo94, where the group code is a quoted string with single quotes
        ' doubled.
        If locAnoBase > 2002 Then
            sSql = "SELECT DsCboCargo FROM CboCargo where CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo) & " and CdCboCargo = " & Val(mskcdCboCargo)
        Else
            sSql = "SELECT DsCboCargo FROM CboCargo94 where CdGrupoCboCargo = '" & Replace(mskCdGrupoCboCargo, "'", "''") & "'" & " and CdCboCargo = " & Val(mskcdCboCargo)
        End If

        ' Returns an empty string when the recordset can't be opened or no row matches. The
        ' recordset is closed only after it opens.
        If Not supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, _glbFORWARD, glbPlataforma, snpCargo) Then
            Return ("")
        Else
            If Not snpCargo.EOF Then
                ProcuraCboCargo = snpCargo("dsCboCargo").Value
            End If
            snpCargo.Close()

        End If
    End Function

    Private Function ProcuraGrupoCboCargo(loccdGrupoCbo As String) As String
        Dim snpGrupo As DAORecordset
        Dim sSql As String

        sSql = ""
        ProcuraGrupoCboCargo = ""
        ' Same year split as ProcuraCboCargo: numeric group code in GrupoCboCargo after 2002,
        ' quoted text code in GrupoCboCargo94 otherwise.
        If locAnoBase > 2002 Then
            sSql = "SELECT DsGrupoCboCargo FROM GrupoCboCargo where CdGrupoCboCargo = " & Val(loccdGrupoCbo) & " "
        Else
            sSql = "SELECT DsGrupoCboCargo FROM GrupoCboCargo94 where CdGrupoCboCargo = '" & Replace(loccdGrupoCbo, "'", "''") & "'"
        End If

        If Not supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, _glbFORWARD, glbPlataforma, snpGrupo) Then
            Return ("")
        Else
            If Not snpGrupo.EOF Then
                ProcuraGrupoCboCargo = snpGrupo("dsGrupoCboCargo").Value
            End If
            snpGrupo.Close()

        End If

    End Function

    ''' <summary>
    ''' Locks the fields that identify the employee record, so the key can't change after it has
    ''' been chosen.
    ''' </summary>
    Private Sub ProtegeChave()

        mskAnoBase.Enabled = False
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        CmdBotaoConsultaEspecifica.Enabled = False


    End Sub

    Private Sub Relacionar_Rais_Por_Matricula()

        ' Platform 1 passes a database name with an empty connect string. Any other platform
        ' passes the ODBC connect string with an empty name.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        glbTituloConsulta = "RAIS"
        glbNomeTabela = "Rais"

        ' glbCampo, glbNomeColunas and glbTamanhoColunas each list six entries, in the same order.
        ' glbRetorno names the four values the lookup returns.
        glbCampo = "NrMatricula SqContrato @nmPessoa NrCGC NrPrefixo DtAdmissao"
        glbNomeColunas = "[Matrícula] [Contrato] [Nome] [CNPJ] [Prefixo] [Data Admissão]"
        glbTamanhoColunas = "9 7 " & 60 & " 21 7 13"
        glbRetorno = "nrCgc nrPrefixo NrMatricula sqContrato"


        glbSQL = "SELECT P.nmPessoa, R.nrMatricula, R.sqContrato, R.nrCGC, R.nrPrefixo, R.DtAdmissao"
        glbSQL = glbSQL & "  FROM Rais R"
        glbSQL = glbSQL & "  INNER JOIN Funcionario F on F.cdMatricula = R.NrMatricula and F.SqContrato = R.SqContrato  "
        glbSQL = glbSQL & "  INNER JOIN Pessoa P on P.cdPessoa = F.cdPessoa "
        glbSQL = glbSQL & " ORDER BY R.nrMatricula, R.SqContrato, P.nmPessoa, R.NrCGC, R.NrPrefixo"

        supConsultaTabela("", Nothing)

    End Sub

    Private Sub Relacionar_Rais_Por_Nome()

        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        glbTituloConsulta = "RAIS"
        glbNomeTabela = "Rais"

        ' Five display columns here, but glbRetorno lists six values. The selection code below
        ' unpacks them in that same order.
        glbCampo = "cdMatricula SqContrato @nmPessoa NrCGC NrPrefixo"
        glbNomeColunas = "[Matrícula] [Contrato] [Nome] [CNPJ] [Prefixo]"
        glbTamanhoColunas = "10 8 " & 60 & " 21 7"
        glbRetorno = "nmPessoa cdMatricula SqContrato cdPessoa nrCGC NrPrefixo"

        glbSQL = "SELECT P.nmPessoa, R.nrCGC, R.NrPrefixo, F.cdMatricula, F.SqContrato, P.cdPessoa"
        glbSQL = glbSQL & "  FROM Rais R"
        glbSQL = glbSQL & "  INNER JOIN Funcionario F on F.cdMatricula = R.NrMatricula and F.SqContrato = R.SqContrato  "
        glbSQL = glbSQL & "  INNER JOIN Pessoa P on P.cdPessoa = F.cdPessoa "
        ' Lists names alphabetically from the typed name onward, not only exact matches. Single
        ' quotes are doubled so the name stays inside the SQL literal.
        glbSQL = glbSQL & " WHERE P.nmPessoa >= '" & Replace(glbnmFuncionario, "'", "''") & "'"
        glbSQL = glbSQL & " ORDER BY P.nmPessoa, R.NrCGC, R.NrPrefixo"

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            ' supRetiraRetorno is called five times, following glbRetorno from nmPessoa to nrCGC.
            ' The sixth value, NrPrefixo, is then read straight from glbItemSelect and converted
            ' with CShort.
            glbnmFuncionario = supRetiraRetorno()
            glbCdMatricula = supRetiraRetorno()
            glbSqContrato = supRetiraRetorno()
            glbCdPessoa = supRetiraRetorno()
            locNrCGC = supRetiraRetorno()
            locNrPrefixo = CShort(glbItemSelect)

            GlbDarExitSub = ""

        Else

            ' If nothing is selected, the employee globals are cleared and GlbDarExitSub is set to
            ' "S" so the caller can see the lookup failed.
            locNrCGC = 0
            locNrPrefixo = 0
            glbCdMatricula = ""
            glbSqContrato = 0
            glbnmFuncionario = ""
            GlbDarExitSub = "S"

        End If

    End Sub

    Public Sub tgrnrCampo_Click()

        Try
            ' Keeps the row within the working months. Example with the end date in September:
            ' clicking row 12 moves back to row 9. Clicking row 10 leaves the row unchanged and
            ' exits. With a start in April, clicking row 2 moves to row 4. A value that isn't a
            ' date makes CDate throw, which goes to supTrataErro.
            If tgrnrCampo.RowIndex = 12 Then
                If tgrnrCampo.RowIndex > Month(CDate(locdtFimTrab)) Then
                    tgrnrCampo.RowIndex = Month(CDate(locdtFimTrab))
                    Exit Sub
                End If
            End If
            If tgrnrCampo.RowIndex > Month(CDate(locdtFimTrab)) Then
                Exit Sub
            End If


            If tgrnrCampo.RowIndex < Month(CDate(locDtInicioTrab)) Then
                tgrnrCampo.RowIndex = Month(CDate(locDtInicioTrab))
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgHoras_Click()

        Try
            ' Same month clamping as tgrnrCampo_Click, applied to the hours grid.
            If trgHoras.RowIndex = 12 Then
                If trgHoras.RowIndex > Month(CDate(locdtFimTrab)) Then
                    trgHoras.RowIndex = Month(CDate(locdtFimTrab))
                    Exit Sub
                End If
            End If
            If trgHoras.RowIndex > Month(CDate(locdtFimTrab)) Then
                Exit Sub
            End If

            If trgHoras.RowIndex < Month(CDate(locDtInicioTrab)) Then
                trgHoras.RowIndex = Month(CDate(locDtInicioTrab))
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch

        Try
            ' Column 1 is filled from locTabelaCampo only when the grid has no value yet. Columns
            ' 2 and 3 are always replaced by the stored values for that row.
            Select Case Col
                Case 1
                    If Value = "" Then
                        Value = locTabelaCampo(Row).campo1
                    End If

                Case 2
                    Value = locTabelaCampo(Row).campo2
                Case 3
                    Value = locTabelaCampo(Row).campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgHoras_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgHoras.Fetch

        Try
            ' Same as tgrnrCampo_Fetch, but reads from locTabelaHoras.
            Select Case Col
                Case 1
                    If Value = "" Then
                        Value = locTabelaHoras(Row).campo1
                    End If

                Case 2
                    Value = locTabelaHoras(Row).campo2
                Case 3
                    Value = locTabelaHoras(Row).campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short)

        Try

            ' Allows only digits (codes 48–57), comma and period. Any other key is turned into a
            ' space, the row is redrawn, and HOME is sent.
            If (((KeyAscii < 48 Or KeyAscii > 57) And KeyAscii <> Asc(",") And KeyAscii <> Asc("."))) Then
                KeyAscii = 32
                tgrnrCampo.Refresh(tgrnrCampo.RowIndex)
                modRotinas.SendKeys("{HOME}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgHoras_KeyPress(ByRef KeyAscii As Short)

        Try

            ' Same key filter as tgrnrCampo_KeyPress.
            If (((KeyAscii < 48 Or KeyAscii > 57) And KeyAscii <> Asc(",") And KeyAscii <> Asc("."))) Then
                KeyAscii = 32
                trgHoras.Refresh(trgHoras.RowIndex)
                modRotinas.SendKeys("{HOME}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub tgrnrCampo_Leave()

        Try
            ' When focus leaves, the row goes back to the start month, or to 0 if locDtInicioTrab
            ' isn't a date.
            If IsDate6(locDtInicioTrab) Then
                tgrnrCampo.RowIndex = Month(CDate(locDtInicioTrab))
            Else
                tgrnrCampo.RowIndex = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub trgHoras_Leave()

        Try
            If IsDate6(locDtInicioTrab) Then
                trgHoras.RowIndex = Month(CDate(locDtInicioTrab))
            Else
                trgHoras.RowIndex = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Try
            Select Case Col

                Case 3

                    ' Only column 3 is written back. A blank or non-numeric entry is stored as a
                    ' single space, and a number is stored with two decimals, so 7 becomes 7 with
                    ' "0.00" formatting. Cancel is never set, so no edit is rejected.
                    locTabelaCampo(Row).campo3 = If(Trim(Value) = "", " ", If(Not IsNumeric6(Value), " ", Format6(Value, "0.00", 0, 0)))
            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub trgHoras_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgHoras.CellValidate

        Try
            Select Case Col

                Case 3

                    ' Same column-3 rule as tgrnrCampo_CellValidate, stored in locTabelaHoras.
                    locTabelaHoras(Row).campo3 = If(Trim(Value) = "", " ", If(Not IsNumeric6(Value), " ", Format6(Value, "0.00", 0, 0)))
            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtCdMatricula_Leave()

        Try
            If Not supValidaCampo(txtCdMatricula) Then
                Return
            End If


            ' An empty registration number does nothing, so the user can move on to the name
            ' search instead.
            If Len6(txtCdMatricula.Text) = 0 Then


            Else

                If Len6(txtCdMatricula.Text) > 1 And Len6(txtCdMatricula.Text) < 8 Then
                    txtCdMatricula.Text = txtCdMatricula.FormattedText
                End If

                ' The hyphen is removed before the number is stored, so "12345-6" becomes
                ' "123456".
                glbCdMatricula = Replace(txtCdMatricula.Text, "-", String.Empty)
                GlbDarExitSub = ""

                Objeto_Consistir_Campo_TxtCdMatricula(Form)

                If GlbDarExitSub = "S" Then
                    supVoltaCampo(txtCdMatricula)
                    Exit Sub
                Else
                    GlbDarExitSub = ""

                    ' Two checks run in sequence. The consistency check uses "S" to mean failure,
                    ' but after Consultar_Pela_Matricula any non-empty value means failure.
                    Consultar_Pela_Matricula()

                    If GlbDarExitSub <> "" Then
                        supVoltaCampo(txtCdMatricula)
                    Else

                        txtCGC.Text = locNrCGC
                        msknrPrefixo.Text = locNrPrefixo
                        mskAnoBase.Enabled = False
                        txtNmFuncionario.Enabled = False
                        GlbDarExitSub = ""

                        SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)


                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' The pointer is reset even though this handler never sets the hourglass.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try


    End Sub

    Public Sub txtNmFuncionario_Leave()

        Try
            If Not supValidaCampo(txtNmFuncionario) Then
                Return
            End If

            If txtNmFuncionario.Text = "" Then
                Return
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The search name is set and the other key globals are cleared before the search, so
            ' stale values from an earlier employee can't carry over.
            glbnmFuncionario = txtNmFuncionario.Text
            glbCdMatricula = ""
            glbSqContrato = 0
            locNrCGC = 0
            locNrPrefixo = 0
            GlbDarExitSub = ""

            Consultar_Pelo_Nome_Funcionario()

            txtCGC.Text = locNrCGC
            msknrPrefixo.Text = locNrPrefixo
            ' The found values are written between the enable and disable calls, so the fields can
            ' be filled while staying read-only to the user.
            SelecaoFuncionario.HabilitarAlterarDadosNosObjetos()
            ' "######-#" formatting turns 1234567 into "123456-7".
            txtCdMatricula.Text = Format6(glbCdMatricula, "######-#", 0, 0)
            mskSqContrato.Text = glbSqContrato
            SelecaoFuncionario.DesabilitarAlterarDadosNosObjetos()

            If GlbDarExitSub <> "" Then
                ' Stops only when the search signalled an exit and also found no CNPJ. A non-empty
                ' GlbDarExitSub with a positive locNrCGC continues.
                If locNrCGC <= 0 Then
                    supVoltaCampo(txtNmFuncionario)
                    Exit Sub
                End If
            End If

            mskAnoBase.Enabled = False
            txtNmFuncionario.Enabled = False

            GlbDarExitSub = ""

            ' Once the name is accepted, the same consistency check used for the registration
            ' number runs on the loaded key.
            Objeto_Consistir_Campo_TxtCdMatricula(Form)

            If GlbDarExitSub = "S" Then
                supVoltaCampo(txtCdMatricula)
                Exit Sub
            Else

                SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)

                ' snpRAIS is closed after the employee is loaded, and the key fields are then
                ' locked.
                snpRAIS.Close()

                txtCdMatricula.Enabled = False
                mskSqContrato.Enabled = False

                CmdBotaoConsultaEspecifica.Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try


    End Sub

    Public Sub txtvlAdto_Enter()

        Try
            ' On entry the mask is removed so the raw value can be edited; locRetorno is also
            ' passed.
            txtvlAdto.Text = supTiraMascara(txtvlAdto.Text, locRetorno)
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtvlAdto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            ' Key code 36 (Home) skips supVerificaTeclasEspeciais; every other key goes through
            ' it.
            If KeyCode = 36 Then
            Else
                supVerificaTeclasEspeciais(txtvlAdto, KeyCode)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtvlAdto_Leave()

        Try
            If Not supValidaCampo(txtvlAdto) Then
                Return
            End If

            If Val(txtvlAdto.Text) = 0 Then

                ' A zero or non-numeric advance is stored as "0,00" and skips the month check.
                txtvlAdto.Text = "0,00"
            Else
                ' The advance month must fall between the start and end months. For example, with
                ' March to October, month 11 shows the message and sends the user back to
                ' mskdtMesAdto.
                If Val(mskdtMesAdto.Text) >= Month(CDate(locDtInicioTrab)) And Val(mskdtMesAdto.Text) <= Month(CDate(locdtFimTrab)) Then
                Else
                    supSMsgBox("Mês inválido, verifique o intervalo de Admissão/Desligamento!", vbOKOnly + vbExclamation)
                    Call supVoltaCampo(mskdtMesAdto)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtvlDecimo_Enter()

        Try
            ' Same unmasking on entry as txtvlAdto_Enter.
            txtvlDecimo.Text = supTiraMascara(txtvlDecimo.Text, locRetorno)
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtvlDecimo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            ' Same Home-key exception as txtvlAdto_KeyDown.
            If KeyCode = 36 Then
            Else
                supVerificaTeclasEspeciais(txtvlDecimo, KeyCode)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
End Class
