' Lists employees who have a reintegration date and are still active on the reference date, so the
' user can pick each one's eSocial admission indicative in a grid combo and save it to the
' funcionario table. Form_Load fills the combo list and then loads the employee rows into a lazily
' created container. The grid is filled on demand through Fetch, and CellValidate copies the
' edited code into the container and enables Grava. Grava walks the container rows and issues one
' UPDATE for each row, while Limpa clears and reloads everything.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports SUControls.SUGrid
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clreSocialConverteIndAdmissao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Backing field for the glfContainer property, which creates the container on first access;
    ''' every handler shares this single container and its current Index.
    ''' </summary>
    Private glfContainer_lazy As SULibrary.clsContainer

    Const COLUNA_NOME_DO_FUNCIONARIO As Short = 1
    Const COLUNA_INDICATIVO_DE_ADMISSAO As Short = 2

    Public WithEvents trgFuncionarios As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar

    Private Property glfContainer As SULibrary.clsContainer
        Get
            If glfContainer_lazy Is Nothing Then
                glfContainer_lazy = New SULibrary.clsContainer
            End If
            Return glfContainer_lazy
        End Get
        Set(value As SULibrary.clsContainer)
            glfContainer_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Linear search over combo entries 1 to VListCount for the one whose item data equals the
    ''' given code, returning its position or 0 when none matches; for example, code 2 held in the
    ''' third entry returns 3.
    ''' </summary>
    Private Function funIdentificaIndiceDoItemPeloItemData(parItemSelecionado As Integer) As Short
        Dim lngI As Short

        funIdentificaIndiceDoItemPeloItemData = 0
        For lngI = 1 To trgFuncionarios.VListCount
            If trgFuncionarios.VListData(lngI) = parItemSelecionado Then
                funIdentificaIndiceDoItemPeloItemData = lngI
                Exit For
            End If
        Next lngI
    End Function

    Private Sub subCarregaFuncionarios()
        Dim lngSWhere As String
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        lngSWhere = "  SELECT Pessoa.Nmfuncionario  "
        lngSWhere = lngSWhere & "   ,funcionario.cdMatricula  "
        lngSWhere = lngSWhere & "   ,FUNCIONARIO.indAdmissao  "
        lngSWhere = lngSWhere & " FROM Funcionario  "
        lngSWhere = lngSWhere & " LEFT JOIN PESSOA ON FUNCIONARIO.CdPessoa = pessoa.CdPessoa  "
        ' Only reinstated employees whose termination date is empty or falls after glbDtRef are
        ' listed; the date is written month/day/year between # marks.
        lngSWhere = lngSWhere & " WHERE DtReintegracao IS NOT NULL "
        lngSWhere = lngSWhere & " AND (FUNCIONARIO.dtRescisao IS NULL OR FUNCIONARIO.dtRescisao > #" & CStr(Format6(glbDtRef, "mm/dd/yyyy", 0, 0)) & "#)"
        ' The same query runs twice, first to define the container's fields and then to load its
        ' rows.
        Call glfContainer.LoadFieldsFromSQL(lngSWhere, glbDatabaseEmpresaODBC, 0)
        Call glfContainer.LoadFromSQL(lngSWhere, glbDatabaseEmpresaODBC, 0, False)
        ' The grid row count follows the container count, and cell text is supplied later by
        ' trgFuncionarios_Fetch.
        Me.trgFuncionarios.Rows = glfContainer.Count
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Public Sub Form_Load()
        Dim objeSocialValida As clseSocialValida = New clseSocialValida
        Try

            Call supCentralizaForm(Form)
            Call supTornaLabelTransparente(Form)
            Call supAtribuiPermissaoBotoes(Form)
            ' define combo indicativo de admissão do eSocial
            If Not objeSocialValida.CarregaItensComboGrid(trgFuncionarios, "indAdmissao", "Indicativo de Admissão", True) Then
                Exit Sub
            End If
            Call subCarregaFuncionarios()
            objeSocialValida = Nothing
        Catch
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                ' The pointer is restored here because leaving early skips the reset at the end.
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Dim intI As Short
            Dim intIndAdmissao As Integer
            Dim intMatricula As Integer

            For intI = 1 To Me.trgFuncionarios.Rows
                Me.glfContainer.Index = intI
                intIndAdmissao = Me.glfContainer.FieldByName("indAdmissao").AsInteger
                intMatricula = Me.glfContainer.FieldByName("cdMatricula").AsInteger
                ' Rows with code 0 (nothing chosen) or without a matricula are skipped, and both
                ' integers are written directly into the UPDATE text.
                If (intIndAdmissao <> 0 And intMatricula <> 0) Then
                    If Not supCreateRecordset("update funcionario set indAdmissao = " & intIndAdmissao & " where cdMatricula = " & intMatricula, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpdbOpenDynamic, glbPlataforma, snpWork) Then
                        ' A failed update ends the loop; rows already written stay written and
                        ' Grava stays enabled.
                        Exit Sub
                    End If
                End If
            Next intI

            sbbButtonBar.Buttons("Grava").Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            Call trgFuncionarios.Clear()
            ' The container is emptied before subCarregaFuncionarios reloads it.
            Call glfContainer.DeleteAll()
            subCarregaFuncionarios()
            Me.trgFuncionarios.VListDefault = 0
        Catch
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub trgFuncionarios_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgFuncionarios.Fetch
        Try
            ' Fetch moves the shared container cursor to the requested row before reading fields,
            ' as every handler here does.
            Me.glfContainer.Index = Row

            Select Case col
                Case COLUNA_NOME_DO_FUNCIONARIO
                    ' Shows the name followed by the matricula in angle brackets, for example "Ana
                    ' <123> ".
                    Value = Me.glfContainer.Fields("Nmfuncionario").AsString & " <" & Me.glfContainer.Fields("cdMatricula").AsString & "> "

                Case COLUNA_INDICATIVO_DE_ADMISSAO
                    ' Turns the stored code into its combo text by finding the entry whose item
                    ' data matches it.
                    Value = Me.trgFuncionarios.VListText(funIdentificaIndiceDoItemPeloItemData(Me.glfContainer.Fields("indAdmissao").AsInteger))

            End Select

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub trgFuncionarios_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFuncionarios.CellValidate
        Try
            ' Any non-empty edit, in either column, enables Grava.
            If Value <> "" Then
                sbbButtonBar.Buttons("Grava").Enabled = True
            End If
            Me.glfContainer.Index = Row

            Select Case col
                Case COLUNA_INDICATIVO_DE_ADMISSAO
                    ' Val keeps only the leading number, so text that is not numeric gives 0,
                    ' which Grava then skips.
                    Me.glfContainer.FieldByName("indAdmissao").AsInteger = CInt(Val(Value))
            End Select
        Catch
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
