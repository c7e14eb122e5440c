' Maintains the list of accounting events tied to an integration type in ICEventoRateioGPS,
' together with a patronal or segurado flag and an operation sign for each event. Picking a type
' in mskcdtipointegracao (typed, defaulted on load or chosen through the lookup) loads its rows
' into locTabelaCampo on leaving the field. The grid tgrnrCampo keeps no data of its own: its
' Fetch and CellValidate events read and write that array, whose slot 0 is always unused so grid
' row N maps to element N. Saving deletes every stored row for the type and inserts the array
' again inside one transaction, and deleting removes them all. The glb* globals carry the query,
' the connection and the selected item between this form and the shared lookup and SQL helpers.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum.modComum


Partial Public Class frmContasRateioGPS
    Inherits frmBase

    Private snpParametrosIntegracao As DAORecordset
    ''' <summary>
    ''' Grid backing rows, 1-based: campo1 event code, campo2 event description, campo3 patronal
    ''' flag, campo4 segurado flag, campo5 operation sign.
    ''' </summary>
    Private locTabelaCampo() As typQualquer
    ''' <summary>
    ''' Shared loop counter used by Grava and excluilinha, so neither routine may call the other
    ''' while its loop is running.
    ''' </summary>
    Private locIndice As Short
    Private LocInIncluir As Short

    Private Sub mskcdtipointegracao_ButtonClick() Handles mskcdtipointegracao.ButtonClick

        ' 07.12.2011 - Delegou para a nova rotina de pesquisa de consulta de tabela contidas na SULIB.
        Try
            ' The lookup helper reads its title, table, columns, return field and SQL from these
            ' globals, so all of them must be set before supConsultaTabela runs.
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Tipo Integração"
            glbNomeTabela = "ICTipo"
            glbCampo = "[cdTipoIntegracao][dsTipoIntegracao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoIntegracao"

            glbSQL = "Select * from ICTipo "
            glbSQL = glbSQL + " order by dsTipoIntegracao"

            ' Platform 1 passes the database name and any other platform passes the ODBC connect
            ' string, and the other value is blanked so the helper cannot mix the two.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means the lookup was cancelled, and the typed code is kept.
            If glbItemSelect <> "" Then
                mskcdtipointegracao.Text = glbItemSelect
            End If
            Call supVoltaCampo(mskcdtipointegracao)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        'GPE - Rotina Padrão do Botão Excluir

        On Error GoTo Trata_Erro

        ' Confirma Exclusão
        If Not supConfirmaExclusao() Then Exit Sub

        ' Verifica Autorização do Usuário
        If Not supVerificaAutorizacao(sbbButtonBar.Menu(), sbbButtonBar.ActiveButton.Name) Then Exit Sub

        ' Both branches reach Grava1, so the same delete runs on every platform.
        If glbPlataforma = 1 Then
            GoTo Grava1
        Else
Grava1:
            Call supBeginTrans()

            ' Removes every event row for the type; supCreateRecordset is used to execute the
            ' statement, and a False result rolls the transaction back and leaves the form as it
            ' is.
            glbSQL = "DELETE FROM ICEventoRateioGPS "
            glbSQL = glbSQL + " where cdTipoIntegracao = " & mskcdtipointegracao.Text
            If Not supCreateRecordset(glbSQL, 0,
                       glbDataBaseEmpresa,
                       glbDataBaseEmpresaODBC,
                       TipoRecordset.suDynaset,
                       glbPlataforma) Then
                Call supRollback()
                Exit Sub
            End If

            ' GPE - Grava Log de Controle
            Call supLogAtualizacao(sbbButtonBar.Menu(), "EXC CONTASRATEIOGPS-CdTipoIntegracao:" + mskcdtipointegracao.Text)
            Call supCommitTrans()
            Call supLimpaForm(Me)
        End If

        Exit Sub

Trata_Erro:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro decides the outcome: 1 retries the failing statement through Resume, and
        ' 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        'GPE - Rotina Padrão do Botão Grava

        Dim tipoalteracao As Short

        On Error GoTo Trata_Erro

        ' Only the first row is checked, so a later row with no event passes here and is then
        ' skipped by the insert loop.
        If UBound(locTabelaCampo) > 0 Then
            If Val(locTabelaCampo(1).campo1) = 0 Then
                Call supSMsgBox("Verbas de Rateio não Informadas", vbExclamation)
                Call supVoltaCampo(tgrnrCampo)
                Exit Sub
            End If
        End If


        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Verifica Autorização do Usuário
        If Not supVerificaAutorizacao(sbbButtonBar.Menu(), sbbButtonBar.ActiveButton.Name) Then Exit Sub

        If glbPlataforma = 1 Then
            GoTo Grava1
        Else
Grava1:
            Call supBeginTrans()

            ' Saving rewrites the whole set: the old rows go first and the grid rows are inserted
            ' again in the same transaction, so a failed insert rolls back the delete as well.
            glbSQL = "DELETE FROM ICEventoRateioGPS "
            glbSQL = glbSQL + " where cdTipoIntegracao = " & mskcdtipointegracao.Text
            If Not supCreateRecordset(glbSQL, 0,
                       glbDataBaseEmpresa,
                       glbDataBaseEmpresaODBC,
                       TipoRecordset.suDynaset,
                       glbPlataforma) Then
                Call supRollback()
                GoTo New0
            End If

            For locIndice = 1 To UBound(locTabelaCampo)
                ' A row is stored only with a nonzero event and at least one flag set to "S". For
                ' example, event 101 with patronal "N" and segurado "N" is not inserted, which
                ' drops it from the table.
                If Val(locTabelaCampo(locIndice).campo1) > 0 Then
                    If locTabelaCampo(locIndice).campo3 = "S" Or locTabelaCampo(locIndice).campo4 = "S" Then
                        glbSQL = "INSERT INTO ICEventoRateioGPS ("
                        glbSQL = glbSQL + "cdTipoIntegracao, "
                        glbSQL = glbSQL + "cdEvento, "
                        glbSQL = glbSQL + "inPatronal, "
                        glbSQL = glbSQL + "inSegurado, "
                        glbSQL = glbSQL + "inOperacao) values ("
                        glbSQL = glbSQL + mskcdtipointegracao.Text + ","
                        glbSQL = glbSQL & Val(locTabelaCampo(locIndice).campo1) & ", "
                        ' Single quotes in the flags are doubled so each value stays one SQL
                        ' string literal.
                        glbSQL = glbSQL + "'" & Replace(locTabelaCampo(locIndice).campo3, "'", "''") & "', "
                        glbSQL = glbSQL + "'" & Replace(locTabelaCampo(locIndice).campo4, "'", "''") & "', "
                        glbSQL = glbSQL + "'" & Replace(locTabelaCampo(locIndice).campo5, "'", "''") & "'"
                        glbSQL = glbSQL + ")"


                        If Not supCreateRecordset(glbSQL, 0,
                                   glbDataBaseEmpresa,
                                   glbDataBaseEmpresaODBC,
                                   TipoRecordset.suDynaset,
                                   glbPlataforma) Then
                            Call supRollback()
                            GoTo New0
                        End If

                    End If
                End If
            Next

            ' GPE - Grava Log de Controle
            Call supLogAtualizacao(sbbButtonBar.Menu(), (If(tipoalteracao = -1, "ALT", "INC")) + " CONTASRATEIOGPS-CdTipoIntegracao:" + mskcdtipointegracao.Text)
            Call supCommitTrans()
        End If
' Reached after a commit or after a rollback, so the form is cleared either way.
New0:
        Call supLimpaForm(Me)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Same code meanings as in Exclui, and any other result leaves the routine without
        ' clearing the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                Exit Sub
            Case Else
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Select Case supVerificaErro(Err)
                    Case 1
                        Resume
                    Case 2
                        Call supLimpaForm(Me)
                        Exit Sub
                    Case Else
                        Exit Sub

                End Select

        End Select

        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        'GPE - Rotina Padrão do Botão Limpa

        On Error GoTo Trata_Erro

        ' 24/03/2007 - Desabilitando botoes 
        sbbButtonBar.ButtonEnabled("Grava") = False
        ' Both buttons stay off until a valid integration type is entered again in the Leave
        ' handler.
        sbbButtonBar.ButtonEnabled("Exclui") = False

        ' 04/06/2012 - Limpa o grid
        Call Limpa_Form()

        ' Leave disables the type field once a type is accepted, so it has to be enabled here
        ' before a new type can be typed.
        mskcdtipointegracao.Enabled = True
        ' 18/08/2015 - Volta o foco para o campo 
        supVoltaCampo(mskcdtipointegracao)
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Removes the grid's current row by shifting the later elements down one slot and shrinking
    ''' the array. For example, with three rows and RowIndex 2, element 2 takes element 3, the array
    ''' is resized to 2, and the cursor ends on row 2, column 1.
    ''' </summary>
    Private Sub excluilinha()

        For locIndice = tgrnrCampo.RowIndex To UBound(locTabelaCampo) - 1
            locTabelaCampo(locIndice) = locTabelaCampo(locIndice + 1)
        Next locIndice

        ReDim Preserve locTabelaCampo(UBound(locTabelaCampo) - 1)

        tgrnrCampo.Rows = UBound(locTabelaCampo)
        ' Repaints each remaining row so the grid shows the shifted data.
        For locIndice = 1 To tgrnrCampo.Rows
            tgrnrCampo.RefreshRow = locIndice
        Next locIndice

        ' When the last row is removed, a blank row is added so the grid always has a line to
        ' edit.
        If UBound(locTabelaCampo) = 0 Then
            Call IncluiNovaLinha()
        Else
            tgrnrCampo.Rows = UBound(locTabelaCampo)
            tgrnrCampo.Refresh(0)
        End If
        tgrnrCampo.RowIndex = tgrnrCampo.Rows
        tgrnrCampo.ColumnIndex = 1


    End Sub

    ''' <summary>
    ''' Fills in the default integration type on load, but the grid is only loaded when the type
    ''' field's Leave handler runs.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo Trata_Erro

        ' 04/04/2006 - Inicializa objeto
        Call ajustaPropriedadesPadrao(Me)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Runs first so locTabelaCampo exists with slot 0 before any grid event calls UBound on
        ' it.
        Call Limpa_Form()

        tgrnrCampo.ColumnButton(4) = True

        ' Selects the integration type flagged with -1 as the default; if none exists, the field
        ' stays blank.
        glbSQL = "SELECT *  FROM ICTipo where inIntegracaoPadrao = -1"

        If Not supCreateRecordset(glbSQL, 0,
                   glbDataBaseEmpresa,
                   glbDatabaseEmpresaODBC,
                   TipoRecordset.suSnapshot,
                   glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            mskcdtipointegracao.Text = glbSnapShot("cdTipoIntegracao").Value
            lbldsTipoIntegracao.Caption = glbSnapShot("dsTipoIntegracao").Value
        End If
        glbSnapShot.Close()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Appends one empty row with "+" as its default operation sign and resizes the grid to match.
    ''' For example, UBound 2 becomes 3 and the grid shows 3 rows.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve locTabelaCampo(UBound(locTabelaCampo) + 1)

        locTabelaCampo(UBound(locTabelaCampo)).campo5 = "+"

        tgrnrCampo.Rows = UBound(locTabelaCampo)
        tgrnrCampo.Refresh(0)
    End Sub

    Private Sub Limpa_Form()

        On Error GoTo Trata_Erro

        mskcdtipointegracao.Text = ""
        lbldsTipoIntegracao.Caption = ""

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        ' Keeps only the unused slot 0, so UBound is 0 and the grid is empty.
        ReDim locTabelaCampo(0)
        tgrnrCampo.Clear()

        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Loads the stored events for the type in cdEvento order into a fresh array and looks up each
    ''' description in ICEvento, one query per row.
    ''' </summary>
    Private Sub MontaGrid()

        glbSQL = "Select * from ICEventoRateioGPS"
        glbSQL = glbSQL + " where cdTipoIntegracao = " & mskcdtipointegracao.Text
        glbSQL = glbSQL + " order by cdEvento"

        If Not supCreateRecordset(glbSQL, 0,
                   glbDataBaseEmpresa,
                   glbDatabaseEmpresaODBC,
                   TipoRecordset.suSnapshot,
                   glbPlataforma, snpWork) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Saving is allowed only if supPermiteGravacao allows it for this form.
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        ReDim locTabelaCampo(0)

        Do Until snpWork.EOF

            ReDim Preserve locTabelaCampo(UBound(locTabelaCampo) + 1)

            locTabelaCampo(UBound(locTabelaCampo)).campo1 = snpWork("cdEvento").Value
            locTabelaCampo(UBound(locTabelaCampo)).campo2 = BuscaDescricao("ICEvento", snpWork("cdEvento").Value, "cdEvento", "dsEvento", "")
            locTabelaCampo(UBound(locTabelaCampo)).campo3 = snpWork("inPatronal").Value
            locTabelaCampo(UBound(locTabelaCampo)).campo4 = snpWork("inSegurado").Value
            locTabelaCampo(UBound(locTabelaCampo)).campo5 = snpWork("inOperacao").Value
            snpWork.MoveNext()
        Loop

        tgrnrCampo.Rows = UBound(locTabelaCampo)
        ' A type with no stored events still gets one blank editable row.
        If tgrnrCampo.Rows = 0 Then
            Call IncluiNovaLinha()
        End If
        tgrnrCampo.Refresh(0)


    End Sub

    Private Sub mskcdtipointegracao_Leave() Handles mskcdtipointegracao.Leave

        On Error GoTo Trata_Erro

        ' Verifica Se os Campos estão Preenchidos
        If supValidaCampo(mskcdtipointegracao) = 0 Then Exit Sub

        ' 24/03/2007 - Habilitando o botao exclui
        sbbButtonBar.ButtonEnabled("Exclui") = True

        lbldsTipoIntegracao.Caption = BuscaDescricao("ICTIPO", mskcdtipointegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao", "")

        ' An empty description means the code is not in ICTIPO, so focus goes back to the field
        ' and the grid is left untouched.
        If Trim(lbldsTipoIntegracao.Caption) = "" Then
            Call supSMsgBox("Informe o Código da Integração Contábil.", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(mskcdtipointegracao)
            Exit Sub
        Else
            ' Locks the type while its rows are being edited, so the delete and insert during a
            ' save use the same code that the grid was loaded with.
            mskcdtipointegracao.Enabled = False

            Call MontaGrid()

        End If

        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick

        Try

            ' Only the event column opens a lookup.
            If tgrnrCampo.ColumnIndex = 1 Then

                glbTituloConsulta = "Consulta de Eventos Contábeis"
                glbNomeTabela = "Evento Contábil"
                glbCampo = "cdEvento dsEvento"
                glbNomeColunas = "[Evento] [Descrição]"
                glbTamanhoColunas = "7 25"
                glbRetorno = "cdEvento"

                glbSQL = "SELECT cdEvento, dsEvento FROM ICEvento "
                glbSQL = glbSQL + " order BY CdEvento"

                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

                Call supConsultaTabela("", Nothing)
                If glbItemSelect <> "" Then
                    tgrnrCampo.Text = glbItemSelect

                    ' The Tab moves the cursor out of the cell, and glbItemSelect is then reset so
                    ' a later lookup cannot pick up this selection.
                    Call SendKeys("{TAB}", False)

                    glbItemSelect = VB6VariantMethods.Null6
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        On Error GoTo Trata_Erro

        ' Rows can be deleted only after a valid type has enabled the Exclui button in the Leave
        ' handler.
        If sbbButtonBar.ButtonEnabled("Exclui") = False Then
            Exit Sub
        End If

        Call excluilinha()

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try

            Select Case col

                Case 1
                    ' Row is used directly as the array index, which works because the grid row
                    ' count equals UBound and slot 0 is never shown.
                    Value = Trim(locTabelaCampo(Row).campo1)
                Case 2
                    Value = locTabelaCampo(Row).campo2
                Case 3
                    Value = locTabelaCampo(Row).campo3
                Case 4
                    Value = locTabelaCampo(Row).campo4
                Case 5
                    Value = locTabelaCampo(Row).campo5

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        ' Deve Estar no Evento RowInsert

        Try

            Call IncluiNovaLinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Cancel = True rejects the edit and keeps the previous value in the array.
    ''' </summary>
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Try

            If Not supValidaCampo(tgrnrCampo) Then Exit Sub

            Select Case col

                Case 1
                    ' An unchanged code exits early, so a row is never reported as a duplicate of
                    ' itself.
                    If locTabelaCampo(Row).campo1 = Value Then Exit Sub
                    If Value <> "" Then
                        For locIndice As Short = 1 To UBound(locTabelaCampo)
                            ' The check skips the current row, so each event code can appear on
                            ' only one row.
                            If locTabelaCampo(locIndice).campo1 = Value And locIndice <> Row Then
                                Call supSMsgBox("Evento já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next locIndice

                        locTabelaCampo(Row).campo2 = BuscaDescricao("ICEvento", Value, "cdEvento", "dsEvento", "")
                        If locTabelaCampo(Row).campo2 = "" Then
                            Call supSMsgBox("Verba Inválida!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        locTabelaCampo(Row).campo1 = Value

                    Else
                        locTabelaCampo(Row).campo1 = Value

                    End If

                    ' Looked up again after the assignment, so clearing the code also refreshes
                    ' the description for the empty value.
                    locTabelaCampo(Row).campo2 = BuscaDescricao("ICEvento", Value, "cdEvento", "dsEvento", "")

                    tgrnrCampo.Refresh(0)

                Case 3
                    If locTabelaCampo(Row).campo3 = Value Then Exit Sub
                    ' Patronal and segurado cannot both be "S": setting one to "S" forces the
                    ' other to "N". For example, a row with segurado "S" that receives patronal
                    ' "S" ends up with patronal "S" and segurado "N".
                    If Value = "S" Then
                        locTabelaCampo(Row).campo4 = "N"
                    End If
                    locTabelaCampo(Row).campo3 = Value

                    tgrnrCampo.Refresh(0)

                Case 4
                    If locTabelaCampo(Row).campo4 = Value Then Exit Sub
                    If Value = "S" Then
                        locTabelaCampo(Row).campo3 = "N"
                    End If
                    locTabelaCampo(Row).campo4 = Value

                    tgrnrCampo.Refresh(0)

                Case 5
                    ' The operation sign is stored without any check.
                    locTabelaCampo(Row).campo5 = Value

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
