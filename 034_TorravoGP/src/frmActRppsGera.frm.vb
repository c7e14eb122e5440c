' Drives a generation screen for employee records. The user picks a calculation type, which is
' turned into a tpCalculo list, and picks a period through the employee selection dialog. Toolbar
' events then start either the selection or the generation. BuscaRem filters the form's ficha
' recordset for the current process row and passes each match to CalculaValor, which keeps running
' totals in form-level fields. A temporary table named from the timer can be created and dropped
' on the company database. Esc and the cancel button share the locCancela flag with whatever loop
' checks it.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods

Partial Friend Class frmActRppsGera
    Inherits frmBase


    ''' <summary>
    ''' Turns the combo position into the comma-separated tpCalculo list used elsewhere. Form_Load
    ''' adds the items in a fixed order, so index 0 (the blank entry) gives "6,9", index 1 ("Décimo
    ''' Anual") gives "6", and any other index, including 2 ("Folha") and -1, gives "9".
    ''' </summary>
    Private Sub TesteTpCalculo()

        If cboTipoCalculo.ListIndex = 0 Then
            locTpCalculo = "6,9"
        ElseIf cboTipoCalculo.ListIndex = 1 Then
            locTpCalculo = "6"
        Else
            locTpCalculo = "9"
        End If
    End Sub


    Private Sub cboTipoCalculo_Enter() Handles cboTipoCalculo.Enter
        ' Forces a selection on entry, so the combo never leaves the field still at -1 and
        ' TesteTpCalculo never falls through to "9" for lack of a choice.
        If cboTipoCalculo.ListIndex = -1 Then
            cboTipoCalculo.ListIndex = 0
        End If
    End Sub
    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown
        Try

            Select Case KeyCode
                ' F2 is mapped to F4, which on a Windows combo box opens the drop-down list.
                Case Keys.F2
                    SendKeys("{F4}", False)

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Try

            ' When validation fails, locTpCalculo keeps the value it had from the previous
            ' successful leave.
            If Not supValidaCampo(cboTipoCalculo) Then
                Exit Sub
            End If

            TesteTpCalculo()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Private Sub chkArquivo_Leave(ByRef Index As Short)

        Try

            ' Index picks the checkbox inside the chkArquivo control array.
            If Not supValidaCampo(chkArquivo(Index)) Then
                Exit Sub
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            ' Routes the toolbar's custom events by name, and ignores any other name. Errors here
            ' are shown as a message box with the critical icon (16) instead of going through
            ' supTrataErro.
            Select Case parEvento
                Case "Seleciona"

                    cmdSeleciona_Click()

                Case "Gera"

                    Call Gera()

            End Select


        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try
    End Sub


    Private Sub BuscaRem(ByVal PTipo As Object)

        ' Builds a DAO filter for the current process row, for example "cdMatricula = 123 AND
        ' sqContrato = 1 AND tpCalculo = 9 AND DtCompetencia = #mm/dd/yyyy# ". The date is put in
        ' #...# month-first form, as a DAO filter expects. locSqlSalCon is added straight after
        ' the trailing space, so it has to be a fragment that continues the expression or be
        ' empty.
        glbSQL = "  cdMatricula = " & snpProcesso("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpProcesso("sqContrato").Value
        glbSQL = glbSQL & " AND tpCalculo = " & PTipo
        glbSQL = glbSQL & " AND DtCompetencia = " & "#" & Format6(snpProcesso("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & locSqlSalCon

        snpFilterFicha.Filter = glbSQL

        ' Every matching row is passed with PTipo 1, so all of them add up in locVlRem. The total
        ' carries on from whatever locVlRem held before the call.
        Dim snp As DAORecordset = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        While Not snp.EOF
            CalculaValor(1, snp("inOperacao").Value, snp("inValor").Value, snp("TpCategoria").Value, snp("VlMensal").Value, snp("VlIntegral").Value, snp("inRetificacao").Value)
            snp.MoveNext()
        End While

        snp.Close()

    End Sub
    ''' <summary>
    ''' Copies the accumulator chosen by PTipo (1 rem, 2 sal, 3 con, 4 enc, 5 sal ativo) into
    ''' locValor, applies one signed amount, and writes the result back. If PTipo is outside 1 to 5,
    ''' locValor keeps its earlier contents and no accumulator changes. The amount is pVlMensal when
    ''' PinValor is "M" and pVlIntegral otherwise.
    ''' </summary>
    Private Sub CalculaValor(ByVal PTipo As Object, ByVal POperacao As Object, ByVal PinValor As Object,
                             ByVal pTpCategoria As Object, ByVal pVlMensal As Object, ByVal pVlIntegral As Object,
                             ByVal pinRetificacao As Object)


        Select Case PTipo
            Case 1 : locValor = locVlRem
            Case 2 : locValor = locVlSal
            Case 3 : locValor = locVlCon
            Case 4 : locValor = locVlEnc
            Case 5 : locValor = locVlSalAtivo
        End Select

        ' Normally "+" adds and any other operation subtracts. The sign is flipped for categories
        ' P and V when inRetificacao is "D", for category D when it is "C", and for category F
        ' unless it is "B". Example: category F, operation "+", inValor "M", retificação "A",
        ' VlMensal 100 and locValor 500 gives 400.
        Select Case pTpCategoria
            Case "P", "V"
                If pinRetificacao = "D" Then
                    If POperacao = "+" Then
                        If PinValor = "M" Then
                            locValor = locValor - pVlMensal
                        Else
                            locValor = locValor - pVlIntegral
                        End If
                    Else
                        If PinValor = "M" Then
                            locValor = locValor + pVlMensal
                        Else
                            locValor = locValor + pVlIntegral
                        End If
                    End If
                Else
                    If POperacao = "+" Then
                        If PinValor = "M" Then
                            locValor = locValor + pVlMensal
                        Else
                            locValor = locValor + pVlIntegral
                        End If
                    Else
                        If PinValor = "M" Then
                            locValor = locValor - pVlMensal
                        Else
                            locValor = locValor - pVlIntegral
                        End If
                    End If
                End If

            Case "D"
                If pinRetificacao = "C" Then
                    If POperacao = "+" Then
                        If PinValor = "M" Then
                            locValor = locValor - pVlMensal
                        Else
                            locValor = locValor - pVlIntegral
                        End If
                    Else
                        If PinValor = "M" Then
                            locValor = locValor + pVlMensal
                        Else
                            locValor = locValor + pVlIntegral
                        End If
                    End If
                Else
                    If POperacao = "+" Then
                        If PinValor = "M" Then
                            locValor = locValor + pVlMensal
                        Else
                            locValor = locValor + pVlIntegral
                        End If
                    Else
                        If PinValor = "M" Then
                            locValor = locValor - pVlMensal
                        Else
                            locValor = locValor - pVlIntegral
                        End If
                    End If
                End If

            Case "F"
                If pinRetificacao = "B" Then
                    If POperacao = "+" Then
                        If PinValor = "M" Then
                            locValor = locValor + pVlMensal
                        Else
                            locValor = locValor + pVlIntegral
                        End If
                    Else
                        If PinValor = "M" Then
                            locValor = locValor - pVlMensal
                        Else
                            locValor = locValor - pVlIntegral
                        End If
                    End If
                Else
                    If POperacao = "+" Then
                        If PinValor = "M" Then
                            locValor = locValor - pVlMensal
                        Else
                            locValor = locValor - pVlIntegral
                        End If
                    Else
                        If PinValor = "M" Then
                            locValor = locValor + pVlMensal
                        Else
                            locValor = locValor + pVlIntegral
                        End If
                    End If
                End If

            ' A category other than P, V, D or F ignores inRetificacao and uses the plain sign.
            Case Else
                If POperacao = "+" Then
                    If PinValor = "M" Then
                        locValor = locValor + pVlMensal
                    Else
                        locValor = locValor + pVlIntegral
                    End If
                Else
                    If PinValor = "M" Then
                        locValor = locValor - pVlMensal
                    Else
                        locValor = locValor - pVlIntegral
                    End If
                End If

        End Select

        ' The write-back uses the same PTipo mapping as the load above, so both Select blocks have
        ' to stay in step.
        Select Case PTipo
            Case 1 : locVlRem = locValor
            Case 2 : locVlSal = locValor
            Case 3 : locVlCon = locValor
            Case 4 : locVlEnc = locValor
            Case 5 : locVlSalAtivo = locValor
        End Select

    End Sub

    ''' <summary>
    ''' Returns -1 unless an exception is thrown while building or running the CREATE TABLE, in
    ''' which case it returns 0. The table has the same columns on both platforms. With
    ''' glbPlataforma 2 the column types are INT, SMALLINT and FLOAT with NOT NULL; otherwise they
    ''' are LONG, INTEGER and DOUBLE, which allow nulls.
    ''' </summary>
    Private Function CriaTabelaTemp(ByVal PTipo As Short, ByVal PNomeTabela As Object) As Short

        CriaTabelaTemp = -1

        Try


            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE " & PNomeTabela & " ("
                glbSQL = glbSQL & "cdMatricula int NOT NULL ,"
                glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
                glbSQL = glbSQL & "CdPessoa float NOT NULL ,"
                glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL ,"
                glbSQL = glbSQL & "tpcalculo2 SMALLINT NOT NULL ,"
                glbSQL = glbSQL & "nrCpf FLOAT NOT NULL ,"

                glbSQL = glbSQL & "vlRem FLOAT NOT NULL,"
                glbSQL = glbSQL & "vlSal FLOAT NOT NULL,"
                glbSQL = glbSQL & "vlCon FLOAT NOT NULL,"
                glbSQL = glbSQL & "vlEnc FLOAT NOT NULL,"

                glbSQL = glbSQL & "dtRef DATETIME)"
            Else
                glbSQL = "CREATE TABLE " & PNomeTabela & " ("
                glbSQL = glbSQL & "cdMatricula LONG,"
                glbSQL = glbSQL & "sqContrato INTEGER,"
                glbSQL = glbSQL & "CdPessoa DOUBLE,"
                glbSQL = glbSQL & "tpCalculo INTEGER,"
                glbSQL = glbSQL & "tpCalculo2 INTEGER,"
                glbSQL = glbSQL & "nrCpf DOUBLE,"

                glbSQL = glbSQL & "vlRem DOUBLE,"
                glbSQL = glbSQL & "vlSal DOUBLE,"
                glbSQL = glbSQL & "vlCon DOUBLE,"
                glbSQL = glbSQL & "vlEnc DOUBLE,"

                glbSQL = glbSQL & "dtRef DATETIME)"
            End If

            ' The boolean result of supCreateRecordset is discarded, so it has no effect on the
            ' return value.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            End If

        Catch ex As Exception
            CriaTabelaTemp = 0
        End Try

    End Function

    Private Sub ExcluiTabelaTemp(ByVal PNomeTabela As String)

        ' There is no error handling here, so a failure in the drop reaches the caller's handler.
        glbSQL = "Drop Table " & PNomeTabela

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
        End If

    End Sub

    Private Sub cmdCancela_Click()
        Try

            locCancela = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Try

            ' 36 is a Yes/No question box and 6 is the Yes answer. Choosing No clears locCancela,
            ' which also cancels an earlier Esc request.
            If supFMsgBox("M0001 - Confirma a Cancelamento?", 36, 0) = 6 Then

                locCancela = True

            Else

                locCancela = False

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Try

            ' Puts the pointer back to the default over the cancel button, so it looks clickable
            ' while an hourglass is set elsewhere.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Resume Next lets each cleanup step run even when the file is missing or a file number is
        ' not open.
        On Error Resume Next

        Kill(locNmArquivo)

        ' Closes the form's own file number and also the fixed numbers 1 to 3.
        FileClose6(locNroArquivo)
        FileClose6(1)
        FileClose6(2)
        FileClose6(3)

        LimpaForm()
        ' The date masks stay disabled; only cmdSeleciona fills them from the selection dialog.
        mskdtInicio.Enabled = False
        mskDtFim.Enabled = False
        locArquivo.Value = ""
        LocTotalReg = 0
        locRegProcesso = 0
        supVoltaCampo(cboTipoCalculo)
        cboTipoCalculo.ListIndex = 0

    End Sub
    Private Sub cmdSeleciona_Click()
        Try

            ' The dialog writes its results into dadosSelecaoFuncionario, and the dates are read
            ' from there once it returns.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtInicio.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskDtFim.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            ' Sets the competence bounds to the first day of each selected month, for example
            ' "01/" & "04/yyyy".
            locDtCompetencia = "01/" & mskdtInicio.FormattedText
            locDtCompetenciaAte = "01/" & mskDtFim.FormattedText

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            ' 27 is Esc. It only sets the cancel request and never clears it.
            If KeyCode = 27 Then
                If pnlAviso.Caption <> "" And Not locCancela Then
                    locCancela = True
                End If
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Private Sub Form_Load()
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me)

            ' The order of these items sets the indexes that TesteTpCalculo relies on.
            cboTipoCalculo.AddItem("", -1)
            cboTipoCalculo.AddItem("Décimo Anual", -1)
            cboTipoCalculo.AddItem("Folha", -1)

            LimpaForm()

            ' The name is "TMP" plus the timer's seconds since midnight, rounded to six digits, so
            ' 45296.7 seconds gives "TMP045297".
            LocNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = 0
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = 0
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = 0

            dadosSelecaoFuncionario.inOrdemClass.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' Adds one month to glbDtRef and then subtracts one day. For a reference of 01/04 this
            ' gives 01/05 and then 30/04, the last day of that month.
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            locDtCompetencia = glbDtRef
            mskdtInicio.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            mskDtFim.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)

            ' Moves to the company folder, adding a backslash only when the path lacks one, with
            ' the company code padded to four digits (7 becomes "0007"). locDrive takes the first
            ' two characters, such as "C:".
            ChDir(glbPathDatabase & If(Strings.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0))
            locnmDiretorio = CurDir6("")
            locDrive = Strings.Left(CurDir6(""), 2)

            pnlAviso.Caption = "Aguarde... Gerando Arquivo "
            ' The notice and the cancel button stay hidden until a generation shows them.
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Private Sub Form_Paint()

    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        Try

            ' The null-conditional call closes snpWork only when it has been assigned.
            snpWork?.Close()

            Exit Sub
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds locRegistro one character at a time, dropping carriage returns, line feeds,
    ''' backspaces and tabs so the record stays on one line. An empty string stays empty.
    ''' </summary>
    Private Sub TiraEnter()

        Dim i As Short
        Dim NewReg As String = ""

        For i = 1 To Len6(locRegistro) Step 1
            If Mid(locRegistro, i, 1) <> vbCr And Mid(locRegistro, i, 1) <> vbLf And Mid(locRegistro, i, 1) <> vbBack And Mid(locRegistro, i, 1) <> vbTab Then
                NewReg = NewReg + Mid(locRegistro, i, 1)
            End If
        Next i

        locRegistro = NewReg

    End Sub

End Class
