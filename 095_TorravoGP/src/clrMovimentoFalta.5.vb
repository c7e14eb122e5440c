' Backs the absence-movement (MovimentoFrequencia) form: it loads and clears the form, keeps the
' grid's in-memory row array, prints an absence report grouped by employee contract, copies one
' employee's movements into a scratch table, and looks up absence data. Form_Load builds the
' observations container and reads the payroll date. The first Form_Paint then clears the form
' through the shared library. Limpa_form and excluilinha keep LocMovimento in step with
' trgMovimento: element 0 is an unused slot, so UBound always equals the grid's row count. Many
' methods share module-level globals such as glbSnapShot, glbColunas and glfCdMatricula.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoFalta
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Drops the named table by sending a Drop Table statement through supCreateRecordset; the
    ''' status it returns is stored but never inspected.
    ''' </summary>
    Private Sub DestroiTabelaTemp(ByVal parnmTabela As String)
        Dim lCreateRecordset As Integer
        lCreateRecordset = modSUSQL.supCreateRecordset("Drop Table " & parnmTabela, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, modSUSQL.glbPlataforma)
    End Sub
    ''' <summary>
    ''' Copies the selected employee's MovimentoFrequencia rows into a new table named by the
    ''' caller. The result becomes False only when an exception escapes; otherwise it stays True
    ''' whatever status the SQL call returns.
    ''' </summary>
    Public Function CriaTabelaTemp(ByVal parnmTabela As String) As Object
        Dim stSQL As String
        Try
            CriaTabelaTemp = True
            Dim itCreateRecordset As Integer
            ' Platform 3 builds the copy with CREATE TABLE ... AS SELECT, while the other
            ' platforms use SELECT ... INTO; both get the same WHERE clause appended below.
            If modSUSQL.glbPlataforma = (3) Then
                stSQL = "Create table " & parnmTabela & " as Select  * from MovimentoFrequencia "
            Else
                stSQL = "Select * into " & parnmTabela & " from MovimentoFrequencia"
            End If
            ' Val turns a blank or non-numeric matricula or contract into 0, so an unselected
            ' employee still yields valid SQL filtering on code 0.
            stSQL = stSQL & " where CdMatricula = " & Val(Me.glfCdMatricula)
            stSQL = stSQL & " And SqContrato = " & Val(Me.mskSqContrato.Text)
            itCreateRecordset = modSUSQL.supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, modSUSQL.glbPlataforma)
            ' Not on an Integer is bitwise, so this holds only when the call returns -1 (True). On
            ' platform 1 the work database's TableDefs are then refreshed so the new table can be
            ' seen.
            If (Not itCreateRecordset) = 0 Then
                If modSUSQL.glbPlataforma = (1) Then glbDatabaseWork.TableDefs.Refresh()
            End If
        Catch exc As Exception
            CriaTabelaTemp = False
        End Try
    End Function
    ''' <summary>
    ''' Prints the absence-movement report by joining movements to Funcionario (on contract and
    ''' matricula) and to Pessoa for the employee name. Each movement becomes one detail line, with
    ''' an extra line when it has observations.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            Dim lRecordset As DAORecordset
            Dim lCriterio As String

            lCriterio = "SELECT MovimentoFrequencia.*, Pessoa.Nmfuncionario"
            lCriterio = lCriterio + " FROM Funcionario, MovimentoFrequencia, Pessoa"
            lCriterio = lCriterio + " Where (Funcionario.SqContrato = MovimentoFrequencia.SqContrato"
            lCriterio = lCriterio + " AND Funcionario.CdMatricula = MovimentoFrequencia.CdMatricula)"
            lCriterio = lCriterio + " and Funcionario.CdPessoa = Pessoa.CdPessoa"
            ' A typed matricula narrows the report to that one matricula and contract; with the
            ' field blank, every employee's movements are listed.
            If Trim(txtCdMatricula.Text) <> "" Then
                lCriterio += " AND (MovimentoFrequencia.cdmatricula =" & Val(glfCdMatricula)
                lCriterio += " and    MovimentoFrequencia.sqContrato =" & Val(Me.mskSqContrato.Text) & ")"
            End If
            ' Sorting by name and then contract keeps each contract's rows together, which the
            ' group test inside the loop depends on.
            lCriterio += " ORDER BY Pessoa.Nmfuncionario, " & _
            "MovimentoFrequencia.SqContrato, MovimentoFrequencia.CdAusencia, MovimentoFrequencia.DtInicio;"
            If Not modSUSQL.supCreateRecordset(lCriterio, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, modSUSQL.glbPlataforma, lRecordset) Then
                Exit Sub
            End If

            If lRecordset.EOF Then
                supSMsgBox("Nenhum registro selecionado.", vbExclamation + vbOKOnly)
            Else
                Dim lcdMatricula As Double
                Dim lsqContrato As Short
                Dim lDsObservacoes As String

                ' Starting both at zero makes the first row differ from them, so the first group
                ' always writes its header columns unless its codes are themselves zero.
                lcdMatricula = 0
                lsqContrato = 0
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' Layout 70 is opened with a header that carries the company name and reference
                ' date inside <@...@> markers; when initialisation returns False nothing is
                ' printed and the code falls through to close the recordset.
                If supInicializaRelatorio(70, "<@" & glbNomeEmpresa & "@><@" & glbDtRef & "@>", Nothing) Then
                    Do While Not lRecordset.EOF
                        ' Cancelling leaves the sub at once, skipping supFinalizaRelatorio, the
                        ' Close and the pointer reset below.
                        If glbRelatorioCancelado Then
                            Exit Sub
                        End If

                        ' Columns 1–4 are rewritten only when matricula or contract changes, so
                        ' later rows of the same contract keep the first row's values. The
                        ' "@@@@@@-@" mask fills from the right: matricula 1234567 with contract 2
                        ' prints as 123456-7/2.
                        If lcdMatricula <> lRecordset("cdMatricula").Value Or lsqContrato <> lRecordset("sqContrato").Value Then
                            lcdMatricula = lRecordset("cdMatricula").Value
                            lsqContrato = lRecordset("sqContrato").Value
                            glbColunas(1).dsTexto = lRecordset("nmFuncionario").Value
                            glbColunas(2).dsTexto = " "
                            glbColunas(3).dsTexto = VB6Methods.Format6(lRecordset("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & lRecordset("sqContrato").Value
                            glbColunas(4).dsTexto = " "
                        End If

                        ' Odd columns carry data and even columns hold single-space separators.
                        ' Absence code 5 prints as "005-" followed by its description, which
                        ' ProcuraAusencia fetches with one query per row.
                        glbColunas(5).dsTexto = VB6Methods.Format6(lRecordset("CdAusencia").Value, "000", 0, 0) & "-" & ProcuraAusencia(lRecordset("CdAusencia").Value)
                        glbColunas(6).dsTexto = " "
                        glbColunas(7).dsTexto = lRecordset("dtInicio").Value
                        glbColunas(8).dsTexto = " "
                        glbColunas(9).dsTexto = lRecordset("dtFim").Value
                        glbColunas(10).dsTexto = " "
                        glbColunas(11).dsTexto = lRecordset("nrDias").Value
                        glbColunas(12).dsTexto = " "
                        ' The four hour totals are printed with two decimals: 8 becomes 8.00.
                        glbColunas(13).dsTexto = VB6Methods.Format6(lRecordset("nrHorasDiurnas").Value, "0.00", 0, 0)
                        glbColunas(14).dsTexto = " "
                        glbColunas(15).dsTexto = VB6Methods.Format6(lRecordset("nrHorasNoturnas").Value, "0.00", 0, 0)
                        glbColunas(16).dsTexto = " "
                        glbColunas(17).dsTexto = VB6Methods.Format6(lRecordset("nrHorasExcedeDiurnas").Value, "0.00", 0, 0)
                        glbColunas(18).dsTexto = " "
                        glbColunas(19).dsTexto = VB6Methods.Format6(lRecordset("nrHorasExcedeNoturnas").Value, "0.00", 0, 0)

                        supMontaImprimeLinhaDetalhe()
                        ' The trimmed text decides whether the observations line appears, but the
                        ' untrimmed value is what gets printed after the label.
                        lDsObservacoes = Trim(lRecordset("DsObservacoes").Value)
                        If lDsObservacoes <> "" Then
                            Dim textovindo As String
                            textovindo = "Observações : " & lRecordset("DsObservacoes").Value
                            supImprimeLinha(textovindo, "")
                        End If

                        lRecordset.MoveNext()
                    Loop

                    supFinalizaRelatorio(Nothing)
                End If
            End If
            ' Reached both when no row matched and after a full print, so the recordset is closed
            ' on either path.
            lRecordset.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If txtCdMatricula.Enabled Then
                Call supVoltaCampo(txtCdMatricula)
            End If
            Exit Sub
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the rescission date global and resets the form, then restores the normal pointer in
    ''' case an earlier action left it busy.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            glcDtRescisao = ""
            Call Limpa_form()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Formats the value as dd/mm/yyyy and, while the result is not a valid date, lowers the day by
    ''' one and keeps "/mm/yyyy" (Mid from position 3 for 8 characters). Day 31 in a 30-day month
    ''' takes one step, and day 30 in a 28-day February takes two.
    ''' </summary>
    Private Function DataValida(ByVal PData As Object, ByRef PRetorno As Object) As String

        DataValida = VB6Methods.Format6(PData, "dd/mm/yyyy", 0, 0)

        Do While Not VB6Methods.IsDate6(DataValida)
            DataValida = VB6Methods.Format6(Val(Mid(DataValida, 1, 2)) - 1, "00", 0, 0) & Mid(DataValida, 3, 8)
            ' PRetorno is only ever set to True here and never reset, so the caller must clear it
            ' beforehand to learn whether the day was adjusted.
            PRetorno = True
        Loop

    End Function

    ''' <summary>
    ''' Removes the grid's current row from LocMovimento by shifting later entries down and
    ''' shrinking the array, then resizes or refills the grid.
    ''' </summary>
    Private Sub excluilinha()
        ' Rows whose Status is "Sim" cannot be removed, and RowIndex 0 is the unused slot, so both
        ' cases do nothing.
        If LocMovimento(trgMovimento.RowIndex).Status <> "Sim" Then
            If trgMovimento.RowIndex > 0 Then
                Dim itField As Short
                ' Deleting row 2 of 4 copies 3 onto 2 and 4 onto 3, and the ReDim below drops
                ' index 4; nrDias passes through Val during the copy.
                For itField = trgMovimento.RowIndex + 1 To trgMovimento.Rows
                    LocMovimento(itField - 1).CdAusencia = LocMovimento(itField).CdAusencia
                    LocMovimento(itField - 1).dsAusencia = LocMovimento(itField).dsAusencia
                    LocMovimento(itField - 1).dtInicio = LocMovimento(itField).dtInicio
                    LocMovimento(itField - 1).dtFim = LocMovimento(itField).dtFim
                    LocMovimento(itField - 1).INSITUACAO = LocMovimento(itField).INSITUACAO
                    LocMovimento(itField - 1).nrDias = Val(LocMovimento(itField).nrDias)
                    LocMovimento(itField - 1).nrHorasDiurnas = LocMovimento(itField).nrHorasDiurnas
                    LocMovimento(itField - 1).nrHorasNoturnas = LocMovimento(itField).nrHorasNoturnas
                    LocMovimento(itField - 1).nrHorasExcedeDiurnas = LocMovimento(itField).nrHorasExcedeDiurnas
                    LocMovimento(itField - 1).nrHorasExcedeNoturnas = LocMovimento(itField).nrHorasExcedeNoturnas
                    LocMovimento(itField - 1).DsObservacoes = LocMovimento(itField).DsObservacoes
                Next itField
                ReDim Preserve LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1) - 1)
                ' The same position in ArrayAnterior gets dtInicioExclui "-1" only when it lies
                ' within that array's bounds; rows added beyond it have no entry to mark.
                If trgMovimento.RowIndex <= VB6ArrayMethods.UBound6(ArrayAnterior, 1) Then
                    ArrayAnterior(trgMovimento.RowIndex).dtInicioExclui = "-1"
                End If
                ' Deleting the last remaining row immediately adds an empty one, so the grid never
                ' ends with zero rows.
                If VB6ArrayMethods.UBound6(LocMovimento, 1) = 0 Then
                    Call IncluiNovaLinha()
                Else
                    trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
                    trgMovimento.Refresh(0)
                End If
            End If
        End If
    End Sub

    Public Sub Form_Load()
        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(MyBase.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ' The container gets one record at load time, and Limpa_form later clears that same
            ' record's fields instead of inserting another.
            glfObservacoes = New SULibrary.clsContainer()
            Call glfObservacoes.AddField("tipoObservacao", SULibrary.enuContainerDataType.typDTString)
            Call glfObservacoes.AddField("cdAfastamento", SULibrary.enuContainerDataType.typDTNumber)
            Call glfObservacoes.AddField("dsAfastamento", SULibrary.enuContainerDataType.typDTString)
            Call glfObservacoes.AddField("dsObservacoes", SULibrary.enuContainerDataType.typDTString)
            Call glfObservacoes.AddField("cdMatricula", SULibrary.enuContainerDataType.typDTNumber)
            Call glfObservacoes.AddField("sqContrato", SULibrary.enuContainerDataType.typDTNumber)
            Call glfObservacoes.AddField("rowField", SULibrary.enuContainerDataType.typDTNumber)
            Call glfObservacoes.AddField("dtInicioAfastamento", SULibrary.enuContainerDataType.typDTDate)

            Call glfObservacoes.Insert()

            Call ajustaPropriedadesPadrao(MyBase.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' This flag makes the first Form_Paint clear the form exactly once.
            Me.glfPrimeiraVez = True
            Me.glfDataFolha = Me.LeituraDataFolha()
            Me.glfOrdem = 1
            'Desabilitar ultima coluna ordem
            Me.trgMovimento.ColumnVisible(11) = False

            Dim lIndex As Short
            ' FetchAttributes is switched on for every column from 1 to Columns.
            For lIndex = 1 To Me.trgMovimento.Columns
                Me.trgMovimento.Column(lIndex).FetchAttributes = True
            Next lIndex

            Me.trgMovimento.Column(1).HelpButton = True '- nome
            Me.trgMovimento.Column(12).HelpButton = True '- dsausencia

            Call modESCALA.Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)

            Call MaximizaForm(MyBase.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            glbCdAtivo = 0

            Exit Sub
        Catch exc As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Clears the form only on the first paint. Setting the flag to 0 (False) keeps later repaints
    ''' from wiping data the user has entered.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If Me.glfPrimeiraVez Then
                Me.glfPrimeiraVez = 0
                supLimpaForm(MyBase.Form)
            End If
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Because element 0 is unused, UBound equals the row count: UBound 3 becomes 4 and the grid
    ''' shows four rows, the new one holding default values.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1) + 1)
        trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
    End Sub
    ''' <summary>
    ''' Reads dtFolha from the first Empresa row and falls back to day 01 of the current month when
    ''' the value is not a date or no row exists. If the query fails, it returns before assigning,
    ''' so the result is Nothing.
    ''' </summary>
    Private Function LeituraDataFolha() As String
        Dim lRecordset As DAORecordset
        If Not modSUSQL.supCreateRecordset("Select * from Empresa", 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, modSUSQL.glbPlataforma, lRecordset) Then
            Exit Function
        End If
        If Not lRecordset.EOF Then
            If Not VB6Methods.IsDate6(lRecordset("dtFolha").Value) Then
                LeituraDataFolha = VB6Methods.Format6("01/" & Month(Now()) & "/" & Year(Now()) & "/", "dd/mm/yyyy", 0, 0)
            Else
                LeituraDataFolha = lRecordset("dtFolha").Value
            End If
            ' The apuration-period caption is built from whatever those two fields hold at load
            ' time, and only when a company row exists.
            mskSqContrato.Description = "Período de Apuração: " + glfDataInicioApuracao + " - " + glfDataFimApuracao


        Else
            LeituraDataFolha = VB6Methods.Format6("01/" & Month(Now()) & "/" & Year(Now()) & "/", "dd/mm/yyyy", 0, 0)
        End If
        lRecordset.Close()
    End Function
    ''' <summary>
    ''' Resets buttons, grid, employee fields, company flags and the observations record to their
    ''' empty state.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' ReDim to 0 leaves only the unused slot, matching Rows = 0 on the grid.
            ReDim LocMovimento(0)
            trgMovimento.Rows = 0
            trgMovimento.ColumnStyle(6) = 34
            trgMovimento.ColumnStyle(7) = 18
            trgMovimento.ColumnStyle(8) = 18
            trgMovimento.ColumnStyle(9) = 18
            trgMovimento.ColumnStyle(10) = 18
            chkAfastVencidos.Enabled = True

            glbCdAtivo = 0

            ' If both fields are editable, no employee is locked in, so they are cleared and focus
            ' moves to the name. Otherwise they are re-enabled together with the lookup button and
            ' focus goes to the matricula, without clearing them.
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                Call supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                Call supVoltaCampo(txtCdMatricula)
            End If
            glfCdMatricula = ""

            ' Permitir falta durante Afastamento e Férias ?
            GlfinPermiteFaltaAfastFerias = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "inPermiteFaltaAfastFerias", "")

            glfDtAdmissao = ""
            ' Resets the fields of the container's single record so no earlier employee's
            ' observation context carries over.
            With glfObservacoes
                .FieldByName("rowField").AsInteger = 0
                .FieldByName("tipoObservacao").AsString = ""
                .FieldByName("cdAfastamento").AsInteger = 0
                .FieldByName("dsAfastamento").AsString = ""
                .FieldByName("cdMatricula").AsInteger = 0
                .FieldByName("sqContrato").AsInteger = 0
                .FieldByName("dsObservacoes").AsString = ""
                .FieldByName("dtInicioAfastamento").AsString = ""
            End With
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the description for an absence code, read through glbSnapShot after the query, or an
    ''' empty string when the query does not return -1 or no row matches.
    ''' </summary>
    Private Function ProcuraAusencia(ByVal PAusencia As Object) As String
        ProcuraAusencia = ""
        If (Not modSUSQL.supCreateRecordset("Select DsAusencia from Ausencia where cdAusencia = " & Val(PAusencia), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, modSUSQL.glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then ProcuraAusencia = glbSnapShot("dsAusencia").Value
            glbSnapShot.Close()
        End If
    End Function
    ''' <summary>
    ''' Joins Ausencia to Verba through cdVerbaHorasDia and returns that Verba's tpReferencia for
    ''' the given absence. It falls back to an empty string on query failure or no match, using the
    ''' same bitwise -1 test as ProcuraAusencia.
    ''' </summary>
    Private Function ProcuraRefVerbaAusencia(ByVal PAusencia As Object) As String
        ProcuraRefVerbaAusencia = ""
        If (Not modSUSQL.supCreateRecordset("Select cdVerbaHorasDia, tpReferencia from Ausencia,Verba " & _
                              " where cdAusencia = " & Val(PAusencia) & _
                              "   and Verba.cdVerba = cdVerbaHorasDia", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, modSUSQL.glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then ProcuraRefVerbaAusencia = glbSnapShot("TpReferencia").Value
            glbSnapShot.Close()
        End If
    End Function


End Class
