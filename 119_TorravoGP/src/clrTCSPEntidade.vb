' Maintains one entity record (a numeric code, a description and one of four type flags) in
' TCSPEntidadeAudesp, plus a grid of cargo rows with validity periods stored in
' TCSPCargoResponsavelAUDESP. Form_Load proposes a free code through sequencia and builds the
' grid. Leaving the code field or picking a code from the lookup runs Leitura, which fills the
' header through TestaLido and the grid rows through GradeCarrega. Grid edits are checked per cell
' for required values and date order, and against the other rows for overlapping periods. Grava
' repeats the overlap check over the whole grid, then in one transaction inserts or updates the
' header and rewrites every row, while Exclui deletes both in one transaction. Every query is
' keyed on Val(mskcd.Text), and several methods move the shared glfGrid.Dados cursor.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clrTCSPEntidade
    Inherits SUControlador

    ''' <summary>
    ''' Code field: its numeric value is the cdEntidade key used by every query here, and Leitura
    ''' disables it once a record is loaded.
    ''' </summary>
    Public WithEvents mskcd As SUControls.ISUMask
    ''' <summary>
    ''' The four type checkboxes are kept mutually exclusive by their Click handlers, and Grava
    ''' needs exactly one of them checked.
    ''' </summary>
    Public WithEvents chkOutros As SUControls.ISUCheckBox
    Public WithEvents chkTipoPevidencia As SUControls.ISUCheckBox
    Public WithEvents chkTipoPrefeitura As SUControls.ISUCheckBox
    Public WithEvents chkTipoCamara As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtDs As SUControls.ISUMask
    ''' <summary>
    ''' Raw grid control, wrapped by glfGrid. Cell validation and button clicks on it arrive through
    ''' the trgGrade_ handlers.
    ''' </summary>
    Public WithEvents trgGrade As SUControls.ISUGrid

    Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

    ''' <summary>
    ''' Rebuilt by GradeInicializa. Its Dados container holds one record per grid row with fields
    ''' Cargo, Descrição, Inicio and Termino. Because it is declared WithEvents, its ValidateCell
    ''' event reaches glfGrid_CellValidate.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' Replaces all cargo rows of the current entity: it deletes the stored rows, then inserts one
    ''' per grid row. Grava calls it inside its transaction and rolls back when it returns False.
    ''' </summary>
    Private Function GradeGrava() As Boolean

        Dim rst As DAORecordset
        Dim stSQL As String

        Try
            '------------------------ Exclui itens anteriores
            stSQL = String.Format("DELETE FROM TCSPCargoResponsavelAUDESP
                    WHERE cdEntidade = {0}", Val(mskcd.Text))

            ' Deleting first means rows removed or edited in the grid leave no stale records, so
            ' the table ends up matching the grid exactly.
            If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUFORWARDONLY,
                                  glbPlataforma, rst) Then
                Return False
            End If

            With glfGrid
                '------------------------ Inclui itens
                .Dados.MoveFirst()
                ' Walks Dados from the first record. This leaves the grid cursor at EOF when the
                ' method returns.
                While Not .Dados.EOF
                    ' Grava somente se tiver Cargo (Obrigatório)
                    If .Dados.FieldByName("Cargo").AsInteger > 0 Then

                        stSQL = "Insert Into TCSPCargoResponsavelAUDESP ("
                        stSQL = stSQL & " cdEntidade,"
                        stSQL = stSQL & " cdCargo,"
                        stSQL = stSQL & " dtInicioVigencia,"
                        stSQL = stSQL & " dtTerminoVigencia"
                        stSQL = stSQL & " ) VALUES ("
                        stSQL = stSQL & String.Format("{0},", Val(mskcd.Text))
                        stSQL = stSQL & String.Format("{0},", .Dados.FieldByName("Cargo").AsInteger)
                        ' The start date is written month-first inside # delimiters as a date
                        ' literal. For example, 5 March 2024 becomes #03/05/2024#.
                        stSQL = stSQL & String.Format("#{0}#,", VB6Methods.Format6(.Dados.FieldByName("Inicio").AsDate, "mm/dd/yyyy", 0, 0))

                        ' An empty Termino is stored as NULL, which means an open-ended period.
                        ' GradeCarrega turns NULL back into an empty cell.
                        If .Dados.FieldByName("Termino").Value = "" Then
                            stSQL = stSQL & "NULL"
                        Else
                            stSQL = stSQL & String.Format("#{0}#", VB6Methods.Format6(.Dados.FieldByName("Termino").AsDate, "mm/dd/yyyy", 0, 0))
                        End If

                        stSQL = stSQL & " ) "

                        If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUFORWARDONLY,
                                              glbPlataforma) Then
                            Return False
                        End If
                    End If

                    .Dados.MoveNext()
                End While
            End With

            Return True
        Finally

            ' The Finally block closes rst only if the first supCreateRecordset call returned a
            ' recordset through it.
            If CBool(Not rst Is Nothing) Then
                rst.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Removes every cargo row of the current entity. sbbButtonBar_Exclui calls it inside its
    ''' transaction, after the header delete.
    ''' </summary>
    Private Function GradeExclui() As Boolean

        Dim stSQL As String

        stSQL = String.Format("DELETE FROM TCSPCargoResponsavelAUDESP Where cdEntidade = {0}", Val(mskcd.Text))

        If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUFORWARDONLY,
                              glbPlataforma) Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Checks the whole grid for overlapping periods before saving. Rows with Cargo 0, such as the
    ''' blank row GradeCarrega appends, are ignored. Cargo values are not compared, so two different
    ''' cargos with overlapping periods still fail.
    ''' </summary>
    Private Function zzzValidaGrid() As Boolean
        ' Verifica conflito de datas

        Dim tb As New clsContainer

        Dim iI1 As String = ""
        Dim iF1 As String = ""
        Dim iI2 As String = ""
        Dim iF2 As String = ""

        ' Defaults to True, so an empty grid or a scan that finds no clash reports the grid as
        ' valid.
        zzzValidaGrid = True

        With glfGrid
            If .Dados.Count = 0 Then
                Exit Function
            End If

            ' Copies the rows into tb so the outer loop has its own cursor while the inner loop
            ' moves .Dados. Rows are matched to themselves by comparing Index.
            tb.LoadFromContainer(.Dados, "", False)
            tb.MoveFirst()
            Do Until tb.EOF

                If tb.FieldByName("Inicio").Value = "" Then
                    ' Dates become YYYYMMDD strings, so comparing them as strings follows calendar
                    ' order, e.g. "20230115" < "20240101". An empty start counts as 19000101 and
                    ' an empty end as 29991231.
                    iI1 = VB6Methods.Format6("01/01/1900", "YYYYMMDD", 0, 0)
                Else
                    iI1 = VB6Methods.Format6(tb.FieldByName("Inicio").Value, "YYYYMMDD", 0, 0)
                End If

                If tb.FieldByName("Termino").Value = "" Then
                    iF1 = VB6Methods.Format6("31/12/2999", "YYYYMMDD", 0, 0)
                Else
                    iF1 = VB6Methods.Format6(tb.FieldByName("Termino").Value, "YYYYMMDD", 0, 0)
                End If

                ' The inner scan restarts .Dados from the top for each outer row, so each pair of
                ' rows is tested twice, once from each side.
                .Dados.MoveFirst()
                Do Until .Dados.EOF
                    If Not .Dados.Index = tb.Index Then

                        If Not .Dados.FieldByName("Cargo").AsInteger = 0 And Not tb.FieldByName("Cargo").AsInteger = 0 Then
                            If .Dados.FieldByName("Inicio").Value = "" Then
                                iI2 = VB6Methods.Format6(.Dados.FieldByName("Inicio").Value, "YYYYMMDD", 0, 0)
                            Else
                                iI2 = VB6Methods.Format6(.Dados.FieldByName("Inicio").Value, "YYYYMMDD", 0, 0)
                            End If

                            If .Dados.FieldByName("Termino").Value = "" Then
                                iF2 = VB6Methods.Format6("31/12/2999", "YYYYMMDD", 0, 0)
                            Else
                                iF2 = VB6Methods.Format6(.Dados.FieldByName("Termino").Value, "YYYYMMDD", 0, 0)
                            End If

                            ' Three clash tests between the outer range (iI1..iF1) and another row
                            ' (iI2..iF2): the outer start lies inside the other range, the outer
                            ' end lies inside it, or the outer range starts before the other ends
                            ' and ends after it.
                            If iI1 >= iI2 And iI1 <= iF2 Then
                                zzzValidaGrid = False
                                Exit Function
                            End If

                            ' Example: outer 01/01/2024–30/06/2024 against another row 01/03/2024
                            ' with no end gives iF1 20240630 >= iI2 20240301 and iF2 29991231 >=
                            ' iF1, so the grid is rejected.
                            If iF1 >= iI2 And iF2 >= iF1 Then
                                zzzValidaGrid = False
                                Exit Function
                            End If

                            If iI1 < iF2 And iF1 > iF2 Then
                                zzzValidaGrid = False
                                Exit Function
                            End If

                        End If
                    End If

                    .Dados.MoveNext()

                Loop

                tb.MoveNext()

            Loop

        End With

    End Function

    ''' <summary>
    ''' Checking one type clears the other three, so at most one flag is set. Unchecking clears
    ''' nothing, which can leave all four clear, and Grava then refuses to save.
    ''' </summary>
    Public Sub chkOutros_Click()

        Try

            If chkOutros.Value Then
                chkTipoPevidencia.Value = 0
                chkTipoPrefeitura.Value = 0
                chkTipoCamara.Value = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same exclusivity rule, seen from the Câmara checkbox.
    ''' </summary>
    Public Sub chkTipoCamara_Click()

        Try

            If chkTipoCamara.Value Then
                chkOutros.Value = 0
                chkTipoPrefeitura.Value = 0
                chkTipoPevidencia.Value = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same exclusivity rule, seen from the Previdência checkbox.
    ''' </summary>
    Public Sub chkTipoPevidencia_Click()

        Try

            If chkTipoPevidencia.Value Then
                chkOutros.Value = 0
                chkTipoPrefeitura.Value = 0
                chkTipoCamara.Value = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same exclusivity rule, seen from the Prefeitura checkbox.
    ''' </summary>
    Public Sub chkTipoPrefeitura_Click()

        Try

            If chkTipoPrefeitura.Value Then
                chkOutros.Value = 0
                chkTipoCamara.Value = 0
                chkTipoPevidencia.Value = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            ' Disables the Grava button while the form is being unloaded.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Handles glfGrid's ValidateCell event for the date columns. The new text arrives in Value
    ''' before it is stored, so it is compared directly against the stored dates of every other row
    ''' with a non-zero Cargo. On a clash it warns, restores the cursor and sets Cancel to keep the
    ''' edit from being accepted.
    ''' </summary>
    Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Dim iI1 As String = ""
        Dim iF1 As String = ""
        Dim iI2 As String = ""
        Dim iF2 As String = ""

        Try
            With glfGrid

                ' Points Dados at the edited row so FieldByName can read that row's other date.
                .Dados.Index = Row

                Select Case ColumnName
                    Case "Inicio"
                        ' An empty start date is refused here without a message.
                        If Value = "" Then
                            Cancel = True
                            Exit Sub
                        End If

                        ' SaveIndex here and LoadIndex on every exit keep the scan from leaving
                        ' Dados on a different row.
                        .Dados.SaveIndex()

                        iI1 = VB6Methods.Format6(Value, "YYYYMMDD", 0, 0)

                        If .Dados.FieldByName("Termino").Value = "" Then
                            iF1 = VB6Methods.Format6("31/12/2999", "YYYYMMDD", 0, 0)
                        Else
                            iF1 = VB6Methods.Format6(.Dados.FieldByName("Termino").Value, "YYYYMMDD", 0, 0)
                        End If

                        Dim Achou1 As Boolean = False

                        .Dados.MoveFirst()
                        While Not .Dados.EOF()

                            If Not .Dados.Index = Row Then

                                If .Dados.FieldByName("Cargo").Value <> 0 Then

                                    If .Dados.FieldByName("Inicio").Value = "" Then
                                        iI2 = VB6Methods.Format6(.Dados.FieldByName("Inicio").Value, "YYYYMMDD", 0, 0)
                                    Else
                                        iI2 = VB6Methods.Format6(.Dados.FieldByName("Inicio").Value, "YYYYMMDD", 0, 0)
                                    End If

                                    If .Dados.FieldByName("Termino").Value = "" Then
                                        iF2 = VB6Methods.Format6("31/12/2999", "YYYYMMDD", 0, 0)
                                    Else
                                        iF2 = VB6Methods.Format6(.Dados.FieldByName("Termino").Value, "YYYYMMDD", 0, 0)
                                    End If

                                    ' verifica se data inicio esta nal regiao de alguma linha
                                    If iI1 >= iI2 And iI1 <= iF2 Then
                                        Achou1 = True
                                    End If

                                    ' This branch only tests whether the new start falls inside
                                    ' another row's range. Clashes involving end dates are caught
                                    ' in the Termino branch and by zzzValidaGrid.
                                    If Achou1 = True Then
                                        supSMsgBox("Vigência já informada.", MB_EXCLAMATION)
                                        .Dados.LoadIndex()
                                        Cancel = True
                                        Exit Sub
                                    End If

                                End If
                            End If


                            .Dados.MoveNext()

                        End While

                        .Dados.LoadIndex()

                    ' The edited row's start comes from Dados (19000101 if empty) and its end from
                    ' Value (29991231 if empty, meaning open-ended).
                    Case "Termino"
                        'iI1, iF1 = data em edicao
                        'iI2, iF2 = data armazenada

                        .Dados.SaveIndex()

                        If .Dados.FieldByName("Inicio").Value = "" Then
                            iI1 = VB6Methods.Format6("01/01/1900", "YYYYMMDD", 0, 0)
                        Else
                            iI1 = VB6Methods.Format6(.Dados.FieldByName("Inicio").Value, "YYYYMMDD", 0, 0)
                        End If

                        If Value = "" Then
                            iF1 = VB6Methods.Format6("31/12/2999", "YYYYMMDD", 0, 0)
                        Else
                            iF1 = VB6Methods.Format6(Value, "YYYYMMDD", 0, 0)
                        End If


                        Dim Achou2 As Boolean = False

                        .Dados.MoveFirst()
                        While Not .Dados.EOF()

                            If Not .Dados.Index = Row Then
                                If .Dados.FieldByName("Cargo").Value <> 0 Then

                                    If .Dados.FieldByName("Inicio").Value = "" Then
                                        iI2 = VB6Methods.Format6(.Dados.FieldByName("Inicio").Value, "YYYYMMDD", 0, 0)
                                    Else
                                        iI2 = VB6Methods.Format6(.Dados.FieldByName("Inicio").Value, "YYYYMMDD", 0, 0)
                                    End If

                                    If .Dados.FieldByName("Termino").Value = "" Then
                                        iF2 = VB6Methods.Format6("31/12/2999", "YYYYMMDD", 0, 0)
                                    Else
                                        iF2 = VB6Methods.Format6(.Dados.FieldByName("Termino").Value, "YYYYMMDD", 0, 0)
                                    End If

                                    ' verifica se data termino esta nal regiao de alguma linha
                                    If iF1 >= iI2 And iF2 >= iF1 Then
                                        Achou2 = True
                                    End If

                                    ' Catches a range that swallows another one. Example: the
                                    ' edited row runs 01/01/2024–31/12/2024 and another row runs
                                    ' 01/03/2024–30/06/2024. The first test fails because iF2
                                    ' 20240630 < iF1 20241231, but here 20240101 < 20240630 and
                                    ' 20241231 > 20240630, so the edit is cancelled.
                                    If iI1 < iF2 And iF1 > iF2 Then

                                        Achou2 = True

                                    End If

                                    If Achou2 = True Then
                                        supSMsgBox("Vigência já informada.", MB_EXCLAMATION)
                                        .Dados.LoadIndex()
                                        Cancel = True
                                        Exit Sub
                                    End If

                                End If

                            End If

                            .Dados.MoveNext()

                        End While
                        .Dados.LoadIndex()

                End Select

            End With

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the glb* globals that supConsultaTabela reads to open a lookup over
    ''' TCSPEntidadeAudesp. A chosen code comes back in glbItemSelect, is put into mskcd and loaded
    ''' by Leitura; if nothing is chosen, focus returns to the code field.
    ''' </summary>
    Public Sub mskcd_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Entidades"
            glbNomeTabela = "TCSPEntidadeAudesp"
            glbCampo = "cdEntidade dsEntidade"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdEntidade"
            glbSQL = "SELECT * FROM TCSPEntidadeAudesp"
            glbSQL = glbSQL & " ORDER BY cdEntidade"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If CBool(glbItemSelect <> "") Then
                mskcd.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' The Finally block restores the mouse pointer even when the lookup or the read fails.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Requires a filled code, the user's confirmation and authorization. It then deletes the
    ''' header and its cargo rows in one transaction, so a failure in either step rolls back both.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try
            If Not supCampoPreenchido(mskcd) Then
                Exit Sub
            End If

            If supConfirmaExclusao() Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                Try
                    supBeginTrans()

                    ' Exclui dados do form
                    Dim stSQL As String
                    stSQL = String.Format("DELETE FROM TCSPEntidadeAudesp
                            WHERE cdEntidade = {0}", Val(mskcd.Text))

                    If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                           TipoRecordset.SUFORWARDONLY, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' Exclui grade
                    If Not GradeExclui() Then
                        supRollback()
                        Exit Sub
                    End If

                    supLogAtualizacao("Exclui", "EXC TCSPAgentesPoliticos cdAgente = " & mskcd.Text)
                    supCommitTrans()
                Catch ex As Exception
                    ' A rollback happens before the exception is rethrown, so the outer handler
                    ' reports the error with nothing half-deleted.
                    supRollback()
                    Throw
                End Try

                ' The form is cleared only after a successful commit.
                supLimpaForm(Form)

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs checks in this order: save permission, code, description, one type flag, row overlaps,
    ''' authorization. A TOP 1 lookup on the code then decides between INSERT and UPDATE, and the
    ''' header and grid rows are written in one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim rst As DAORecordset

        Try
            If Not supPermiteGravacao(Form, False, True) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcd) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtDs) Then
                Exit Sub
            End If

            If chkOutros.Value = 0 And chkTipoCamara.Value = 0 And chkTipoPevidencia.Value = 0 And chkTipoPrefeitura.Value = 0 Then
                supSMsgBox("Selecione o Tipo da Entidade.", MB_EXCLAMATION)
                Exit Sub
            End If

            If Not zzzValidaGrid() Then
                supSMsgBox("Há inconsitência nas datas de início e término da vigência.", MB_EXCLAMATION)
                Exit Sub
            End If

            ' The hourglass set here is reset in the outer Finally block, including on the early
            ' exits below.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            Dim intTipoOperacao As Short
            Dim stSQL As String

            stSQL = String.Format("SELECT TOP 1 *
                    FROM TCSPEntidadeAudesp
                    WHERE cdEntidade = {0}", Val(mskcd.Text))

            If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUDYNASET, glbPlataforma, rst) Then
                Exit Sub
            End If

            Try

                supBeginTrans()

                ' iA = 0 ==> é insert
                If rst.EOF Then
                    ' A checked box (value 1) is stored as -1 and any other value as 0. TestaLido
                    ' reads any non-zero flag back as checked. The description goes through
                    ' supDuplicaAspas because it sits inside a double-quoted literal.
                    stSQL = String.Format("INSERT INTO TCSPEntidadeAudesp (
                            cdEntidade,
                            inTipoPrefeitura,
                            inTipoCamara,
                            inTipoPrevidencia,
                            inTipoOutros,
                            dsEntidade)
                        VALUES (
                            {0},
                            {1},
                            {2},
                            {3},
                            {4},
                            ""{5}"")", Val(mskcd.Text),
                               CStr(If(chkTipoPrefeitura.Value = 1, -1, 0)),
                               CStr(If(chkTipoCamara.Value = 1, -1, 0)),
                               CStr(If(chkTipoPevidencia.Value = 1, -1, 0)),
                               CStr(If(chkOutros.Value = 1, -1, 0)),
                               supDuplicaAspas(txtDs.Text))

                    ' intTipoOperacao is 0 for an insert and -1 for an update. It only selects the
                    ' INC or ALT text written to the log.
                    intTipoOperacao = 0
                Else
                    ' iA = -1 ==> é update
                    stSQL = String.Format("UPDATE TCSPEntidadeAudesp
                            SET dsEntidade = ""{0}""
                                , inTipoPrefeitura = {1}
                                , inTipoCamara = {2}
                                , inTipoPrevidencia = {3}
                                , inTipoOutros = {4}
                            WHERE cdEntidade = {5}",
                                    supDuplicaAspas(txtDs.Text),
                                    CStr(If(chkTipoPrefeitura.Value = 1, -1, 0)),
                                    CStr(If(chkTipoCamara.Value = 1, -1, 0)),
                                    CStr(If(chkTipoPevidencia.Value = 1, -1, 0)),
                                    CStr(If(chkOutros.Value = 1, -1, 0)),
                                    Val(mskcd.Text))

                    intTipoOperacao = -1
                End If

                If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       TipoRecordset.SUFORWARDONLY, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' The cargo rows are rewritten in the same transaction as the header, so both
                ' commit or roll back together.
                If Not GradeGrava() Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao("Grava", String.Format("{0} TCSPEntidadeAudesp cdEntidade:{1}", If(intTipoOperacao = 0, "INC ", "ALT "), mskcd.Text))

                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Closes the lookup recordset on every exit path, including validation failures and
            ' rollbacks.
            If rst IsNot Nothing Then
                rst.Close()
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try
            ' Clears the form and proposes the next free code through sequencia, then puts focus
            ' back on the code field.
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcd)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub Form_Load()

        Try
            ' sequencia runs before GradeInicializa, so a code is proposed while the grid is still
            ' empty and disabled.
            ajustaPropriedadesPadrao(Form)
            sequencia()
            GradeInicializa()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Creates a new clsGridData on each call, replacing any earlier glfGrid; Limpa_form relies on
    ''' this. The columns are added in the order Cargo, Descrição, Inicio, Termino.
    ''' trgGrade_ButtonClick and trgGrade_CellValidate refer to them by index 1, 3 and 4, so
    ''' reordering columns means updating those cases.
    ''' </summary>
    Private Sub GradeInicializa()

        trgGrade.Clear()

        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade

        glfGrid.PermiteExcluirRegistros = True
        glfGrid.PermiteInserirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.PermiteInserirRegistros = True
        glfGrid.Editavel = True
        trgGrade.Editable = True

        ' Adiciona colunas
        glfGrid.AdicionaColuna("Cargo", enuGridColumnType.gsTextBox, "Cargo")
        ' Cargo is the only required column. Its lookup button opens the Cargo lookup in
        ' trgGrade_ButtonClick.
        With glfGrid.ColunaPorNome("Cargo")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 10
            .TipoColuna = enuGridColumnType.gsTextBox
            .AlinhamentoTitulo = SUControls.SUGridAlignment.AlignmentRight
            .AlinhamentoConteudo = SUControls.SUGridAlignment.AlignmentRight
        End With

        glfGrid.AdicionaColuna("Descrição", enuGridColumnType.gsTextBox, "Descrição")
        With glfGrid.ColunaPorNome("Descrição")
            ' Descrição is read-only; it is filled from the Cargo table when a cargo is validated
            ' or loaded.
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .TipoColuna = enuGridColumnType.gsTextBox
            .AlinhamentoTitulo = SUControls.SUGridAlignment.AlignmentLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.AlignmentLeft
        End With

        glfGrid.AdicionaColuna("Inicio", enuGridColumnType.gsDate, "Início da Vigência")
        With glfGrid.ColunaPorNome("Inicio")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.gsDate
            .AlinhamentoTitulo = SUControls.SUGridAlignment.AlignmentCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.AlignmentCenter
        End With

        glfGrid.AdicionaColuna("Termino", enuGridColumnType.gsDate, "Término da Vigência")
        With glfGrid.ColunaPorNome("Termino")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.gsDate
            .AlinhamentoTitulo = SUControls.SUGridAlignment.AlignmentCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.AlignmentCenter
        End With

        glfGrid.MontaGrid()
        glfGrid.Atualiza()
        ' The grid stays disabled until GradeCarrega enables it after a code has been read.
        trgGrade.Enabled = False

    End Sub

    ''' <summary>
    ''' Enables Grava according to permission and locks the code field. It then reads the header: an
    ''' unknown code loads the grid for a new entity, and a known code also fills the fields and
    ''' enables Exclui according to permission.
    ''' </summary>
    Private Sub Leitura()

        Dim rst As DAORecordset
        Dim stSQL As String

        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            mskcd.Enabled = False
            txtDs.Clear()

            '  Preencher dados commandos e checkbox    -------------------
            stSQL = String.Format("SELECT *
                    FROM TCSPEntidadeAudesp
                    WHERE cdEntidade = {0}", Val(mskcd.Text))

            If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.SUDYNASET, glbPlataforma, rst) Then
                Exit Sub
            End If


            ' A new code still goes through GradeCarrega, so the grid is enabled with a single
            ' blank row ready for entry.
            If rst.EOF Then
                Call GradeCarrega()
            Else
                Call TestaLido(rst)
                Call GradeCarrega()
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                supVoltaCampo(txtDs)
                VB6Methods.DoEvents6()
            End If
        Finally
            If CBool(Not rst Is Nothing) Then
                rst.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the grid contents with the stored rows of the current entity, ordered by cargo and
    ''' start date. The LEFT JOIN keeps rows whose cargo is missing from Cargo; their description is
    ''' left empty.
    ''' </summary>
    Private Sub GradeCarrega()

        Dim rst As DAORecordset
        Dim stSQL As String

        Try

            ' Carrega itens
            With glfGrid

                .Dados.DeleteAll()

                stSQL = " SELECT T.cdEntidade, T.cdCargo, T.dtInicioVigencia, T.dtTerminoVigencia, C.DsCargo FROM TCSPCargoResponsavelAUDESP T"
                stSQL = stSQL & " left join Cargo C ON (C.cdCargo = T.cdCargo)"
                stSQL = stSQL & " Where T.cdEntidade = " & Val(mskcd.Text)
                stSQL = stSQL & " Order by T.cdEntidade, T.cdCargo, T.dtInicioVigencia"

                If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUDYNASET, glbPlataforma, rst) Then
                    Exit Sub
                End If

                While Not rst.EOF
                    .Dados.Insert()
                    .Dados.FieldByName("Cargo").AsInteger = rst("cdCargo").Value

                    If IsNull(rst("dsCargo").Value) Then
                        .Dados.FieldByName("Descrição").AsString = ""
                    Else
                        .Dados.FieldByName("Descrição").AsString = rst("dsCargo").Value
                    End If

                    .Dados.FieldByName("Inicio").AsString = rst("dtInicioVigencia").Value

                    If IsNull(rst("dtTerminoVigencia").Value) Then
                        .Dados.FieldByName("Termino").AsString = ""
                    Else
                        .Dados.FieldByName("Termino").AsString = rst("dtTerminoVigencia").Value
                    End If

                    rst.MoveNext()
                End While

                ' Appends one blank row for new entries. Its Cargo is 0, so GradeGrava and the
                ' overlap checks skip it if it stays empty.
                .Editavel = True
                .Dados.Insert()
                ' Syncs the control's row count with Dados, including the blank row, then redraws
                ' and enables the grid.
                trgGrade.Rows = .Dados.Count
                trgGrade.Refresh(0)
                trgGrade.Enabled = True

            End With

        Finally
            If CBool(Not rst Is Nothing) Then
                rst.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resets the header fields and type flags, unlocks the code field and disables Grava and
    ''' Exclui. It then rebuilds the grid from scratch through GradeInicializa.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            mskcd.Clear()
            txtDs.Clear()

            chkOutros.Value = 0
            chkTipoCamara.Value = 0
            chkTipoPevidencia.Value = 0
            chkTipoPrefeitura.Value = 0

            mskcd.Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            ' Atualiza Grid
            glfGrid.Dados.DeleteAll()

            GradeInicializa()

            glfGrid.Atualiza()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Leaving the code field runs its validation, insists on a value (returning focus otherwise),
    ''' then loads that code through Leitura.
    ''' </summary>
    Public Sub mskcd_Leave()

        Try
            If Not supValidaCampo(mskcd) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If

            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the header record into the controls. Each stored flag becomes 1 when non-zero and 0
    ''' otherwise, matching the -1 and 0 written by sbbButtonBar_Grava.
    ''' </summary>
    Private Sub TestaLido(ByRef snpNavegacao As DAORecordset)

        mskcd.Text = snpNavegacao("cdEntidade").Value
        If IsNullOrSpace(snpNavegacao("dsEntidade").Value) Then
            Me.txtDs.Clear()
        Else
            txtDs.Text = snpNavegacao("dsEntidade").Value
        End If

        chkOutros.Value = If(snpNavegacao("inTipoOutros").Value <> 0, 1, 0)
        chkTipoCamara.Value = If(snpNavegacao("inTipoCamara").Value <> 0, 1, 0)
        chkTipoPevidencia.Value = If(snpNavegacao("inTipoPrevidencia").Value <> 0, 1, 0)
        chkTipoPrefeitura.Value = If(snpNavegacao("inTipoPrefeitura").Value <> 0, 1, 0)

    End Sub

    ''' <summary>
    ''' Handles a lookup button in the grid, on the row given by RowIndex. Column 1 opens the Cargo
    ''' lookup, and columns 3 and 4 open a calendar for the start and end dates.
    ''' </summary>
    Public Sub trgGrade_ButtonClick()
        Try
            With glfGrid

                .Dados.Index = trgGrade.RowIndex

                Select Case trgGrade.ColumnIndex
                    Case 1
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                        glbTituloConsulta = "Cargo"
                        glbNomeTabela = "Cargo"
                        glbCampo = "[cdCargo][dsCargo]"
                        glbNomeColunas = "[Código][Descrição]"
                        glbTamanhoColunas = "10 20"
                        glbRetorno = "cdCargo"
                        glbSQL = " SELECT cdCargo, dsCargo FROM Cargo"
                        glbSQL = glbSQL & " ORDER BY dsCargo"

                        supConsultaTabela("", Nothing)

                        If CBool(glbItemSelect <> "") Then
                            ' The chosen cargo code is put into the cell, a TAB is sent to move
                            ' on, and glbItemSelect is reset so a later lookup does not reuse it.
                            supTGItemSelect(trgGrade)
                            modRotinas.SendKeys("{TAB}", False)
                            glbItemSelect = VB6VariantMethods.Null6
                        End If
                    Case 3
                        ' Inicio
                        If (.Dados.FieldByName("Inicio").Value <> "") Then
                            ' The calendar starts from the cell's date, or from Now when the cell
                            ' is empty.
                            glbdtCalendario = .Dados.FieldByName("Inicio").AsDate
                        Else
                            glbdtCalendario = Now
                        End If

                        ' The calendar form is shown only in the desktop environment. Elsewhere
                        ' glbdtCalendario keeps its starting value, which is then written to the
                        ' cell.
                        If supAmbienteDesktop() Then
                            glbTopCalendario = CObj(Form).Top + CObj(trgGrade).Top + 3200
                            glbLeftCalendario = CObj(Form).Left + CObj(trgGrade).Left
                            GPForms.frmCalendario.Show(1, Nothing)
                        End If

                        If VB6Methods.IsDate6(glbdtCalendario) Then
                            .Dados.FieldByName("Inicio").AsDate = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                            ' For Inicio, the visible cell text is also set (as mm/yyyy) and the
                            ' row refreshed; the Termino case below only updates Dados.
                            trgGrade.Text = VB6Methods.Format6(glbdtCalendario, "mm/yyyy", 0, 0)
                            trgGrade.Refresh(trgGrade.RowIndex)
                        Else
                            supVoltaCampo(trgGrade)
                            Exit Sub
                        End If

                    Case 4

                        If (.Dados.FieldByName("Termino").Value <> "") Then
                            glbdtCalendario = .Dados.FieldByName("Termino").AsDate
                        Else
                            glbdtCalendario = Now
                        End If

                        If supAmbienteDesktop() Then
                            glbTopCalendario = CObj(Form).Top + CObj(trgGrade).Top + 3200
                            glbLeftCalendario = CObj(Form).Left + CObj(trgGrade).Left
                            GPForms.frmCalendario.Show(1, Nothing)
                        End If

                        If VB6Methods.IsDate6(glbdtCalendario) Then
                            .Dados.FieldByName("Termino").AsDate = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                        Else
                            supVoltaCampo(trgGrade)
                            Exit Sub
                        End If
                End Select
            End With

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the per-cell rules: Cargo must be filled and exist in the Cargo table, a start date
    ''' is required, neither date may be before 01/01/1753, and the start must not be later than the
    ''' end. Setting Cancel keeps focus on the cell.
    ''' </summary>
    Public Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        ' Validação de células na Grid (evento padrão da grid)
        ' Row = linha sendo validada
        ' Col = Coluna sendo validada
        ' Value = Conteudo da coluna
        ' ao por "Cancel=True", não permite sair da coluna/linha
        ' ao por "trgGrade.Tag="1", não executa esta procedure, apenas volta o tag para zero (vazio)

        Dim stDescricao As String = ""

        Try

            If Not supValidaCampo(trgGrade) Then
                Exit Sub
            End If

            With glfGrid
                ' With no rows there is nothing to validate.
                If .Dados.Count <= 0 Then
                    Exit Sub
                End If

                ' A Tag of "1" skips validation once and resets the Tag, as the existing comments
                ' above describe.
                If trgGrade.Tag = "1" Then
                    trgGrade.Tag = "0"
                    Exit Sub
                End If

                .Dados.Index = Row

                Select Case col

                    Case 1 ' Cargo, obrigatório
                        If Value = "" Then
                            supSMsgBox("O Cargo deve ser informado.", MB_EXCLAMATION)
                            Cancel = True
                            Exit Sub
                        End If

                        ' BuscaDescricao returns an empty string for an unknown cargo code, which
                        ' is treated as not registered. A known code stores both the code and its
                        ' description in the row.
                        stDescricao = BuscaDescricao("Cargo", Value, "cdCargo", "dsCargo", "")
                        If stDescricao = "" Then
                            supSMsgBox("Cargo não cadastrado.", MB_EXCLAMATION)
                            Cancel = True
                            Exit Sub
                        End If

                        .Dados.FieldByName("Cargo").AsInteger = Value
                        .Dados.FieldByName("Descrição").AsString = stDescricao

                    Case 3 ' Inicio de Vigencia

                        If Value = "" Then
                            supSMsgBox("A Data de Início deve ser informada.", MB_EXCLAMATION)
                            Cancel = True
                            Exit Sub
                        Else

                            ' The YYYYMMDD text is compared with the number 17530101. For example,
                            ' 01/01/1700 gives "17000101", which is smaller, so it is rejected.
                            If VB6Methods.Format6(Value, "YYYYMMDD", 0, 0) < 17530101 Then
                                supSMsgBox("A Data de Início não pode ser menor que 01/01/1753 (" & Value & ").", MB_EXCLAMATION)
                                Cancel = True
                                Exit Sub
                            End If

                            ' A start later than an existing end is refused. An empty Termino
                            ' means open-ended, so any start date passes this test.
                            If .Dados.FieldByName("Termino").Value <> "" AndAlso VB6Methods.Format6(Value, "yyyymmdd", 0, 0) > VB6Methods.Format6(.Dados.FieldByName("Termino").Value, "yyyymmdd", 0, 0) Then
                                supSMsgBox("Início da Vigência deve ser menor ou igual ao Término da Vigência.", MB_EXCLAMATION)
                                Cancel = True
                                Exit Sub
                            End If

                        End If


                    Case 4 ' Termino de Vigencia

                        ' An empty end date is accepted, meaning the period has no end.
                        If Value = "" Then
                            Exit Sub
                        End If

                        If VB6Methods.Format6(Value, "YYYYMMDD", 0, 0) < 17530101 Then
                            supSMsgBox("A Data de Término não pode ser menor que 01/01/1753 (" & Value & ").", MB_EXCLAMATION)
                            Cancel = True
                            Exit Sub
                        End If

                        If .Dados.FieldByName("Inicio").Value <> "" AndAlso VB6Methods.Format6(.Dados.FieldByName("Inicio").Value, "yyyymmdd", 0, 0) > VB6Methods.Format6(Value, "yyyymmdd", 0, 0) Then
                            supSMsgBox("Início da Vigência deve ser menor ou igual ao Término da Vigência.", MB_EXCLAMATION)
                            Cancel = True
                            Exit Sub
                        End If

                End Select

                ' The row is refreshed only when every check for the column has passed.
                .AtualizaLinha(Row)
            End With

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the description runs its field validation and required check; nothing else is
    ''' changed.
    ''' </summary>
    Public Sub txtDs_Leave()


        Try

            If Not supValidaCampo(txtDs) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtDs) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Proposes the lowest free code. The first SELECT returns 1 when code 1 is unused and the
    ''' table has rows. The second returns one more than the smallest code with no successor. For
    ''' codes 1, 2, 3 and 5 that is 4; for codes 2 and 3 the union yields 1 and 4, and ascending
    ''' order picks 1.
    ''' </summary>
    Private Sub sequencia()
        Dim snpPesq As DAORecordset

        Try
            If Not supCreateRecordset("SELECT 1 AS UltimoCod
                    FROM TCSPEntidadeAudesp
                    WHERE NOT EXISTS (SELECT 1 FROM TCSPEntidadeAudesp WHERE cdEntidade = 1)
                UNION
                    SELECT MIN(cdEntidade) + 1 as UltimoCod
                    FROM TCSPEntidadeAudesp TP1
                    WHERE Not Exists (SELECT 1 FROM TCSPEntidadeAudesp TP2 WHERE (TP1.cdEntidade + 1) = TP2.cdEntidade)
                    ORDER BY UltimoCod ASC", 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUDYNASET, glbPlataforma, snpPesq) Then
                Exit Sub
            End If

            ' On an empty table the MIN branch yields NULL and the first branch yields no row, so
            ' the code falls back to "1".
            If Not snpPesq.EOF And Not IsNull(snpPesq("UltimoCod").Value) Then
                ' Proposed codes are capped at 99999.
                If snpPesq("UltimoCod").Value <= 99999 Then
                    mskcd.Text = snpPesq("UltimoCod").Value
                Else
                    mskcd.Text = "99999"
                End If
            Else
                mskcd.Text = "1"
            End If

        Finally
            ' The lookup recordset is closed whether or not a code was proposed.
            If snpPesq IsNot Nothing Then snpPesq.Close()
        End Try
    End Sub
End Class
