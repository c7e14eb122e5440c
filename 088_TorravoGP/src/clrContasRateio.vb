' Edits, for one integration type, the list of verbas stored in VerbasRateioContabilGPS, each
' marked as patronal or segurado and carrying an operation flag. Form_Load checks the integration
' parameters and preloads the default type. Leaving the type field validates it and locks it, and
' MontaGrid then fills the 1-based array LocTabelaCampo. The grid reads that array through Fetch,
' and CellValidate, RowInsert and RowDelete change it. Grava replaces every stored row for the
' type by deleting them all and inserting the array's qualifying rows in one transaction; Exclui
' only deletes them.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Public Class clrContasRateio
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Grid rows held in memory, indexed from 1 so that grid row N is element N. Element 0 is never
    ''' used, so UBound6 = 0 means the grid has no rows. campo1 is the verba code, campo2 its
    ''' description, campo3 inPatronal, campo4 inSegurado and campo5 inOperacao.
    ''' </summary>
    Private LocTabelaCampo() As typQualquer
    ''' <summary>
    ''' Loop counter shared at class level by Grava, excluilinha and others; each loop sets it again
    ''' from its own start value.
    ''' </summary>
    Private locIndice As Short

    Public WithEvents mskcdtipointegracao As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents tgrnrCampo As SUControls.ISUGrid

    Public Sub mskcdtipointegracao_ButtonClick()
        Try
            ' Hourglass while the lookup runs; the Finally block restores the default pointer even
            ' when an error is raised.
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The lookup screen reads all of its input from these globals, so every one of them
            ' must be set before supConsultaTabela is called.
            glbTituloConsulta = "Tipo Integração"
            glbNomeTabela = "TipoIntegracao"
            glbCampo = "[cdTipoIntegracao] [dsTipoIntegracao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoIntegracao"
            ' Montagem da SQL
            glbSQL = " SELECT * FROM TipoIntegracao "
            glbSQL = glbSQL & " WHERE cdTipoIntegracao < 100"
            glbSQL = glbSQL & " ORDER BY dsTipoIntegracao"
            ' Comando que chama tela de consulta.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)
            ' Tratamento de retorno.
            If glbItemSelect <> "" Then
                mskcdtipointegracao.Text = glbItemSelect
            End If

            ' Volta o foco nesse campo.
            Call supVoltaCampo(mskcdtipointegracao)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing) ' Chama rotina de Tratamento de erro.
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Try
            ' Trata Exclusão.
            If supConfirmaExclusao() Then
                ' Authorization is checked only after the user confirms; if it is refused, the
                ' Exit Sub also skips the form clear below.
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If
                Dim Plataforma As Short

                Plataforma = glbPlataforma
                Try
                    ' The delete runs inside a transaction so that a failure rolls it back. The
                    ' inner Catch rolls back and rethrows, so the outer handler still reports the
                    ' error.
                    supBeginTrans()
                    ' Val turns the typed code into a number before it is placed in the SQL, so
                    ' text such as "12a" becomes 12 and an empty field becomes 0.
                    If Not supCreateRecordset("DELETE FROM VerbasRateioContabilGPS " &
                            "    WHERE cdTipoIntegracao = " & Val(mskcdtipointegracao.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    ' The log entry is written before the commit, so a rollback also discards it
                    ' if the log shares the transaction.
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC CONTASRATEIOGPS-CdTipoIntegracao:" & mskcdtipointegracao.Text)
                    supCommitTrans()
                Catch ex As System.Exception
                    supRollback()
                    Throw
                End Try
            End If
            supLimpaForm(Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing) ' Chama rotina de Tratamento de erro.
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        ' Guard for the first row only: if the grid has rows and row 1 has no verba (Val of "" is
        ' 0), the save stops and focus returns to the grid.
        If UBound6(LocTabelaCampo, 1) > 0 Then
            If Val(LocTabelaCampo(1).campo1) = 0 Then
                supSMsgBox("Verbas de Rateio não Informadas", vbExclamation)
                supVoltaCampo(tgrnrCampo)
                Exit Sub
            End If
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        Dim Alt As Short

        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            Dim Plataforma As Short

            Plataforma = glbPlataforma
            Try
                supBeginTrans()
                ' Saving is delete-then-insert: every stored row for the type is removed, then the
                ' array is written back. Rows the user deleted in the grid therefore disappear,
                ' and nothing is updated in place.
                If Not supCreateRecordset("DELETE FROM VerbasRateioContabilGPS " &
                    "    WHERE cdTipoIntegracao = " & Val(mskcdtipointegracao.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Rows with no verba code, and rows with neither flag set to "S", are skipped. For
                ' example, a row with verba 15, campo3 "N" and campo4 "N" is not saved.
                For locIndice = 1 To UBound6(LocTabelaCampo, 1)
                    If (Val(LocTabelaCampo(locIndice).campo1) > 0) AndAlso ((LocTabelaCampo(locIndice).campo3 = "S") Or (LocTabelaCampo(locIndice).campo4 = "S")) Then
                        ' Each quote in the flag texts is doubled so that it stays inside the SQL
                        ' string literals.
                        If Not supCreateRecordset("INSERT INTO VerbasRateioContabilGPS (" +
                            "cdTipoIntegracao, " +
                            "cdVerba, " &
                            "inPatronal, " +
                            "inSegurado, " +
                            "inOperacao) VALUES (" &
                            Val(mskcdtipointegracao.Text) & "," &
                            Val(LocTabelaCampo(locIndice).campo1) & ", " &
                            "'" & Replace(LocTabelaCampo(locIndice).campo3, "'", "''") & "', " &
                            "'" & Replace(LocTabelaCampo(locIndice).campo4, "'", "''") & "', " &
                            "'" & Replace(LocTabelaCampo(locIndice).campo5, "'", "''") & "'" &
                            ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                Next

                ' The log text records either an alteration or an inclusion, depending on Alt.
                If Alt = -1 Then
                    supLogAtualizacao(sbbButtonBar.Menu, "ALT CONTASRATEIOGPS-CdTipoIntegracao:" & mskcdtipointegracao.Text)
                Else
                    supLogAtualizacao(sbbButtonBar.Menu, "INC CONTASRATEIOGPS-CdTipoIntegracao:" & mskcdtipointegracao.Text)
                End If
                ' The commit is reached only when the delete and every insert succeeded; any
                ' failed call has already rolled back and left.
                supCommitTrans()
            Catch ex As System.Exception
                supRollback()
                Throw
            End Try

            ' The form is cleared only after a successful commit; a rollback or error leaves the
            ' user's grid in place.
            supLimpaForm(Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing) ' Chama rotina de Tratamento de erro.
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Desabilita Botões
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' Limpa campos do formulário.
            Call Limpa_Form()

            ' Habilita o campo de Tipo de Integração
            mskcdtipointegracao.Enabled = True
            ' Passa o foco para o campo Tipo de Integração.
            Call supVoltaCampo(mskcdtipointegracao)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing) ' Chama rotina de Tratamento de erro.
        End Try
    End Sub

    Private Sub excluilinha()
        ' Shifts the rows after the current grid row down by one, overwriting the deleted row.
        ' With 3 rows and RowIndex 2, element 2 takes element 3, and the ReDim then cuts the array
        ' to 2 rows.
        For locIndice = tgrnrCampo.RowIndex To UBound6(LocTabelaCampo, 1) - 1
            LocTabelaCampo(locIndice) = LocTabelaCampo(locIndice + 1)
        Next
        ReDim Preserve LocTabelaCampo(UBound6(LocTabelaCampo, 1) - 1)
        tgrnrCampo.Rows = UBound6(LocTabelaCampo, 1)
        ' Every remaining row is redrawn because all rows from the deleted one onward now hold
        ' different data.
        For locIndice = 1 To tgrnrCampo.Rows
            tgrnrCampo.Refresh(locIndice)
        Next locIndice
        ' When the last row is removed, a blank row is added so the grid always has a row to type
        ' into.
        If UBound6(LocTabelaCampo, 1) = 0 Then
            Call IncluiNovaLinha()
        Else
            tgrnrCampo.Rows = UBound6(LocTabelaCampo, 1)
            tgrnrCampo.Refresh(0)
        End If
        ' Puts the cursor on the verba column of the last row.
        tgrnrCampo.RowIndex = tgrnrCampo.Rows
        tgrnrCampo.ColumnIndex = 1
    End Sub

    Public Sub Form_Load()
        Dim snp As DAORecordset
        Dim snp2 As DAORecordset
        Try
            ' Receber o evento Load do Form.
            Call ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Call Limpa_Form()

            ' Turns on the lookup button in column 4.
            tgrnrCampo.Column(4).HelpButton = True

            ' The form needs a row in ParametrosIntegracaoGPCP. With no row, or with idIntegracao
            ' = 1, it shows an error and sends Ctrl+F4 to close itself.
            If Not supCreateRecordset("SELECT * FROM ParametrosIntegracaoGPCP ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snp) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            Else
                If snp.EOF Then
                    supSMsgBox("Parametros de Integração não Informados", vbCritical)
                    snp.Close()
                    SendKeys("^{F4}", False)
                    Exit Sub
                ElseIf snp("idIntegracao").Value = 1 Then
                    supSMsgBox("Integração não Habilitada", vbCritical)
                    snp.Close()
                    SendKeys("^{F4}", False)
                    Exit Sub
                End If
            End If

            snp.Close()
            ' Preloads the type flagged as default (inIntegracaoPadrao = -1). Only its code and
            ' description are filled; the grid loads later, in the field's Leave handler.
            If Not supCreateRecordset("SELECT * FROM TipoIntegracao WHERE inIntegracaoPadrao = -1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snp2) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            Else
                If snp2.EOF = False Then
                    mskcdtipointegracao.Text = snp2("CdTipoIntegracao").Value
                    mskcdtipointegracao.Description = snp2("dsTipoIntegracao").Value
                End If
            End If
            snp2.Close()

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing) ' Chama rotina de Tratamento de erro.
        End Try
    End Sub

    Private Sub IncluiNovaLinha()
        ' Grows the array by one element with Preserve, so existing rows are kept. The new row
        ' starts with operation "+" and empty code and flags.
        ReDim Preserve LocTabelaCampo(UBound6(LocTabelaCampo, 1) + 1)
        LocTabelaCampo(UBound6(LocTabelaCampo, 1)).campo5 = "+"
        tgrnrCampo.Rows = UBound6(LocTabelaCampo, 1)
        tgrnrCampo.Refresh(0)
    End Sub

    Private Sub Limpa_Form()
        Try
            mskcdtipointegracao.Text = "" ' Limpa o campo Tipo Integração
            mskcdtipointegracao.Description = ""
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' Resets the array to element 0 only, which the rest of the class reads as "no rows".
            ReDim LocTabelaCampo(0)

            tgrnrCampo.Clear()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing) ' Chama rotina de Tratamento de erro.
        End Try
    End Sub

    Private Sub MontaGrid()

        ' Loads the stored verbas of the typed integration type in cdVerba order into the shared
        ' recordset snpWork.
        If Not supCreateRecordset("SELECT * FROM VerbasRateioContabilGPS" +
                             "    WHERE cdTipoIntegracao = " & Val(mskcdtipointegracao.Text) &
                             " ORDER BY cdVerba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWork) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Grava is enabled only when supPermiteGravacao allows saving on this form.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        ReDim LocTabelaCampo(0)
        While Not snpWork.EOF
            ReDim Preserve LocTabelaCampo(UBound6(LocTabelaCampo, 1) + 1)
            LocTabelaCampo(UBound6(LocTabelaCampo, 1)).campo1 = snpWork("cdverba").Value
            ' The description is looked up in the Verba table for each row, because only the code
            ' is stored with the apportionment.
            LocTabelaCampo(UBound6(LocTabelaCampo, 1)).campo2 = BuscaDescricao("Verba", snpWork("cdverba").Value, "cdVerba", "dsVerba", "")
            LocTabelaCampo(UBound6(LocTabelaCampo, 1)).campo3 = snpWork("inPatronal").Value
            LocTabelaCampo(UBound6(LocTabelaCampo, 1)).campo4 = snpWork("inSegurado").Value
            LocTabelaCampo(UBound6(LocTabelaCampo, 1)).campo5 = snpWork("inOperacao").Value
            snpWork.MoveNext()
        End While

        tgrnrCampo.Rows = UBound6(LocTabelaCampo, 1)
        ' A type with no stored verbas gets one blank row, so the user can start typing right
        ' away.
        If tgrnrCampo.Rows = 0 Then
            IncluiNovaLinha()
        End If

        tgrnrCampo.Refresh(0)
    End Sub

    Public Sub mskcdtipointegracao_Leave()
        Try
            ' Trata leave do controle de Tipo Integração.
            If 0 = supValidaCampo(mskcdtipointegracao) Then
                Exit Sub
            End If
            mskcdtipointegracao.Description = BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao", "")

            ' Verifica se o Tipo de Integração foi informado no campo.
            If Trim(mskcdtipointegracao.Description) = "" Then
                supSMsgBox("Informe o Código do Tipo de Integração!", vbExclamation)
                ' Volta o foco nesse campo.
                Call supVoltaCampo(mskcdtipointegracao)
                Exit Sub
            End If

            sbbButtonBar.Buttons("Exclui").Enabled = True
            ' The type field is locked once the grid is loaded for it, so the grid rows and the
            ' code used by Grava and Exclui stay in step; Limpa unlocks it.
            mskcdtipointegracao.Enabled = False

            MontaGrid()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing) ' Chama rotina de Tratamento de erro.
        End Try
    End Sub

    Public Sub tgrnrCampo_ButtonClick()
        Try
            ' Only column 1, the verba code, has a lookup here.
            If tgrnrCampo.ColumnIndex = 1 Then
                Dim locTipoIntegracao As String = Trim(mskcdtipointegracao.Text)
                If locTipoIntegracao = "" Then
                    Exit Sub
                End If
                ' The type code is used as part of a table name, Variavel followed by the code, so
                ' the lookup runs only when every character is a digit. For example, code "12"
                ' queries table Variavel12.
                For Each locCaracter As Char In locTipoIntegracao
                    If locCaracter < "0"c OrElse locCaracter > "9"c Then
                        Exit Sub
                    End If
                Next
                glbTituloConsulta = "Consulta de Verbas Contábeis"
                glbNomeTabela = "Verba"
                glbCampo = "nrSequenciaIndicadorContabil Verba.cdVerba DsAbreviada CdTipoClassificacao"
                glbNomeColunas = "[Seq.Ind.] [Verba] [Descrição] [Seq.Conta]"
                glbTamanhoColunas = "7 6 25 10"
                ' Campo de retorno. Não pode ter order by.
                glbRetorno = "cdVerba"
                ' Montagem da SQL
                glbSQL = " SELECT nrSequenciaIndicadorContabil, Verba.CdVerba, Verba.DsAbreviada, CdTipoClassificacao "
                ' Lists only the verbas that appear in that type's Variavel table, joined to Verba
                ' for their descriptions.
                glbSQL = glbSQL & "  FROM Verba,  Variavel" & locTipoIntegracao
                glbSQL = glbSQL & " WHERE Variavel" & locTipoIntegracao & ".cdVerba = Verba.CdVerba"
                glbSQL = glbSQL & " GROUP BY Verba.CdVerba, Verba.DsAbreviada, nrSequenciaIndicadorContabil, cdTipoClassificacao"
                glbSQL = glbSQL & " ORDER BY Verba.CdVerba, Verba.DsAbreviada, nrSequenciaIndicadorContabil, cdTipoClassificacao"
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

                supConsultaTabela("", Nothing)
                ' Tratamento de retorno.
                If glbItemSelect <> "" Then
                    tgrnrCampo.Text = glbItemSelect
                    ' TAB moves the grid off the cell after the chosen code is written in.
                    Call SendKeys("{TAB}", False)
                    ' Resets the selection so that a later lookup does not see this value as its
                    ' own result.
                    glbItemSelect = VB6VariantMethods.Null6
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)
        Try
            ' Rows can be deleted only while Exclui is enabled, that is, after a valid type was
            ' entered and before the form is cleared.
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If

            Call excluilinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Virtual grid read: the grid asks for each cell and gets it from LocTabelaCampo(Row). This
    ''' works because grid row numbers and array indexes both start at 1.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef value As String) Handles tgrnrCampo.Fetch
        Try
            Select Case col
                Case 1
                    value = Trim(LocTabelaCampo(Row).campo1)
                Case 2
                    value = LocTabelaCampo(Row).campo2
                Case 3
                    value = LocTabelaCampo(Row).campo3
                Case 4
                    value = LocTabelaCampo(Row).campo4
                Case 5
                    value = LocTabelaCampo(Row).campo5
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_RowInsert(ByVal Row As Integer)
        Try
            Call IncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try
            If supValidaCampo(tgrnrCampo) = False Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    ' If the value did not change, the lookups and the duplicate check are
                    ' skipped.
                    If LocTabelaCampo(Row).campo1 = value Then
                        Exit Sub
                    End If
                    If value <> "" Then
                        Dim Count As Short

                        ' A verba may appear only once per type. A code already present in another
                        ' row cancels the edit and keeps the old value.
                        For Count = 1 To UBound6(LocTabelaCampo, 1)
                            If LocTabelaCampo(Count).campo1 = value And Count <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        LocTabelaCampo(Row).campo2 = BuscaDescricao("Verba", value, "cdVerba", "dsVerba", "")
                        ' An empty description means the code is not in Verba, so the edit is
                        ' cancelled and campo1 is left as it was.
                        If LocTabelaCampo(Row).campo2 = "" Then
                            supSMsgBox("Verba Inválida!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            LocTabelaCampo(Row).campo1 = value
                        End If
                    Else
                        ' Clearing the code is accepted without checks; Grava later skips the row
                        ' because its Val is 0.
                        LocTabelaCampo(Row).campo1 = value
                    End If
                    LocTabelaCampo(Row).campo2 = BuscaDescricao("Verba", value, "cdVerba", "dsVerba", "")
                    tgrnrCampo.Refresh(0)
                Case 3
                    If LocTabelaCampo(Row).campo3 = value Then
                        Exit Sub
                    End If
                    ' Patronal and segurado exclude each other. Setting column 3 to "S" forces
                    ' column 4 to "N", and column 4 does the same to column 3. A row can still
                    ' have both set to "N".
                    If value = "S" Then
                        LocTabelaCampo(Row).campo4 = "N"
                    End If
                    LocTabelaCampo(Row).campo3 = value
                    tgrnrCampo.Refresh(0)

                Case 4
                    If LocTabelaCampo(Row).campo4 = value Then
                        Exit Sub
                    End If
                    If value = "S" Then
                        LocTabelaCampo(Row).campo3 = "N"
                    End If
                    LocTabelaCampo(Row).campo4 = value
                    tgrnrCampo.Refresh(0)

                Case 5
                    ' The operation value is stored as typed, with no check.
                    LocTabelaCampo(Row).campo5 = value
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form passes its controls in through the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
