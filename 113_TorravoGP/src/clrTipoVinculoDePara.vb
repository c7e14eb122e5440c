' Maps each row of VINCULOEMPREGATICIO to a code from SOLLERIO_TipoVinculo and stores the pairs in
' SOLLERIO_TipoVinculoGP. subLeitura loads the joined rows into the glfTipoVinculo array, and the
' virtual grid reads that array cell by cell through its Fetch event. CellValidate and the lookup
' button write edits back into the array. Grava then replaces the whole table with the array's
' mapped rows. Exclui empties the table, and Limpa_form reloads the array and resets the Grava and
' Exclui buttons, so the grid and the table stay in step only after a save or a reload.
Imports VBLibrary
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports Torravo.GP.PrestacaoContas.Controller
Imports Torravo.GP.PrestacaoContas.Utils

Public Class clrTipoVinculoDePara
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' One entry per VINCULOEMPREGATICIO row, at indexes 1 to N. Index 0 is never filled. Grid row
    ''' n reads and writes entry n.
    ''' </summary>
    Private glfTipoVinculo() As tyfTipoVinculo

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgTpRegPrevDePara As SUControls.ISUGrid

    ''' <summary>
    ''' One grid row. cdSituacaoFuncional holds the label shown to the user ("Ativo", "Inativo" and
    ''' so on), not the stored code. The vínculo fields stay Nothing for rows with no mapping.
    ''' </summary>
    Friend Structure tyfTipoVinculo
        Dim cdTipoCargoGP As Int16
        Dim dsTipoCargo As String
        Dim cdTipoVinculo As String
        Dim dsTipoVinculo As String
        Dim dsVencimentoBaseObrigatorio As String
        Dim cdSituacaoFuncional As String
    End Structure

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Confirms, checks the "Exclui" permission, then deletes every row of SOLLERIO_TipoVinculoGP, not
    ''' just the selected one.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                supBeginTrans()

                If Not supCreateRecordset("delete SOLLERIO_TipoVinculoGP ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then

                    supRollback()

                    subLeitura()

                End If
                supCommitTrans()

            End If

            ' Runs whether or not the user confirmed, so answering No still reloads the grid and
            ' discards unsaved cell edits.
            Limpa_form()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()

        Dim vlContador As Int16

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            ' Saving clears the table first and re-inserts from the array inside the same
            ' transaction, so rows edited back to blank disappear instead of needing an update.
            If Not supCreateRecordset("DELETE from SOLLERIO_TipoVinculoGP", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                Exit Sub

            End If

            ' Starts at 1 because slot 0 of the array is unused. UBound6 equals the record count
            ' loaded by subLeitura.
            For vlContador = 1 To VB6ArrayMethods.UBound6(glfTipoVinculo, 1)

                ' Trim turns a Nothing code into "", so rows that were never mapped are skipped
                ' and get no table row.
                If Trim(glfTipoVinculo(vlContador).cdTipoVinculo) <> "" Then

                    ' The code is concatenated without quotes, so it goes in as a number.
                    ' CellValidate stores it through Val, so it always holds a numeric string.
                    Dim vlst As String = "INSERT into SOLLERIO_TipoVinculoGP (" _
                        & "cdTipoCargoGP," _
                        & "cdTipoVinculo)" _
                        & "Values (" & glfTipoVinculo(vlContador).cdTipoCargoGP & "," _
                        & glfTipoVinculo(vlContador).cdTipoVinculo & ")"

                    If Not supCreateRecordset(vlst, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                        Exit Sub
                    End If

                End If

            Next

            supCommitTrans()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            Call Limpa_form()

            Screen6.MousePointer = 0

            ' Returns focus to the grid on column 2, the code column that CellValidate and the
            ' lookup button fill.
            Call supVoltaCampo(trgTpRegPrevDePara)
            trgTpRegPrevDePara.ColumnIndex = 2

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Load()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Form)

            ' VListColumn and VListStyle configure the grid's value-list column. The per-row
            ' VListData and VListText entries are blanked in subLeitura.
            trgTpRegPrevDePara.VListColumn = 3
            trgTpRegPrevDePara.VListStyle = 17

            subLeitura()

            Call supVoltaCampo(trgTpRegPrevDePara)
            trgTpRegPrevDePara.ColumnIndex = 2

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns cdTipoRegimePrevidencia for the given GP regime code. It returns "" when the query
    ''' fails or finds no row. supDuplicaAspas doubles any double quote in the parameter, since the
    ''' value is delimited with double quotes.
    ''' </summary>
    Private Function funGetCdPrevidenciaTCEPE(ByVal parCdPrevidencia As String) As String

        Dim vlRetorno As String = ""

        If (Not supCreateRecordset("Select * from SOLLERIO_TipoRegimePrevidencia_GP Where cdTipoRegimePrevidenciaGP = """ & supDuplicaAspas(parCdPrevidencia) & """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RO, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                vlRetorno = CStr(glbSnapShot("cdTipoRegimePrevidencia").Value)
            End If
            glbSnapShot.Close()
        End If

        Return vlRetorno

    End Function

    ''' <summary>
    ''' Rebuilds the array and the grid from the database, then enables Grava and Exclui according
    ''' to the form's permissions. If any query fails, the grid and buttons are left as they were.
    ''' </summary>
    Private Sub subLeitura()

        Dim rst As DAORecordset
        Dim vlcont As Int16

        ' The "(Not call) = 0" form is true when the call returns True, the value the other call
        ' sites treat as success.
        If (Not supCreateRecordset("SELECT TOP 1 * FROM SOLLERIO_TipoVinculoGP WHERE cdTipoCargoGP  = 99 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RO, glbPlataforma)) = 0 Then

            ' OrElse skips the delete when no row with cdTipoCargoGP 99 exists. If such a row
            ' exists, every mapping row is deleted before reading, so all rows load unmapped.
            If glbSnapShot.EOF OrElse (Not supCreateRecordset("DELETE FROM SOLLERIO_TipoVinculoGP ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma)) = 0 Then

                ' The left joins keep every VINCULOEMPREGATICIO row. Rows without a mapping come
                ' back with NULL vínculo columns.
                If (Not supCreateRecordset("select * from VINCULOEMPREGATICIO left join SOLLERIO_TipoVinculoGP on SOLLERIO_TipoVinculoGP.cdTipoCargoGP = VINCULOEMPREGATICIO.cdVinculoEmpregaticio " _
                                         & " left join SOLLERIO_TipoVinculo on SOLLERIO_TipoVinculo.cdTipoVinculo = SOLLERIO_TipoVinculoGP.cdTipoVinculo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RO, glbPlataforma, rst)) = 0 Then

                    ' Sizing to RecordCount gives indexes 0 to RecordCount, which leaves room for
                    ' the 1-based counter below.
                    ReDim glfTipoVinculo(rst.RecordCount)

                    vlcont = 0


                    While Not rst.EOF

                        vlcont = vlcont + 1

                        trgTpRegPrevDePara.VListData(vlcont) = ""
                        trgTpRegPrevDePara.VListText(vlcont) = ""

                        glfTipoVinculo(vlcont).cdTipoCargoGP = rst!cdVinculoEmpregaticio.Value
                        glfTipoVinculo(vlcont).dsTipoCargo = rst!DsVinculoEmpregaticio.Value

                        If Not IsNull(rst!cdTipoVinculo.Value) Then
                            ' Only non-negative codes fill the vínculo fields. Otherwise the row
                            ' shows as unmapped and is skipped by Grava.
                            If Val(rst!cdTipoVinculo.Value) >= 0 Then

                                glfTipoVinculo(vlcont).cdTipoVinculo = rst!cdTipoVinculo.Value
                                glfTipoVinculo(vlcont).dsTipoVinculo = rst!dsTipoVinculo.Value
                                glfTipoVinculo(vlcont).dsVencimentoBaseObrigatorio = rst!dsVencimentoBaseObrigatorio.Value

                                ' Translates the stored situation code into its label. Unknown
                                ' codes show an empty cell.
                                Select Case rst!cdSituacaoFuncional.Value
                                    Case Enums.enuTcePESituacaoFuncionalTipoVinculo.Ativo
                                        glfTipoVinculo(vlcont).cdSituacaoFuncional = "Ativo"
                                    Case Enums.enuTcePESituacaoFuncionalTipoVinculo.Inativo
                                        glfTipoVinculo(vlcont).cdSituacaoFuncional = "Inativo"
                                    Case Enums.enuTcePESituacaoFuncionalTipoVinculo.Pensionista
                                        glfTipoVinculo(vlcont).cdSituacaoFuncional = "Pensionista Especial"
                                    Case Enums.enuTcePESituacaoFuncionalTipoVinculo.PensionistaPrevidenciario
                                        glfTipoVinculo(vlcont).cdSituacaoFuncional = "Pensionista Previdenciário"
                                    Case Else
                                        glfTipoVinculo(vlcont).cdSituacaoFuncional = ""
                                End Select

                            End If
                        End If

                        rst.MoveNext()

                    End While
                    rst.Close()

                    trgTpRegPrevDePara.Clear()
                    ' The row count comes from the array bound, so every loaded entry gets a grid
                    ' row.
                    trgTpRegPrevDePara.Rows = VB6ArrayMethods.UBound6(glfTipoVinculo, 1)
                    Call trgTpRegPrevDePara.Refresh(0)
                    trgTpRegPrevDePara.RowIndex = 1

                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

                End If

            End If
        End If

    End Sub

    Private Sub Limpa_form()

        Try

            ' Disabled here and re-enabled by subLeitura only if the reload succeeds.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            subLeitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgTpRegPrevDePara_Click()
        Try
            ' Any click moves the cursor back to the code column, the column that CellValidate and
            ' the lookup button fill.
            trgTpRegPrevDePara.ColumnIndex = 2
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgTpRegPrevDePara_ButtonClick()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' These globals configure the shared lookup run by supConsultaTabela2. The three field
            ' names match the three column titles and widths, and glbRetorno picks cdTipoVinculo
            ' as the value returned.
            glbTituloConsulta = "Tipo de Vínculo"
            glbNomeTabela = "SOLLERIO_TipoVinculo"
            glbCampo = "cdTipoVinculo @dsTipoVinculo dsVencimentoBaseObrigatorio"
            glbNomeColunas = "[Código] [Descrição] [Vencimento Base Obrigatório]"
            glbTamanhoColunas = "10 65 30"
            glbRetorno = "cdTipoVinculo"
            glbSQL = ""

            ' Platform 1 identifies the company database by name. Other platforms pass the ODBC
            ' connect string.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela2("", glbSQL, 11000, Nothing)

            ' An empty glbItemSelect means nothing was chosen. After a choice, the value is placed
            ' into the current grid cell, a Tab keystroke is sent to leave the cell, and
            ' glbItemSelect is reset to Null for the next lookup.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgTpRegPrevDePara)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgTpRegPrevDePara_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgTpRegPrevDePara.Fetch

        Try

            Select Case Col
                ' Column 1 shows the cargo code padded to two digits before its description. For
                ' example, code 5 with description "X" shows "05 - X".
                Case 1 : Value = VB6Methods.Format6(glfTipoVinculo(Row).cdTipoCargoGP, "00", 0, 0) & " - " & glfTipoVinculo(Row).dsTipoCargo
                Case 2 : Value = glfTipoVinculo(Row).cdTipoVinculo
                Case 3 : Value = glfTipoVinculo(Row).dsTipoVinculo
                Case 4 : Value = glfTipoVinculo(Row).dsVencimentoBaseObrigatorio
                Case 5 : Value = glfTipoVinculo(Row).cdSituacaoFuncional
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Fills in the array from a typed or looked-up code.
    ''' </summary>
    Public Sub trgTpRegPrevDePara_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTpRegPrevDePara.CellValidate

        Dim vlSituacaoFucional As String
        Try

            ' If the shared field check fails, the sub returns without setting Cancel, so the
            ' array is left unchanged.
            If Not supValidaCampo(trgTpRegPrevDePara) Then
                Exit Sub
            End If

            ' A blank code is accepted without any lookup or change to the array.
            If Col = 2 And Value = "" Then
                Exit Sub
            End If

            ' Value is looked up as a cdTipoVinculo whatever the column, so this applies to the
            ' code column the grid keeps focused.
            glfTipoVinculo(Row).dsTipoVinculo = BuscaDescricao("SOLLERIO_TipoVinculo", Value, "cdTipoVinculo", "dsTipoVinculo", "")

            ' An empty description means the code is not in SOLLERIO_TipoVinculo; Cancel keeps the
            ' user in the cell.
            If glfTipoVinculo(Row).dsTipoVinculo = "" Then
                supSMsgBox("Tipo de Vínculo não cadastrado.", vbExclamation)
                Cancel = True
                Exit Sub
            End If

            glfTipoVinculo(Row).dsVencimentoBaseObrigatorio = BuscaDescricao("SOLLERIO_TipoVinculo", Value, "cdTipoVinculo", "dsVencimentoBaseObrigatorio", "")

            vlSituacaoFucional = BuscaDescricao("SOLLERIO_TipoVinculo", Value, "cdTipoVinculo", "cdSituacaoFuncional", "")

            ' Matches the codes in the same way as subLeitura, but compares them as strings,
            ' because BuscaDescricao returns text.
            If vlSituacaoFucional = CStr(Enums.enuTcePESituacaoFuncionalTipoVinculo.Ativo) Then
                glfTipoVinculo(Row).cdSituacaoFuncional = "Ativo"
            ElseIf vlSituacaoFucional = CStr(Enums.enuTcePESituacaoFuncionalTipoVinculo.Inativo) Then
                glfTipoVinculo(Row).cdSituacaoFuncional = "Inativo"
            ElseIf vlSituacaoFucional = CStr(Enums.enuTcePESituacaoFuncionalTipoVinculo.Pensionista) Then
                glfTipoVinculo(Row).cdSituacaoFuncional = "Pensionista Especial"
            ElseIf vlSituacaoFucional = CStr(Enums.enuTcePESituacaoFuncionalTipoVinculo.PensionistaPrevidenciario) Then
                glfTipoVinculo(Row).cdSituacaoFuncional = "Pensionista Previdenciário"
            Else
                glfTipoVinculo(Row).cdSituacaoFuncional = ""
            End If

            ' Val normalizes the typed text. For example, "007" becomes 7 and is stored as "7",
            ' the form Grava inserts.
            glfTipoVinculo(Row).cdTipoVinculo = Val(Value)

            ' Repaints so Fetch shows the new description, vencimento and situation values for the
            ' row.
            Call trgTpRegPrevDePara.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


End Class
