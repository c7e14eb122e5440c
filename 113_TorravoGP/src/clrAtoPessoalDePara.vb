' Drives a grid form that maps each code of the ATOPESSOAL table to a code of SOLLERIO_AtoPessoal,
' and saves the pairs in SOLLERIO_AtoPessoal_GP. Limpa_form fills the column 2 value list with
' SOLLERIO codes. It then loads every ATOPESSOAL row, with its current mapping, into the
' LocAtoPessoalDePara array. The grid reads that array through Fetch and FetchToolTip, while
' CellValidate and the lookup button write edits back into it. Grava replaces the whole mapping
' table, inside one transaction, with the mapped rows whose codes still exist in both tables, and
' Exclui empties that table after confirmation. Form_Load must run before the grid is used, since
' only Limpa_form fills the array and the value list.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrAtoPessoalDePara
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Rows of the grid, filled from index 1 by subCarregarLista. Element 0 is left unused, so
    ''' UBound equals the row count and a grid row number indexes this array directly.
    ''' </summary>
    Private LocAtoPessoalDePara() As typAtoPessoalDePara

    Public WithEvents trgAtoPessoalDePara As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' The base class keeps the form, and the code below reaches it as Me.Form for default
    ''' properties and permission checks.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Form"

#Region "Form_Load"
    Public Sub Form_Load()

        Try

            ' 11 is the VB hourglass pointer and 0 the default one. Each busy section below sets
            ' and resets it the same way.
            Screen6.MousePointer = 11

            ajustaPropriedadesPadrao(Me.Form)

            ' Column 2, the mapping column, gets the drop-down value list that
            ' subCarregarListaSagres fills.
            Me.trgAtoPessoalDePara.VListColumn = 2
            Me.trgAtoPessoalDePara.VListStyle = 17

            ' Loads the value list and the rows. The grid has no data until this runs.
            Call Limpa_form()

            Call supVoltaCampo(Me.trgAtoPessoalDePara)

            ' Focus starts on column 2 because column 1 only displays the GP code.
            Me.trgAtoPessoalDePara.ColumnIndex = 2

            Screen6.MousePointer = 0

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#End Region

#Region "Procedimentos Privados"

#Region "subCarregarListaSagres"

    ''' <summary>
    ''' Rebuilds the column 2 value list from every SOLLERIO_AtoPessoal row. Entry 1 is blank so a
    ''' mapping can be cleared, and the codes follow from entry 2, so three SOLLERIO rows give
    ''' entries 1 to 4.
    ''' </summary>
    Private Sub subCarregarListaSagres()

        Dim rstSOLLERIO_AtoPessoal As DAORecordset

        If supCreateRecordset("select * from SOLLERIO_AtoPessoal",
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                              glbPlataforma,
                              rstSOLLERIO_AtoPessoal) = True Then

            ' The list is reset before refilling. With no SOLLERIO codes it stays empty, without even
            ' the blank entry.
            Me.trgAtoPessoalDePara.VListCount = 0
            If rstSOLLERIO_AtoPessoal.RecordCount > 0 Then

                Dim intItem As Int16 = 0

                intItem += 1
                Me.trgAtoPessoalDePara.VListData(intItem) = ""
                Me.trgAtoPessoalDePara.VListText(intItem) = ""

                ' Rewinds to the first record before walking the set to EOF.
                rstSOLLERIO_AtoPessoal.MoveFirst()

                While Not rstSOLLERIO_AtoPessoal.EOF

                    intItem += 1

                    ' The data part is the bare code, the same form column 2 stores, while the
                    ' text joins code and description with " - ".
                    Me.trgAtoPessoalDePara.VListData(intItem) = CStr(rstSOLLERIO_AtoPessoal("cdAtoPessoal").Value)
                    Me.trgAtoPessoalDePara.VListText(intItem) = CStr(rstSOLLERIO_AtoPessoal("cdAtoPessoal").Value) & " - " & CStr(rstSOLLERIO_AtoPessoal("dsAtoPessoal").Value)

                    rstSOLLERIO_AtoPessoal.MoveNext()

                End While

            End If

        End If

    End Sub

#End Region

#Region "subCarregarLista"

    ''' <summary>
    ''' Reloads every ATOPESSOAL row with its mapping into LocAtoPessoalDePara and resizes the grid
    ''' to match, so any edits not yet saved are discarded.
    ''' </summary>
    Private Sub subCarregarLista()

        Dim stbAtoPessoalDePara As DAORecordset
        Dim intRows As Int16

        Dim sql As String

        ' Each ATOPESSOAL row appears once for every mapping row it has. Codes with no mapping
        ' still appear, with null SOLLERIO columns.
        sql = " SELECT ATOPESSOAL.CdAtoPessoal AS CdAtoPessoalGP, ATOPESSOAL.DsAtoPessoal AS DsAtoPessoalGP, SOLLERIO_AtoPessoal.CdAtoPessoal, SOLLERIO_AtoPessoal.DsAtoPessoal "
        sql &= "      FROM ATOPESSOAL "
        sql &= " LEFT JOIN SOLLERIO_AtoPessoal_GP ON SOLLERIO_AtoPessoal_GP.CdAtoPessoalGP = ATOPESSOAL.CdAtoPessoal "
        sql &= " LEFT JOIN SOLLERIO_AtoPessoal ON SOLLERIO_AtoPessoal.CdAtoPessoal = SOLLERIO_AtoPessoal_GP.CdAtoPessoal "
        sql &= "  ORDER BY CdAtoPessoalGP "

        If supCreateRecordset(sql, _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.Snapshot, _
                                glbPlataforma, _
                                stbAtoPessoalDePara) = True Then

            ' ReDim to RecordCount gives indexes 0 to RecordCount. Because intRows starts at 0 and
            ' is incremented before each use, 5 records fill indexes 1 to 5 and leave 0 empty.
            ReDim LocAtoPessoalDePara(stbAtoPessoalDePara.RecordCount)

            Do Until stbAtoPessoalDePara.EOF

                intRows += 1

                LocAtoPessoalDePara(intRows).cdAtoPessoalGP = CStr(stbAtoPessoalDePara("cdAtoPessoalGP").Value)
                LocAtoPessoalDePara(intRows).dsAtoPessoalGP = CStr(stbAtoPessoalDePara("dsAtoPessoalGP").Value)

                ' Unmapped rows, with a null or negative code, keep the fresh array's Nothing in
                ' both SOLLERIO fields. Nothing compares equal to an empty string, so Grava skips
                ' those rows.
                If Not IsNull(stbAtoPessoalDePara("cdAtoPessoal").Value) AndAlso Val(stbAtoPessoalDePara("cdAtoPessoal").Value) >= 0 Then

                    LocAtoPessoalDePara(intRows).cdAtoPessoal = CStr(stbAtoPessoalDePara("cdAtoPessoal").Value)
                    LocAtoPessoalDePara(intRows).dsAtoPessoal = CStr(stbAtoPessoalDePara("dsAtoPessoal").Value)

                End If

                stbAtoPessoalDePara.MoveNext()

            Loop

            stbAtoPessoalDePara.Close()

            Me.trgAtoPessoalDePara.Clear()

            ' Rows comes from UBound, which equals the number of records filled. Refresh then
            ' pulls the cells through the Fetch event.
            Me.trgAtoPessoalDePara.Rows = UBound(LocAtoPessoalDePara)
            Me.trgAtoPessoalDePara.RowIndex = 1
            Me.trgAtoPessoalDePara.Refresh(0)

            ' Delete is allowed only with the user's delete permission and at least one row in the
            ' grid.
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False) And Me.trgAtoPessoalDePara.Rows > 0
        End If

    End Sub

#End Region

#End Region

#Region "ButtonBar"

#Region "Limpa"

    ''' <summary>
    ''' Reloads both lists from the database, dropping unsaved edits, and puts focus back on the
    ''' mapping column.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Call Limpa_form()

            Screen6.MousePointer = 0

            Call supVoltaCampo(Me.trgAtoPessoalDePara)

            Me.trgAtoPessoalDePara.ColumnIndex = 2

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#End Region

#Region "Triangulo Ato Pessoal"

#Region "trgAtoPessoalDePara_Fetch"

    ''' <summary>
    ''' Supplies each cell from LocAtoPessoalDePara, using the grid row number as the array index.
    ''' Any other column leaves Value unchanged.
    ''' </summary>
    Public Sub trgAtoPessoalDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgAtoPessoalDePara.Fetch

        Try

            Select Case col

                Case 1
                    ' Column 1 shows the fixed GP code with its description. Column 2 holds only
                    ' the mapped SOLLERIO code.
                    Value = LocAtoPessoalDePara(Row).cdAtoPessoalGP & " - " & LocAtoPessoalDePara(Row).dsAtoPessoalGP

                Case 2
                    Value = LocAtoPessoalDePara(Row).cdAtoPessoal

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "trgAtoPessoalDePara_CellValidate"

    ''' <summary>
    ''' Writes an edited column 2 value into the array and checks it against SOLLERIO_AtoPessoal. An
    ''' empty value clears only the code, so Grava skips the row and the mapping is dropped on save.
    ''' </summary>
    Public Sub trgAtoPessoalDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgAtoPessoalDePara.CellValidate

        Dim rstSOLLERIO_AtoPessoal As DAORecordset

        Try

            LocAtoPessoalDePara(Row).cdAtoPessoal = Value

            If Value <> "" Then

                ' Save is enabled only once a non-empty code is entered, and only if the user may
                ' save.
                Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

                ' Val turns the text into a number before it goes into the SQL. So "12abc" queries
                ' code 12, and text with no leading digits queries 0.
                If Not supCreateRecordset("select * from SOLLERIO_AtoPessoal where cdAtoPessoal = " & CStr(Val(Value)), _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.Snapshot, _
                                          glbPlataforma, _
                                          rstSOLLERIO_AtoPessoal) Then
                    ' If the query itself fails, the method leaves without refreshing the grid.
                    Exit Sub
                End If

                ' A code not found in SOLLERIO_AtoPessoal shows a warning (48 is the exclamation
                ' style) and reloads the whole form. The reload discards every unsaved edit and
                ' disables save again.
                If rstSOLLERIO_AtoPessoal.EOF Then
                    Call supSMsgBox("Houve alteração no Ato de Pessoal, é necessário refazer a parametrização. (Código: " & Value & ")", 48)
                    Call Limpa_form()
                    Exit Sub
                End If

                ' The description is kept for the column 2 tooltip.
                LocAtoPessoalDePara(Row).dsAtoPessoal = CStr(rstSOLLERIO_AtoPessoal("dsAtoPessoal").Value)

            End If

            Me.trgAtoPessoalDePara.Refresh(0)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "trgAtoPessoalDePara_ButtonClick"

    ''' <summary>
    ''' Opens the lookup over SOLLERIO_AtoPessoal. The lookup call passes no table or columns, so
    ''' the globals set below are its input and must be set first. glbRetorno names the column whose
    ''' value comes back in glbItemSelect.
    ''' </summary>
    Public Sub trgAtoPessoalDePara_ButtonClick()

        Try

            Screen6.MousePointer = 11

            glbTituloConsulta = "Ato de Pessoal"
            glbNomeTabela = "SOLLERIO_AtoPessoal"
            glbCampo = "CdAtoPessoal DsAtoPessoal"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "10 40"
            glbRetorno = "CdAtoPessoal"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' Puts the chosen code into the current cell, and then a Tab keystroke moves off
                ' it.
                Call supTGItemSelect(Me.trgAtoPessoalDePara)
                Call modRotinas.SendKeys("{TAB}", False)
                ' Reset so the next lookup does not reuse this selection.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            Screen6.MousePointer = 0

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "trgGrupoDeEventoDePara_TitleButtonClick"


    ''' <summary>
    ''' Puts focus back on column 2, the only column meant for editing.
    ''' </summary>
    Private Sub trgTpRegPrevDePara_Click()

        Try

            Me.trgAtoPessoalDePara.ColumnIndex = 2

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
#End Region

#Region "Button"

#Region "Limpa"

    ''' <summary>
    ''' Save is disabled first. The value list is then loaded before the rows, whose loading ends by
    ''' refreshing the grid.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            Me.sbbButtonBar.Buttons("Grava").Enabled = False

            Call subCarregarListaSagres()

            Call subCarregarLista()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "Grava"

    ''' <summary>
    ''' Replaces the whole mapping table with the grid's content. Inside one transaction, all rows
    ''' of SOLLERIO_AtoPessoal_GP are deleted and each mapped row is inserted again, and then the
    ''' form is reloaded.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            Screen6.MousePointer = 11

            ' Without save authorization nothing is touched and the pointer is reset.
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            'Limpa a tabela De/Para de GP
            Call supBeginTrans()
            If Not supCreateRecordset("DELETE from SOLLERIO_AtoPessoal_GP", _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.Execute, _
                              glbPlataforma) Then
                Exit Sub
            End If

            ' Naoexiste is True when the code is found in SOLLERIO_AtoPessoal, and gravaRegistro is
            ' True when it is found in ATOPESSOAL. A row is inserted only when both are True.
            ' Otherwise its code is added to one or both warning lists.
            Dim Naoexiste As Boolean
            Dim gravaRegistro As Boolean

            Dim LocLinha As Int16
            Dim LocMsgAtoPessoalSagres As String
            Dim LocMsgAtoPessoalGP As String

            ' Walks indexes 1 to UBound, the same rows subCarregarLista filled. The text codes are
            ' converted to Integer when passed to the two existence checks.
            For LocLinha = 1 To UBound(LocAtoPessoalDePara) Step 1

                'Se existir algum De/Para efetuado
                If LocAtoPessoalDePara(LocLinha).cdAtoPessoal <> "" Then

                    'verifica se o cod de Pessoal existe no Sagres
                    Naoexiste = funExisteAtoPessoalSagres(LocAtoPessoalDePara(LocLinha).cdAtoPessoal)

                    'verifica se o cod de Pessoal existe no GP (ATOPESSOAL)
                    gravaRegistro = funExisteAtoPessoalGP(LocAtoPessoalDePara(LocLinha).cdAtoPessoalGP)

                    'Não Existe
                    If Not Naoexiste Then
                        ' Codes are collected with a trailing ", " that is trimmed before display.
                        LocMsgAtoPessoalSagres = LocMsgAtoPessoalSagres & LocAtoPessoalDePara(LocLinha).cdAtoPessoal & ", "
                    End If

                    'Não Existe
                    If Not gravaRegistro Then
                        LocMsgAtoPessoalGP = LocMsgAtoPessoalGP & LocAtoPessoalDePara(LocLinha).cdAtoPessoalGP & ", "
                    End If

                    'Existe em ambos
                    If Naoexiste And gravaRegistro Then

                        Dim strSQL As String

                        'Grava no Sqlserver
                        strSQL = "INSERT INTO SOLLERIO_AtoPessoal_GP ("
                        strSQL &= "cdAtoPessoalGP,"
                        strSQL &= "cdAtoPessoal)"
                        strSQL &= "Values ("
                        ' Both codes are written unquoted as numbers. GP code 5 mapped to 12 gives
                        ' "INSERT INTO SOLLERIO_AtoPessoal_GP (cdAtoPessoalGP,cdAtoPessoal)Values
                        ' (5,12)".
                        strSQL &= LocAtoPessoalDePara(LocLinha).cdAtoPessoalGP & ","
                        strSQL &= LocAtoPessoalDePara(LocLinha).cdAtoPessoal & ")"

                        If Not supCreateRecordset(strSQL, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.Execute, _
                                          glbPlataforma) Then
                            Exit Sub
                        End If

                    End If

                End If

            Next LocLinha

            ' The commit comes only after every insert has succeeded, so the delete and the
            ' inserts take effect together.
            Call supCommitTrans()

            'Msg de erro dos itens que não estão mais GP
            If LocMsgAtoPessoalGP <> "" Then
                ' Mid drops the trailing ", ". For example, "3, 7, " has length 6, so its first 4
                ' characters give "3, 7".
                Call supSMsgBox("Houve alteração no Tipo do Ato Legal, é necessário refazer a parametrização. (Código: " & Mid(LocMsgAtoPessoalGP, 1, (Len(LocMsgAtoPessoalGP) - 2)) & ")", 48)
            End If

            'Msg de erro dos itens que não estão mais Sagres
            If LocMsgAtoPessoalSagres <> "" Then
                Call supSMsgBox("Houve alteração no Ato de Pessoal, é necessário refazer a parametrização. (Código: " & Mid(LocMsgAtoPessoalSagres, 1, (Len(LocMsgAtoPessoalSagres) - 2)) & ")", 48)
            End If

            ' Reloading shows what was actually saved, and rows skipped for missing codes appear
            ' unmapped.
            Call sbbButtonBar_Limpa()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = 0

        End Try

    End Sub

#End Region

#Region "Exclui"

    ''' <summary>
    ''' Deletes every mapping after a Yes to the confirmation. 36 is the Yes/No buttons with the
    ''' question icon.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            If supFMsgBox("Confirma a exclusão?", 36, 0) = vbYes Then

                Screen6.MousePointer = 11

                If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
                    Screen6.MousePointer = 0
                    Exit Sub
                End If

                Call supBeginTrans()
                'Limpa a tabela De/Para de GP
                If Not supCreateRecordset("DELETE FROM SOLLERIO_AtoPessoal_GP ", _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.Execute, _
                              glbPlataforma) Then
                    ' On failure the delete is undone and the grid is reloaded from the unchanged
                    ' table.
                    Call supRollback()
                    Call subCarregarLista()
                End If
                Call supCommitTrans()

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = 0

        End Try

    End Sub

#End Region


#End Region

#Region "Funções"

    ''' <summary>
    ''' Reports whether the code exists in SOLLERIO_AtoPessoal. The result is read from glbSnapShot,
    ''' where supCreateRecordset leaves it when no recordset is passed. A failed query returns the
    ''' default False.
    ''' </summary>
    Private Function funExisteAtoPessoalSagres(ByVal parCdAtoPessoal As Integer) As Boolean

        If supCreateRecordset("SELECT cdAtoPessoal FROM SOLLERIO_AtoPessoal WHERE cdAtoPessoal = " & parCdAtoPessoal, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.Snapshot, _
                              glbPlataforma) = True Then

            funExisteAtoPessoalSagres = Not glbSnapShot.EOF

        End If

    End Function

    ''' <summary>
    ''' Same check against ATOPESSOAL, except that here glbSnapShot is closed after reading.
    ''' </summary>
    Private Function funExisteAtoPessoalGP(ByVal parCdAtoPessoal As Integer) As Boolean
        If supCreateRecordset("SELECT cdAtoPessoal FROM ATOPESSOAL WHERE cdAtoPessoal = " & parCdAtoPessoal, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.Snapshot, _
                              glbPlataforma) = True Then

            funExisteAtoPessoalGP = Not glbSnapShot.EOF
            glbSnapShot.Close()
        End If
    End Function
#End Region

#End Region

#Region "trgGrupoDeEventoDePara_FetchToolTip"

    ''' <summary>
    ''' Gives a description as the tooltip: the GP one for column 1 and the mapped SOLLERIO one for
    ''' column 2.
    ''' </summary>
    Public Sub trgAtoPessoalDePara_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String)

        Try

            Select Case col

                Case 1
                    Value = LocAtoPessoalDePara(Row).dsAtoPessoalGP

                Case 2
                    Value = LocAtoPessoalDePara(Row).dsAtoPessoal

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' One grid row: the GP code and description from ATOPESSOAL, and the mapped SOLLERIO code and
    ''' description, all kept as text.
    ''' </summary>
    Friend Structure typAtoPessoalDePara
        Public cdAtoPessoalGP As String
        Public dsAtoPessoalGP As String
        Public cdAtoPessoal As String
        Public dsAtoPessoal As String
    End Structure

End Class
