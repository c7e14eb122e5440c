' Edits a base list of salary items and three classification lists. The base list is held in an
' in-memory array and drawn by an unbound grid. That grid pulls each cell from LocTabelaBase
' through Fetch, and its CellValidate writes accepted edits back into the array. Each of the other
' three grids is wrapped by a clsGridData whose validation checks duplicates in its own list,
' checks that the item exists and checks that it is absent from the other two lists, then fills in
' the description. Saving runs as one transaction: it empties and rewrites DORVOLIXVerbas from the
' array, hands queued deletions and the three lists to a shared clsDORVOLIXTipoVerbaBLL, and
' reloads the grids after the commit.
Option Strict Off
Option Explicit On


Imports SUControls
Imports SULibrary
Imports GPVERSAO.modGPLIB
Imports VBLibrary
Imports GP.BLL

''' <summary>
''' Maintains the contribution-salary item list (tgrBase, stored in DORVOLIXVerbas) and three lists
''' classifying items as charges, retirement complements or pension-of-retirement complements. An
''' item may appear in at most one of the three lists.
''' </summary>
Public Class frmDORVOLIXVerbas
    Inherits frmBase

    ''' <summary>
    ''' The three wrappers start as Nothing and are only created by the subInicializaGrid methods.
    ''' Because they are declared WithEvents, assigning a new instance there is what connects the
    ''' ClickButton and ValidateCell handlers below.
    ''' </summary>
    Private WithEvents glfGridEncargos As clsGridData
    Private WithEvents glfGriCompAposentadoria As clsGridData
    Private WithEvents glfGriCompPensaoAposentadoria As clsGridData

    ''' <summary>
    ''' Backing store for the base grid, indexed from 1 so that grid row n reads LocTabelaBase(n).
    ''' Slot 0 stays unused, and UBound equals the number of rows shown. campo1 holds the item code,
    ''' campo2 its description and campo3 the "S"/"N" salary flag.
    ''' </summary>
    Dim LocTabelaBase() As typQualquer
    ''' <summary>
    ''' Form-level Short counter shared by the For loops in the save routine, in row removal and in
    ''' base-cell validation.
    ''' </summary>
    Dim x As Short
    ''' <summary>
    ''' Dirty flag for the base grid: 0 after a reset or a save, -1 once a base cell is validated.
    ''' Only base-grid edits set it; the three container grids enable Grava without touching it.
    ''' </summary>
    Dim locControleAbandona As Short
    ''' <summary>
    ''' Remembers where focus left the base grid so tgrBase_Enter can choose the landing row.
    ''' Leitura sets it to 100 and tgrBase_Leave sets it to the current row.
    ''' </summary>
    Dim locVolta As Short

    ''' <summary>
    ''' Backing fields for the lazily created properties below. Each getter creates its object on
    ''' first read, and each setter lets another instance replace it.
    ''' </summary>
    Private glfParametros_lazy As clsContainer
    Private glfTipoVerbaBLL_lazy As clsDORVOLIXTipoVerbaBLL
    Private glfVerbaBLL_lazy As clsVerbaBLL

    Private Property glfParametros As clsContainer
        Get
            If glfParametros_lazy Is Nothing Then
                glfParametros_lazy = New clsContainer
            End If
            Return glfParametros_lazy
        End Get
        Set(ByVal value As clsContainer)
            glfParametros_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' One shared instance is used for loading, validating, queuing deleted IDs and saving. The IDs
    ''' passed to AddIDExcluido are therefore held by the same object whose Exclui runs at save
    ''' time.
    ''' </summary>
    Private Property glfTipoVerbaBLL As clsDORVOLIXTipoVerbaBLL
        Get
            If glfTipoVerbaBLL_lazy Is Nothing Then
                glfTipoVerbaBLL_lazy = New clsDORVOLIXTipoVerbaBLL
            End If
            Return glfTipoVerbaBLL_lazy
        End Get
        Set(ByVal value As clsDORVOLIXTipoVerbaBLL)
            glfTipoVerbaBLL_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Used only to confirm that a typed item code exists and, when it does not, to supply the
    ''' error text shown to the user.
    ''' </summary>
    Private Property glfVerbaBLL As clsVerbaBLL
        Get
            If glfVerbaBLL_lazy Is Nothing Then
                glfVerbaBLL_lazy = New clsVerbaBLL
            End If
            Return glfVerbaBLL_lazy
        End Get
        Set(ByVal value As clsVerbaBLL)
            glfVerbaBLL_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Runs when the form is asked to close. With no pending base-grid edits it disables the save
    ''' button; errors go to the common handler.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            If locControleAbandona = 0 Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup button on the pension-complement grid. Only column 1, the code, opens the search. The
    ''' row container is first aligned to the grid's current row so the chosen code lands on the
    ''' right record.
    ''' </summary>
    Private Sub glfGriCompPensaoAposentadoria_ButtonClick(ByVal ColumnName As String) Handles glfGriCompPensaoAposentadoria.ClickButton

        Try

            glfGriCompPensaoAposentadoria.Dados.Index = trgPensaoAposentadoria.RowIndex

            Select Case trgPensaoAposentadoria.ColumnIndex
                Case 1
                    ' The shared lookup reads its settings from globals. Here it always uses the
                    ' ODBC connection, offers items of categories P, V and F sorted by
                    ' description, and returns cdVerba in glbItemSelect.
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Verba"
                    glbNomeTabela = "Verba"
                    glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
                    glbNomeColunas = "[Código][Descrição][Categoria]"
                    glbTamanhoColunas = "10 40 10"
                    glbRetorno = "cdVerba"
                    glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria in ('P','V','F')"
                    glbSQL = glbSQL & " ORDER BY dsverba"
                    supConsultaTabela("", Nothing)

                    ' An empty glbItemSelect means nothing was picked. On a pick, the code goes
                    ' into the active cell, saving is enabled and a Tab keystroke moves on. The
                    ' global is then cleared so the next check does not see this selection again.
                    If glbItemSelect <> "" Then
                        glfGriCompPensaoAposentadoria.PreencheCelulaAtiva(CStr(glbItemSelect))
                        sbbButtonBar.ButtonEnabled("Grava") = True
                        Call SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as the pension-complement grid, bound to the retirement-complement wrapper and
    ''' its grid control.
    ''' </summary>
    Private Sub glfGriCompAposentadoria_ButtonClick(ByVal ColumnName As String) Handles glfGriCompAposentadoria.ClickButton

        Try

            glfGriCompAposentadoria.Dados.Index = trgAposentadoria.RowIndex

            Select Case trgAposentadoria.ColumnIndex
                Case 1
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Verba"
                    glbNomeTabela = "Verba"
                    glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
                    glbNomeColunas = "[Código][Descrição][Categoria]"
                    glbTamanhoColunas = "10 40 10"
                    glbRetorno = "cdVerba"
                    glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria in ('P','V','F')"
                    glbSQL = glbSQL & " ORDER BY dsverba"
                    supConsultaTabela("", Nothing)

                    If glbItemSelect <> "" Then
                        glfGriCompAposentadoria.PreencheCelulaAtiva(CStr(glbItemSelect))
                        sbbButtonBar.ButtonEnabled("Grava") = True
                        Call SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup again, bound to the charges wrapper and its grid control.
    ''' </summary>
    Private Sub glfGridEncargos_ButtonClick(ByVal ColumnName As String) Handles glfGridEncargos.ClickButton

        Try

            glfGridEncargos.Dados.Index = trgEncargos.RowIndex

            Select Case trgEncargos.ColumnIndex
                Case 1
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Verba"
                    glbNomeTabela = "Verba"
                    glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
                    glbNomeColunas = "[Código][Descrição][Categoria]"
                    glbTamanhoColunas = "10 40 10"
                    glbRetorno = "cdVerba"
                    glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria in ('P','V','F')"
                    glbSQL = glbSQL & " ORDER BY dsverba"
                    supConsultaTabela("", Nothing)

                    If glbItemSelect <> "" Then
                        glfGridEncargos.PreencheCelulaAtiva(CStr(glbItemSelect))
                        sbbButtonBar.ButtonEnabled("Grava") = True
                        Call SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks whether parcdVerba already appears in the list of the given type, ignoring the row
    ''' being edited. The chosen grid's data is copied into a local container and walked with a
    ''' 1-based counter that is compared with the Row that ValidateCell passes. Example: with codes
    ''' 10 and 20, validating row 1 as 10 gives False because row 1 itself is skipped, while
    ''' validating row 2 as 10 gives True. A type matching none of the three branches leaves the
    ''' container empty and returns False.
    ''' </summary>
    Private Function EhVerbaInformada(ByVal parcdVerba As Integer, ByVal parRowAtual As Short, ByVal parTpTipoVerbaTC As Short) As Boolean

        Dim lfClsContainerData As New clsContainer

        If glfTipoVerbaBLL.TP_ENCARGOS = parTpTipoVerbaTC Then
            lfClsContainerData.LoadFromContainer(glfGridEncargos.Dados, "", False)
        ElseIf glfTipoVerbaBLL.TP_COMP_APOSENTADORIA = parTpTipoVerbaTC Then
            lfClsContainerData.LoadFromContainer(glfGriCompAposentadoria.Dados, "", False)
        ElseIf glfTipoVerbaBLL.TP_COMP_PENSAO_APOSENTADORIA = parTpTipoVerbaTC Then
            lfClsContainerData.LoadFromContainer(glfGriCompPensaoAposentadoria.Dados, "", False)
        End If

        lfClsContainerData.MoveFirst()
        Dim lfRowCont As Short = 1
        EhVerbaInformada = False
        Do While Not lfClsContainerData.EOF

            If lfRowCont <> parRowAtual Then
                If lfClsContainerData.Fields("CD_VERBA").AsInteger = parcdVerba Then
                    EhVerbaInformada = True
                    Exit Function
                End If
            End If

            lfRowCont = lfRowCont + 1
            lfClsContainerData.MoveNext()
        Loop

    End Function

    ''' <summary>
    ''' Returns a one-row container with EHVALIDA 1 and an empty MSG when the code is in neither the
    ''' retirement-complement list nor the pension-complement list. Otherwise it returns EHVALIDA 0
    ''' and a message naming the first list where the code was found. The lists are checked in that
    ''' order, so a code in both reports the retirement one.
    ''' </summary>
    Private Function EhVerbaValidaEncargo(ByVal parcdVerba As Short) As clsContainer

        Dim lfClassRetorno As New clsContainer
        Dim lfClassCompAposen As New clsContainer
        Dim lfClassCompPensaoAposen As New clsContainer

        lfClassRetorno.Insert()
        lfClassRetorno.Fields("EHVALIDA").AsInteger = 1
        lfClassRetorno.Fields("MSG").AsString = ""

        lfClassCompAposen.LoadFromContainer(glfGriCompAposentadoria.Dados, "", False)
        lfClassCompAposen.MoveFirst()
        Do While Not lfClassCompAposen.EOF
            If lfClassCompAposen.Fields("CD_VERBA").AsInteger = parcdVerba Then
                lfClassRetorno.Fields("EHVALIDA").AsInteger = 0
                lfClassRetorno.Fields("MSG").AsString = "Verba parametrizada como complemento aponsentadoria."
                Return lfClassRetorno
            End If
            lfClassCompAposen.MoveNext()
        Loop

        lfClassCompPensaoAposen.LoadFromContainer(glfGriCompPensaoAposentadoria.Dados, "", False)
        lfClassCompPensaoAposen.MoveFirst()
        Do While Not lfClassCompPensaoAposen.EOF
            If lfClassCompPensaoAposen.Fields("CD_VERBA").AsInteger = parcdVerba Then
                lfClassRetorno.Fields("EHVALIDA").AsInteger = 0
                lfClassRetorno.Fields("MSG").AsString = "Verba parametrizada como complemento pensão aponsentadoria."
                Return lfClassRetorno
            End If
            lfClassCompPensaoAposen.MoveNext()
        Loop

        Return lfClassRetorno
    End Function

    ''' <summary>
    ''' Same contract as EhVerbaValidaEncargo, but it checks the charges list first and then the
    ''' pension-complement list.
    ''' </summary>
    Private Function EhVerbaValidaCompAposentadoria(ByVal parcdVerba As Short) As clsContainer

        Dim lfClassRetorno As New clsContainer
        Dim lfClassEncargo As New clsContainer
        Dim lfClassCompPensaoAposen As New clsContainer

        lfClassRetorno.Insert()
        lfClassRetorno.Fields("EHVALIDA").AsInteger = 1
        lfClassRetorno.Fields("MSG").AsString = ""

        lfClassEncargo.LoadFromContainer(glfGridEncargos.Dados, "", False)
        lfClassEncargo.MoveFirst()
        Do While Not lfClassEncargo.EOF
            If lfClassEncargo.Fields("CD_VERBA").AsInteger = parcdVerba Then
                lfClassRetorno.Fields("EHVALIDA").AsInteger = 0
                lfClassRetorno.Fields("MSG").AsString = "Verba parametrizada como encargo."
                Return lfClassRetorno
            End If
            lfClassEncargo.MoveNext()
        Loop

        lfClassCompPensaoAposen.LoadFromContainer(glfGriCompPensaoAposentadoria.Dados, "", False)
        lfClassCompPensaoAposen.MoveFirst()
        Do While Not lfClassCompPensaoAposen.EOF
            If lfClassCompPensaoAposen.Fields("CD_VERBA").AsInteger = parcdVerba Then
                lfClassRetorno.Fields("EHVALIDA").AsInteger = 0
                lfClassRetorno.Fields("MSG").AsString = "Verba parametrizada como complemento pensão aponsentadoria."
                Return lfClassRetorno
            End If
            lfClassCompPensaoAposen.MoveNext()
        Loop

        Return lfClassRetorno
    End Function

    ''' <summary>
    ''' Same contract as EhVerbaValidaEncargo, but it checks the charges list first and then the
    ''' retirement-complement list.
    ''' </summary>
    Private Function EhVerbaValidaCompPensaoAposentadoria(ByVal parcdVerba As Short) As clsContainer

        Dim lfClassRetorno As New clsContainer
        Dim lfClassEncargo As New clsContainer
        Dim lfClassCompAposen As New clsContainer

        lfClassRetorno.Insert()
        lfClassRetorno.Fields("EHVALIDA").AsInteger = 1
        lfClassRetorno.Fields("MSG").AsString = ""

        lfClassEncargo.LoadFromContainer(glfGridEncargos.Dados, "", False)
        lfClassEncargo.MoveFirst()
        Do While Not lfClassEncargo.EOF
            If lfClassEncargo.Fields("CD_VERBA").AsInteger = parcdVerba Then
                lfClassRetorno.Fields("EHVALIDA").AsInteger = 0
                lfClassRetorno.Fields("MSG").AsString = "Verba parametrizada como encargo."
                Return lfClassRetorno
            End If
            lfClassEncargo.MoveNext()
        Loop

        lfClassCompAposen.LoadFromContainer(glfGriCompAposentadoria.Dados, "", False)
        lfClassCompAposen.MoveFirst()
        Do While Not lfClassCompAposen.EOF
            If lfClassCompAposen.Fields("CD_VERBA").AsInteger = parcdVerba Then
                lfClassRetorno.Fields("EHVALIDA").AsInteger = 0
                lfClassRetorno.Fields("MSG").AsString = "Verba parametrizada como complemento aponsentadoria."
                Return lfClassRetorno
            End If
            lfClassCompAposen.MoveNext()
        Loop

        Return lfClassRetorno
    End Function

    ''' <summary>
    ''' Validates a code typed or picked in the pension-complement grid. The cross-list result is
    ''' computed first but reported last. A duplicate in this list wins, then an unknown code (with
    ''' the message from clsVerbaBLL), then membership in another list. Any refusal sets Cancel and
    ''' leaves before Atualiza; on success the read-only DsVerba cell is filled from ObtemDsVerba.
    ''' </summary>
    Private Sub glfGriCompPensaoAposentadoria_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGriCompPensaoAposentadoria.ValidateCell

        Dim lfClassVerbaEh As clsContainer

        Try
            ' Positions the container on the validated row so that FieldByName("DsVerba") writes
            ' to that record.
            glfGriCompPensaoAposentadoria.Dados.Index = Row

            Select Case ColumnName
                Case "CD_VERBA"

                    lfClassVerbaEh = EhVerbaValidaCompPensaoAposentadoria(CShort(Value))

                    If EhVerbaInformada(CInt(Value), CShort(Row), glfTipoVerbaBLL.TP_COMP_PENSAO_APOSENTADORIA) = True Then
                        supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    If Not glfVerbaBLL.Obtem(CShort(Value)) Then
                        supSMsgBox(glfVerbaBLL.ObtemErro, vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        If lfClassVerbaEh.Fields("EHVALIDA").AsInteger = 0 Then
                            supSMsgBox(lfClassVerbaEh.Fields("MSG").AsString, vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        Else
                            glfTipoVerbaBLL.ObtemDsVerba(CShort(Value))
                            glfGriCompPensaoAposentadoria.Dados.FieldByName("DsVerba").AsString = glfTipoVerbaBLL.DsVerba
                        End If
                    End If
            End Select

            ' Refreshes the grid from the container. This is reached for any column whenever no
            ' check refused the value.
            glfGriCompPensaoAposentadoria.Atualiza()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same checks and precedence for the retirement-complement grid, with
    ''' EhVerbaValidaCompAposentadoria supplying the cross-list test.
    ''' </summary>
    Private Sub glfGriCompAposentadoria_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGriCompAposentadoria.ValidateCell

        Dim lfClassVerbaEh As clsContainer

        Try
            glfGriCompAposentadoria.Dados.Index = Row

            Select Case ColumnName
                Case "CD_VERBA"

                    lfClassVerbaEh = EhVerbaValidaCompAposentadoria(CShort(Value))

                    If EhVerbaInformada(CInt(Value), CShort(Row), glfTipoVerbaBLL.TP_COMP_APOSENTADORIA) = True Then
                        supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    If Not glfVerbaBLL.Obtem(CShort(Value)) Then
                        supSMsgBox(glfVerbaBLL.ObtemErro, vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        If lfClassVerbaEh.Fields("EHVALIDA").AsInteger = 0 Then
                            supSMsgBox(lfClassVerbaEh.Fields("MSG").AsString, vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        Else
                            glfTipoVerbaBLL.ObtemDsVerba(CShort(Value))
                            glfGriCompAposentadoria.Dados.FieldByName("DsVerba").AsString = glfTipoVerbaBLL.DsVerba
                        End If
                    End If
            End Select

            glfGriCompAposentadoria.Atualiza()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same checks and precedence for the charges grid, with EhVerbaValidaEncargo supplying the
    ''' cross-list test.
    ''' </summary>
    Private Sub glfGridEncargos_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridEncargos.ValidateCell

        Dim lfClassVerbaEh As clsContainer

        Try
            glfGridEncargos.Dados.Index = Row

            Select Case ColumnName
                Case "CD_VERBA"

                    lfClassVerbaEh = EhVerbaValidaEncargo(CShort(Value))

                    If EhVerbaInformada(CInt(Value), CShort(Row), glfTipoVerbaBLL.TP_ENCARGOS) = True Then
                        supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    If Not glfVerbaBLL.Obtem(CShort(Value)) Then
                        supSMsgBox(glfVerbaBLL.ObtemErro, vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        If lfClassVerbaEh.Fields("EHVALIDA").AsInteger = 0 Then
                            supSMsgBox(lfClassVerbaEh.Fields("MSG").AsString, vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        Else
                            glfTipoVerbaBLL.ObtemDsVerba(CShort(Value))
                            glfGridEncargos.Dados.FieldByName("DsVerba").AsString = glfTipoVerbaBLL.DsVerba
                        End If
                    End If
            End Select

            glfGridEncargos.Atualiza()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus to the grid on the newly selected tab: 0 is the base list, 1 charges, 2
    ''' retirement complements and 3 pension complements.
    ''' </summary>
    Private Sub ocxTab_Click(ByRef PreviousTab As Short) Handles ocxTab.Click
        Try
            Select Case ocxTab.Tab
                Case 0 : Call supVoltaCampo(tgrBase)
                Case 1 : Call supVoltaCampo(trgEncargos)
                Case 2 : Call supVoltaCampo(trgAposentadoria)
                Case 3 : Call supVoltaCampo(trgPensaoAposentadoria)
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the BLL's Exclui, which runs during save before the three lists are written. It
    ''' returns success as a Boolean so the caller can roll back.
    ''' </summary>
    Private Function Excluir() As Boolean

        Excluir = True

        If Not glfTipoVerbaBLL.Exclui() Then
            Return False
        End If

        Return Excluir
    End Function

    ''' <summary>
    ''' Writes the charges grid's rows through the BLL, tagged with TP_ENCARGOS. A False result
    ''' makes the save roll back.
    ''' </summary>
    Private Function GravarEncargo() As Boolean

        GravarEncargo = True

        If Not glfTipoVerbaBLL.Grava(glfGridEncargos.Dados, glfTipoVerbaBLL.TP_ENCARGOS) Then
            Return False
        End If

        Return GravarEncargo
    End Function

    ''' <summary>
    ''' Deletes a grid's only row when its CD_VERBA is 0, so that blank row is not handed to Grava.
    ''' A zero-code row among several rows is left in place.
    ''' </summary>
    Private Sub LimpaRegistros()

        If glfGriCompAposentadoria.Dados.Count = 1 And glfGriCompAposentadoria.Dados.Fields("CD_VERBA").AsInteger = 0 Then
            glfGriCompAposentadoria.Dados.Delete()
        End If

        If glfGridEncargos.Dados.Count = 1 And glfGridEncargos.Dados.Fields("CD_VERBA").AsInteger = 0 Then
            glfGridEncargos.Dados.Delete()
        End If

        If glfGriCompPensaoAposentadoria.Dados.Count = 1 And glfGriCompPensaoAposentadoria.Dados.Fields("CD_VERBA").AsInteger = 0 Then
            glfGriCompPensaoAposentadoria.Dados.Delete()
        End If

    End Sub

    ''' <summary>
    ''' Writes the pension-complement rows through the BLL, tagged with
    ''' TP_COMP_PENSAO_APOSENTADORIA. A False result makes the save roll back.
    ''' </summary>
    Private Function GravarCompPensaoAposentadoria() As Boolean

        GravarCompPensaoAposentadoria = True

        If Not glfTipoVerbaBLL.Grava(glfGriCompPensaoAposentadoria.Dados, glfTipoVerbaBLL.TP_COMP_PENSAO_APOSENTADORIA) Then
            Return False
        End If

        Return GravarCompPensaoAposentadoria
    End Function

    ''' <summary>
    ''' Writes the retirement-complement rows through the BLL, tagged with TP_COMP_APOSENTADORIA. A
    ''' False result makes the save roll back.
    ''' </summary>
    Private Function GravarCompAposentadoria() As Boolean

        GravarCompAposentadoria = True

        If Not glfTipoVerbaBLL.Grava(glfGriCompAposentadoria.Dados, glfTipoVerbaBLL.TP_COMP_APOSENTADORIA) Then
            Return False
        End If

        Return GravarCompAposentadoria
    End Function


    ''' <summary>
    ''' Save handler. It refuses when there is nothing to save and checks permission before opening
    ''' a transaction. Inside one transaction it empties DORVOLIXVerbas and rewrites it from
    ''' LocTabelaBase, removes the queued IDs and writes the three lists. A failure in the inserts
    ''' or the BLL steps rolls back and jumps to Volta; on success the three grids are reloaded from
    ''' the BLL.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Runtime errors anywhere below go to the common handler at Erro_Geral.
        On Error GoTo Erro_Geral

        ' Column 2 holds the description looked up for the code, so a single row with no
        ' description means no item was entered.
        If (tgrBase.Rows = 1 And tgrBase.ColumnText(2) = "") Then
            supSMsgBox("Verbas devem ser Informadas!", vbExclamation + vbOKOnly) : supVoltaCampo(tgrBase) : Exit Sub
        End If

        ' Leaves before the transaction begins, so nothing is written when the user lacks the
        ' right.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supBeginTrans()

        ' The whole table is emptied and rebuilt from the array, so rows removed in the grid
        ' disappear simply by not being inserted again.
        glbSQL = "DELETE from DORVOLIXVerbas"

        ' A failed delete goes to Trata_Erro, where supVerificaErro chooses between retrying,
        ' clearing the form or giving up.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        ' Walks the slots from 1. The first slot with an empty code ends the loop, so a trailing
        ' blank row is never inserted, and any rows after a blank one are skipped as well.
        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaBase, 1)

            If LocTabelaBase(x).campo1 = "" Then Exit For
            ' Example: campo1 "15" with campo3 "S" builds INSERT INTO DORVOLIXVerbas (CdVerba,
            ' inSalario) VALUES (15,-1). Val turns the text into a number, and any flag other than
            ' "S" after trimming stores 0.
            glbSQL = "INSERT INTO DORVOLIXVerbas ("
            glbSQL = glbSQL & "CdVerba, inSalario) VALUES ("
            glbSQL = glbSQL & Val(LocTabelaBase(x).campo1) & ","

            If Trim(LocTabelaBase(x).campo3) = "S" Then
                glbSQL = glbSQL & -1
            Else
                glbSQL = glbSQL & 0
            End If
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                GoTo Volta
            End If
        Next

        ' Must run before the BLL writes so that a grid's lone row with code 0 is not saved.
        LimpaRegistros()

        ' Order inside the transaction: queued deletions first, then charges, retirement
        ' complements and pension complements. The first failure rolls everything back, including
        ' the rewritten base table.
        If Not Excluir() Then
            supRollback()
            GoTo Volta
        End If

        If Not GravarEncargo() Then
            supRollback()
            GoTo Volta
        End If

        If Not GravarCompAposentadoria() Then
            supRollback()
            GoTo Volta
        End If

        If Not GravarCompPensaoAposentadoria() Then
            supRollback()
            GoTo Volta
        End If

        ' Reloading after the commit replaces each grid's contents with what the BLL now returns
        ' for its type.
        supCommitTrans()

        Call subInicializaCamposEncargos()
        Call subInicializaCamposCompAposentadoria()
        Call subInicializaCamposPensaoCompAposentadoria()

' Reached after success and after a rollback. DoEvents lets pending events run before the base
' grid's current row moves up by one. The dirty flag is cleared in both cases.
Volta:
        VB6Methods.DoEvents6()
        If tgrBase.RowIndex > 1 Then
            tgrBase.RowIndex -= 1
        End If

        locControleAbandona = 0

        Exit Sub

' Case 1 uses Resume to re-execute the statement that raised the error; case 2 clears the form.
Trata_Erro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me) : Exit Sub
            Case Else : Exit Sub
        End Select

Erro_Geral:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Reloads everything from the database. When saving is enabled and there are unsaved base-grid
    ''' edits, the user must confirm first, and answering No keeps the edits. Reload order is: reset
    ''' the array, read the base table, then refill the three grids, whose wrappers must already
    ''' exist.
    ''' </summary>
    Private Sub Limpa()

        If sbbButtonBar.ButtonEnabled("Grava") = True And locControleAbandona = -1 Then
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                Inicializacao_de_Campos()
                Call Leitura()
                Call subInicializaCamposEncargos()
                Call subInicializaCamposCompAposentadoria()
                Call subInicializaCamposPensaoCompAposentadoria()
            End If
        Else
            Inicializacao_de_Campos()
            Call Leitura()
            Call subInicializaCamposEncargos()
            Call subInicializaCamposCompAposentadoria()
            Call subInicializaCamposPensaoCompAposentadoria()
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            Limpa()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the base grid's current row by shifting later entries up one slot and shrinking the
    ''' array. Example: with four rows and row 2 current, slot 3 is copied into 2 and slot 4 into 3,
    ''' then the array is resized to UBound 3. When the last row goes, UBound drops to 0 and a fresh
    ''' row is appended so the grid never shows zero rows.
    ''' </summary>
    Private Sub excluilinha()

        ' A RowIndex of 0 means no row is selected, so nothing is removed.
        If tgrBase.RowIndex > 0 Then
            For x = tgrBase.RowIndex + 1 To tgrBase.Rows
                LocTabelaBase(x - 1).campo1 = LocTabelaBase(x).campo1
                LocTabelaBase(x - 1).campo2 = LocTabelaBase(x).campo2
                LocTabelaBase(x - 1).campo3 = LocTabelaBase(x).campo3
            Next x

            ReDim Preserve LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1) - 1)

            If VB6ArrayMethods.UBound6(LocTabelaBase, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrBase.Rows = VB6ArrayMethods.UBound6(LocTabelaBase, 1)
                tgrBase.Refresh(0)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Startup order matters. The base array is reset and read first. Each wrapper is then built by
    ''' subInicializaGrid before subInicializaCampos loads it, because the wrappers are Nothing
    ''' until they are built.
    ''' </summary>
    Private Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(Me)

            ' Turns on the lookup button in the code column; pressing it raises
            ' TgrBase_ButtonClick.
            tgrBase.ColumnButton(1) = True

            Call LimpaFormNovo(Me)

            Call Inicializacao_de_Campos()

            Call Leitura()
            Call subInicializaGridEncargos()
            Call subInicializaCamposEncargos()
            Call subInicializaGridCompAposentadoria()
            Call subInicializaCamposCompAposentadoria()
            Call subInicializaGridCompPensaoAposentadoria()
            Call subInicializaCamposPensaoCompAposentadoria()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the pension-complement container and loads the BLL's list for that type into it. The
    ''' grid is then rebuilt and redrawn from the new data.
    ''' </summary>
    Private Sub subInicializaCamposPensaoCompAposentadoria()

        glfGriCompPensaoAposentadoria.Dados.DeleteAll()

        glfGriCompPensaoAposentadoria.Dados.LoadFromContainer(glfTipoVerbaBLL.ObtemListaPorTipoVerba(glfTipoVerbaBLL.TP_COMP_PENSAO_APOSENTADORIA), "", False)
        glfGriCompPensaoAposentadoria.MontaGrid()
        glfGriCompPensaoAposentadoria.Atualiza()

    End Sub

    ''' <summary>
    ''' Same reload for the retirement-complement grid, using TP_COMP_APOSENTADORIA.
    ''' </summary>
    Private Sub subInicializaCamposCompAposentadoria()

        glfGriCompAposentadoria.Dados.DeleteAll()

        glfGriCompAposentadoria.Dados.LoadFromContainer(glfTipoVerbaBLL.ObtemListaPorTipoVerba(glfTipoVerbaBLL.TP_COMP_APOSENTADORIA), "", False)
        glfGriCompAposentadoria.MontaGrid()
        glfGriCompAposentadoria.Atualiza()
    End Sub

    ''' <summary>
    ''' Same reload for the charges grid, using TP_ENCARGOS.
    ''' </summary>
    Private Sub subInicializaCamposEncargos()

        glfGridEncargos.Dados.DeleteAll()

        glfGridEncargos.Dados.LoadFromContainer(glfTipoVerbaBLL.ObtemListaPorTipoVerba(glfTipoVerbaBLL.TP_ENCARGOS), "", False)
        glfGridEncargos.MontaGrid()
        glfGridEncargos.Atualiza()
    End Sub

    ''' <summary>
    ''' Builds the pension-complement grid from scratch. It clears the control, creates a new
    ''' wrapper (which rebinds the WithEvents handlers) and defines four columns. Only CD_VERBA is
    ''' editable. DsVerba is filled by validation, ID is read by the RowDelete handler to queue
    ''' removals, and Excluido is hidden.
    ''' </summary>
    Private Sub subInicializaGridCompPensaoAposentadoria()

        trgPensaoAposentadoria.Clear()

        glfGriCompPensaoAposentadoria = New clsGridData
        glfGriCompPensaoAposentadoria.ExcluirLinhaVaziaAoSair = True
        glfGriCompPensaoAposentadoria.Editavel = True
        glfGriCompPensaoAposentadoria.PermiteInserirRegistros = True
        glfGriCompPensaoAposentadoria.PermiteExcluirRegistros = True

        glfGriCompPensaoAposentadoria.Grid = trgPensaoAposentadoria
        glfGriCompPensaoAposentadoria.AdicionaColuna("CD_VERBA", enuGridColumnType.Inteiro, "Verbas")
        With glfGriCompPensaoAposentadoria.ColunaPorNome("CD_VERBA")
            .ExibirBotaoConsulta = True
            .Editavel = True
            .Visivel = True
            .Largura = 14
            ' The four-digit mask caps codes at 9999, which fits the Short range that CShort in
            ' the validation handlers requires.
            .Mascara = "####"
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Center
        End With

        glfGriCompPensaoAposentadoria.AdicionaColuna("DsVerba", enuGridColumnType.Texto, "Descrição")
        With glfGriCompPensaoAposentadoria.ColunaPorNome("DsVerba")
            .Editavel = False
            .Visivel = True
            .Largura = 40
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGriCompPensaoAposentadoria.AdicionaColuna("ID", enuGridColumnType.Inteiro, "")
        With glfGriCompPensaoAposentadoria.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With

        Call glfGriCompPensaoAposentadoria.AdicionaColuna("Excluido", enuGridColumnType.Logico, "")
        With glfGriCompPensaoAposentadoria.ColunaPorNome("Excluido")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With


        glfGriCompPensaoAposentadoria.MontaGrid()
        glfGriCompPensaoAposentadoria.Atualiza()
    End Sub

    ''' <summary>
    ''' Same column layout as the pension-complement grid, bound to trgAposentadoria.
    ''' </summary>
    Private Sub subInicializaGridCompAposentadoria()

        trgAposentadoria.Clear()
        glfGriCompAposentadoria = New clsGridData
        glfGriCompAposentadoria.ExcluirLinhaVaziaAoSair = True
        glfGriCompAposentadoria.Editavel = True
        glfGriCompAposentadoria.PermiteInserirRegistros = True
        glfGriCompAposentadoria.PermiteExcluirRegistros = True

        glfGriCompAposentadoria.Grid = trgAposentadoria
        glfGriCompAposentadoria.AdicionaColuna("CD_VERBA", enuGridColumnType.Inteiro, "Verbas")
        With glfGriCompAposentadoria.ColunaPorNome("CD_VERBA")
            .ExibirBotaoConsulta = True
            .Editavel = True
            .Visivel = True
            .Largura = 14
            .Mascara = "####"
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Center
        End With

        glfGriCompAposentadoria.AdicionaColuna("DsVerba", enuGridColumnType.Texto, "Descrição")
        With glfGriCompAposentadoria.ColunaPorNome("DsVerba")
            .Editavel = False
            .Visivel = True
            .Largura = 40
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGriCompAposentadoria.AdicionaColuna("ID", enuGridColumnType.Inteiro, "")
        With glfGriCompAposentadoria.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With

        Call glfGriCompAposentadoria.AdicionaColuna("Excluido", enuGridColumnType.Logico, "")
        With glfGriCompAposentadoria.ColunaPorNome("Excluido")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With


        glfGriCompAposentadoria.MontaGrid()
        glfGriCompAposentadoria.Atualiza()
    End Sub

    ''' <summary>
    ''' Same column layout as the pension-complement grid, bound to trgEncargos.
    ''' </summary>
    Private Sub subInicializaGridEncargos()

        trgEncargos.Clear()

        glfGridEncargos = New clsGridData
        glfGridEncargos.ExcluirLinhaVaziaAoSair = True
        glfGridEncargos.Editavel = True
        glfGridEncargos.PermiteInserirRegistros = True
        glfGridEncargos.PermiteExcluirRegistros = True

        glfGridEncargos.Grid = trgEncargos
        glfGridEncargos.AdicionaColuna("CD_VERBA", enuGridColumnType.Inteiro, "Verbas")
        With glfGridEncargos.ColunaPorNome("CD_VERBA")
            .ExibirBotaoConsulta = True
            .Editavel = True
            .Visivel = True
            .Largura = 14
            .Mascara = "####"
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Center
        End With

        glfGridEncargos.AdicionaColuna("DsVerba", enuGridColumnType.Texto, "Descrição")
        With glfGridEncargos.ColunaPorNome("DsVerba")
            .Editavel = False
            .Visivel = True
            .Largura = 40
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGridEncargos.AdicionaColuna("ID", enuGridColumnType.Inteiro, "")
        With glfGridEncargos.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With

        Call glfGridEncargos.AdicionaColuna("Excluido", enuGridColumnType.Logico, "")
        With glfGridEncargos.ColunaPorNome("Excluido")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With

        glfGridEncargos.MontaGrid()
        glfGridEncargos.Atualiza()

    End Sub


    ''' <summary>
    ''' Closes the shared snapshot recordset on unload; any error from the close is swallowed.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        Try
            glbSnapShot.Close()

        Catch
        End Try


    End Sub

    ''' <summary>
    ''' Adds one slot at the end of the array and grows the grid to match, so the new row always
    ''' appears after the last one.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        'Incrementar tabela
        ReDim Preserve LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1) + 1)

        'Informar o numero de linhas a grid
        tgrBase.Rows = VB6ArrayMethods.UBound6(LocTabelaBase, 1)
        tgrBase.Refresh(0)

    End Sub

    ''' <summary>
    ''' Resets the array to just the unused slot 0, empties the grid and clears the dirty flag.
    ''' Leitura relies on this reset so its appends start at slot 1.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        locControleAbandona = 0
        ReDim LocTabelaBase(0)
        tgrBase.Rows = 0
        tgrBase.Clear()
        tgrBase.Refresh(0)

    End Sub
    ''' <summary>
    ''' Fills LocTabelaBase from DORVOLIXVerbas ordered by code, one entry per row starting at slot 1.
    ''' inSalario 0 becomes "N" and anything else "S". An empty table yields one blank row. If the
    ''' recordset cannot be opened, the method leaves without touching the array.
    ''' </summary>
    Private Sub Leitura()

        Dim locAA As DAORecordset

        glbSQL = "SELECT * FROM DORVOLIXVerbas ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, locAA) Then _
                Exit Sub

        If Not locAA.EOF Then

            Do While Not locAA.EOF

                ReDim Preserve LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1) + 1)

                LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1)).campo1 = locAA("cdVerba").Value
                LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1)).campo2 = Procuraverba(locAA("cdVerba").Value, " ")

                If locAA("inSalario").Value = 0 Then
                    LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1)).campo3 = "N"
                Else
                    LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1)).campo3 = "S"
                End If

                ' Growing Rows and moving RowIndex on each record keeps the grid in step with the
                ' array while it fills.
                tgrBase.Rows = VB6ArrayMethods.UBound6(LocTabelaBase, 1)
                tgrBase.RowIndex = VB6ArrayMethods.UBound6(LocTabelaBase, 1)

                locAA.MoveNext()

            Loop
            tgrBase.Rows = VB6ArrayMethods.UBound6(LocTabelaBase, 1)
            tgrBase.Refresh(0)

            supTGPosicionaUltimaLinha(tgrBase)

        Else

            Call IncluiNovaLinha()

            supTGPosicionaUltimaLinha(tgrBase)

        End If

        locAA.Close()

        ' With locVolta at 100, tgrBase_Enter takes neither branch unless the list has exactly 100
        ' rows. The first entry therefore keeps the position set by supTGPosicionaUltimaLinha.
        locVolta = 100

    End Sub

    Private Sub TgrBase_CellChange() Handles tgrBase.CellChange

        Try
            supTGCellChange(tgrBase)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 2 shows the looked-up description, so a click on it moves the cursor to the code
    ''' column.
    ''' </summary>
    Private Sub TgrBase_Click() Handles tgrBase.Click
        Try
            If tgrBase.ColumnIndex = 2 Then
                tgrBase.ColumnIndex = 1
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Lookup for the base grid's code column. Unlike the other grids, it offers categories P and D
    ''' sorted by code. It also picks the source by glbPlataforma: 1 uses the DAO database name, and
    ''' any other value uses the ODBC connection string.
    ''' </summary>
    Private Sub TgrBase_ButtonClick() Handles tgrBase.ButtonClick

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Consulta de Verba"
            glbNomeTabela = "Verba"
            glbTamanhoColunas = "7 47 9"
            glbCampo = "[cdVerba][dsVerba] [tpCategoria]"
            glbNomeColunas = "[Código] [Descrição] [Categoria]"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT cdVerba,dsVerba, tpCategoria FROM Verba " & _
            " Where tpCategoria IN('P','D') ORDER BY cdVerba"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            ' supTGItemSelect puts the chosen code into the current cell. The Tab keystroke and
            ' the clearing of glbItemSelect work as in the other lookups.
            If glbItemSelect <> "" Then
                supTGItemSelect(tgrBase)
                Call SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the help topic for the code column (1) and for the salary flag column (3).
    ''' </summary>
    Private Sub TgrBase_ColumnChange() Handles tgrBase.ColumnChange

        Try

            Select Case tgrBase.ColumnIndex
                Case 1 : tgrBase.HelpContextID = 538010
                Case 3 : tgrBase.HelpContextID = 538020
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Unbound-grid callback. The grid asks for each cell's text and gets it straight from
    ''' LocTabelaBase(Row), so Row must stay within 1 to UBound. Nothing is supplied while the grid
    ''' has no current row.
    ''' </summary>
    Private Sub TgrBase_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrBase.Fetch

        Try

            If tgrBase.RowIndex = 0 Then Exit Sub

            Select Case col
                Case 1 : Value = LocTabelaBase(Row).campo1
                Case 2 : Value = LocTabelaBase(Row).campo2
                Case 3 : Value = LocTabelaBase(Row).campo3
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Chooses where focus lands when the base grid is entered, using locVolta from the last Leave.
    ''' Example: with 3 rows, leaving from row 3 sets locVolta to 3. Re-entering then jumps to row 1
    ''' and its first editable column, and locVolta becomes 1.
    ''' </summary>
    Private Sub tgrBase_Enter() Handles tgrBase.Enter
        Try
            If locVolta = VB6ArrayMethods.UBound6(LocTabelaBase, 1) Then
                tgrBase.RowIndex = 1
                locVolta = 1
                tgrBase.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(tgrBase)
                Exit Sub
            End If

            ' A locVolta of 0 sends focus to the last row's last editable column.
            If Val(locVolta) = 0 Then
                tgrBase.RowIndex = VB6ArrayMethods.UBound6(LocTabelaBase, 1)
                ' Stores a Boolean comparison in a Short: -1 (True) when the list has one row, 0
                ' otherwise.
                locVolta = (1 = VB6ArrayMethods.UBound6(LocTabelaBase, 1))
                tgrBase.ColumnIndex = supTGRetornaUltimaColunaEditavel(tgrBase)
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' supTGKeyDown turns the keystroke into an action code. 800 focuses the Limpa button, 900 the
    ''' button bar, 1000 appends a row, 1100 removes the current row and 1200 opens the lookup.
    ''' </summary>
    Private Sub TgrBase_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBase.KeyDown
        Try
            Select Case supTGKeyDown(tgrBase, KeyCode, Shift)
                Case 800 : Call supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
                Case 900 : Call supVoltaCampo(sbbButtonBar)
                Case 1000 : IncluiNovaLinha()
                Case 1100 : excluilinha()
                Case 1200 : Call TgrBase_ButtonClick()
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Keeps the array in step when the grid inserts a row. The new slot is always added at the
    ''' end, whatever Row is.
    ''' </summary>
    Private Sub TgrBase_RowInsert(ByVal Row As Integer) Handles tgrBase.RowInsert

        Try
            Call IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' excluilinha removes the row at tgrBase.RowIndex; the Row argument is not used.
    ''' </summary>
    Private Sub TgrBase_RowDelete(ByVal Row As Integer) Handles tgrBase.RowDelete

        Try
            Call excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrBase_KeyPress(ByRef KeyAscii As Short) Handles tgrBase.KeyPress

        Try
            supTGKeyPress(tgrBase, KeyAscii)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Records the row only when the grid passes supValidaCampo, so a failed check leaves the
    ''' previous locVolta in place.
    ''' </summary>
    Private Sub tgrBase_Leave() Handles tgrBase.Leave

        Try
            If Not supValidaCampo(tgrBase) Then Exit Sub
            locVolta = tgrBase.RowIndex
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub tgrBase_RowChange() Handles tgrBase.RowChange

        Try
            Call supTGRowChange(tgrBase)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates a base-grid cell before it is kept in the array. Column 1 holds the code and
    ''' column 3 the salary flag. Any accepted change marks the form dirty and asks
    ''' supPermiteGravacao whether saving may be enabled.
    ''' </summary>
    Private Sub TgrBase_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBase.CellValidate


        Try

            If Not supValidaCampo(tgrBase) Then Exit Sub

            Select Case col

                Case 1


                    ' Clearing the code on any row before the last removes that row. On the last
                    ' row the empty code is simply stored, and it later ends the save loop.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(LocTabelaBase, 1) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub
                        End If
                    Else
                        ' Duplicates are compared by numeric value, so "010" typed against an
                        ' existing "10" is refused. The row being edited is skipped.
                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaBase, 1)
                            If Val(LocTabelaBase(x).campo1) = Val(Value) And Not x = Row Then
                                supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        'busca descricao
                        LocTabelaBase(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                        ' An empty result from Procuraverba is treated as an unknown code: campo2
                        ' stays empty and the edit is cancelled.
                        If LocTabelaBase(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                        tgrBase.Refresh(0)
                    End If

                    ' The raw text is stored, not the Val result; Grava applies Val when it builds
                    ' the INSERT.
                    LocTabelaBase(Row).campo1 = Value

                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    locControleAbandona = -1

                Case 3

                    ' Stored as typed; Grava trims it and treats only "S" as a set flag.
                    LocTabelaBase(Row).campo3 = Value

                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    locControleAbandona = -1

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When a charges row is removed, its ID is queued with AddIDExcluido on the shared BLL if it
    ''' is greater than zero. Exclui runs first during save; rows with ID 0 are dropped without
    ''' being queued.
    ''' </summary>
    Private Sub trgEncargos_RowDelete(ByVal Row As Integer) Handles trgEncargos.RowDelete
        Try
            glfGridEncargos.Dados.Index = Row
            If glfGridEncargos.Dados.FieldByName("ID").AsInteger > 0 Then
                glfTipoVerbaBLL.AddIDExcluido(glfGridEncargos.Dados.FieldByName("ID").AsInteger())
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same queuing for a removed retirement-complement row.
    ''' </summary>
    Private Sub trgAposentadoria_RowDelete(ByVal Row As Integer) Handles trgAposentadoria.RowDelete
        Try
            glfGriCompAposentadoria.Dados.Index = Row
            If glfGriCompAposentadoria.Dados.FieldByName("ID").AsInteger > 0 Then
                glfTipoVerbaBLL.AddIDExcluido(glfGriCompAposentadoria.Dados.FieldByName("ID").AsInteger())
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same queuing for a removed pension-complement row.
    ''' </summary>
    Private Sub trgPensaoAposentadoria_RowDelete(ByVal Row As Integer) Handles trgPensaoAposentadoria.RowDelete
        Try
            glfGriCompPensaoAposentadoria.Dados.Index = Row
            If glfGriCompPensaoAposentadoria.Dados.FieldByName("ID").AsInteger > 0 Then
                glfTipoVerbaBLL.AddIDExcluido(glfGriCompPensaoAposentadoria.Dados.FieldByName("ID").AsInteger())
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Tags the new row with this list's type in ID_DORVOLIX_TIPO_VERBA.
    ''' </summary>
    Private Sub trgAposentadoria_RowInsert(ByVal Row As Integer) Handles trgAposentadoria.RowInsert
        Try
            glfGriCompAposentadoria.Dados.Index = Row
            glfGriCompAposentadoria.Dados.Fields("ID_DORVOLIX_TIPO_VERBA").AsInteger = CInt(glfTipoVerbaBLL.TP_COMP_APOSENTADORIA)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the container to the new charges row and tags it with TP_ENCARGOS in
    ''' ID_DORVOLIX_TIPO_VERBA.
    ''' </summary>
    Private Sub trgEncargos_RowInsert(ByVal Row As Integer) Handles trgEncargos.RowInsert
        Try
            glfGridEncargos.Dados.Index = Row
            glfGridEncargos.Dados.Fields("ID_DORVOLIX_TIPO_VERBA").AsInteger = CInt(glfTipoVerbaBLL.TP_ENCARGOS)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the container to the new pension-complement row and tags it with
    ''' TP_COMP_PENSAO_APOSENTADORIA in ID_DORVOLIX_TIPO_VERBA.
    ''' </summary>
    Private Sub trgPensaoAposentadoria_RowInsert(ByVal Row As Integer) Handles trgPensaoAposentadoria.RowInsert
        Try
            glfGriCompPensaoAposentadoria.Dados.Index = Row
            glfGriCompPensaoAposentadoria.Dados.Fields("ID_DORVOLIX_TIPO_VERBA").AsInteger = CInt(glfTipoVerbaBLL.TP_COMP_PENSAO_APOSENTADORIA)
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
