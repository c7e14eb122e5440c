' Maps each position in the Cargo table to one of the audit court's position categories and stores
' that mapping in LANVILIX_293_CARGO. Form_Load builds an editable grid in which only the category
' combo can be changed, and sbbButtonBar_Limpa fills it through subPopularGrid.
' trgGrade_CellValidate enables Grava when a category changes. Grava walks every row inside one
' transaction and builds either MontaInsert or MontaUpdate for each one, then reloads the grid so
' that the next save sees the rows it just inserted.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SUControls


''' <summary>
''' Lists every position with its audit court category, and saves the choice for every row back to
''' LANVILIX_293_CARGO.
''' </summary>
Public Class clrLANVILIX_293_Cargo
    Inherits SUControlador


    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Private WithEvents glfGrid As clsGridData
    Public WithEvents trgGrade As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar


    Public Sub Form_Load()
        Try
            ' The tag marks the form so that the first Form_Paint clears it once; Form_Paint then
            ' empties the tag, so later paints leave the form alone.
            Form.Tag = "#LIMPA#"

            Call ajustaPropriedadesPadrao(Form)

            InicializaGrid()
        Catch
            Call supTrataErro(Err)
        End Try
    End Sub

    Private Sub InicializaGrid()
        trgGrade.Clear()

        ' Each call builds a new clsGridData over the cleared grid; rows can be edited but not
        ' inserted or deleted.
        glfGrid = New clsGridData

        glfGrid.Grid = trgGrade
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True

        If supAmbienteDesktop() Then
            ' The exit mode is set through Object, and only on desktop, so that each cell is
            ' validated as the user leaves it.
            CType(trgGrade, Object).ExitMode = SUControls.SUGridSelectionExitMode.ssValidateEachCell
        End If

        trgGrade.Editable = True

        glfGrid.AdicionaColuna("CD_CARGO_GP", enuGridColumnType.istNumeric, "Código")
        With glfGrid.ColunaPorNome("CD_CARGO_GP")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 4
            .Largura = 8
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
        End With


        glfGrid.AdicionaColuna("DsCargo", enuGridColumnType.istAlfaNumerico, "Descrição")
        With glfGrid.ColunaPorNome("DsCargo")

            .Editavel = False
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 50
            .Largura = 50
            .AlinhamentoConteudo = SUGridAlignment.ssAlignmentCenter
            .AlinhamentoTitulo = SUGridAlignment.ssAlignmentCenter
        End With

        glfGrid.AdicionaColuna("CD_TIPO_CARGO_TCE", enuGridColumnType.istCombo, "Tipo de Cargo")
        With glfGrid.ColunaPorNome("CD_TIPO_CARGO_TCE")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 50
            .Largura = 50
            .AlinhamentoConteudo = SUGridAlignment.ssAlignmentCenter
            .AlinhamentoTitulo = SUGridAlignment.ssAlignmentCenter
            ' Keys 0 to 7 are the stored category codes, and key 0 has an empty caption; because
            ' the column is required, a row still on the blank entry is not complete.
            .AdicionaItemCombo(CStr(0), Trim(""))
            .AdicionaItemCombo(CStr(1), Trim("01 - PROFESSOR"))
            .AdicionaItemCombo(CStr(2), Trim("02 - TÉCNICO ou CIENTÍFICO"))
            .AdicionaItemCombo(CStr(3), Trim("03 - PROFISSIONAIS de SAÚDE"))
            .AdicionaItemCombo(CStr(4), Trim("04 - MAGISTRADO / CONSELHEIRO DO TCE-RJ"))
            .AdicionaItemCombo(CStr(5), Trim("05 - PROMOTOR OU PROCURADOR"))
            .AdicionaItemCombo(CStr(6), Trim("06 - VEREADOR"))
            .AdicionaItemCombo(CStr(7), Trim("07 - OUTROS"))

        End With

        ' All columns must be added and configured before MontaGrid, which builds the grid from
        ' them.
        glfGrid.MontaGrid()
    End Sub

    Private Sub subPopularGrid()
        Dim strSQL As String

        strSQL = "Select C.CdCargo as CD_CARGO_GP,"
        ' Rows from any earlier load are dropped first, so reloading after a save does not list
        ' positions twice.
        glfGrid.Dados.DeleteAll()
        strSQL = strSQL & " C.DsCargo,"
        strSQL = strSQL & " TCE.CD_TIPO_CARGO_TCE,"
        ' PossuiDepara is -1 when the position has no row in LANVILIX_293_CARGO yet; Grava uses it to
        ' choose insert or update.
        strSQL = strSQL & " COALESCE (TCE.CD_TIPO_CARGO_TCE, -1) PossuiDepara"
        strSQL = strSQL & " From Cargo C"
        ' The left join keeps positions that have no mapping yet; for those rows CD_TIPO_CARGO_TCE
        ' comes back null and PossuiDepara is -1.
        strSQL = strSQL & " Left Join LANVILIX_293_CARGO TCE ON (TCE.CD_CARGO_GP = C.CdCargo)"

        Call glfGrid.Dados.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC)

        Call glfGrid.Atualiza()

        Me.trgGrade.RowIndex = 1

        ' Deleting is never offered here, which matches PermiteExcluirRegistros = False.
        sbbButtonBar.Buttons("Exclui").Enabled = False
    End Sub


    ''' <summary>
    ''' Builds the insert for a position that has no mapping row. Both codes are concatenated as
    ''' numbers, so they must fit in Short; the caller passes integer fields, which are narrowed on
    ''' the way in. Example: 12 and 3 give values (12, 3).
    ''' </summary>
    Private Function MontaInsert(ByVal parCodigoGP As Short, ByVal parCodigoTCE As Short) As String
        Dim strSQL As String

        strSQL = ("Insert Into LANVILIX_293_CARGO " _
            & "               (                 " _
            & "                 CD_CARGO_GP   " _
            & "               , CD_TIPO_CARGO_TCE  " _
            & "               )                 " _
            & "        Values                   " _
            & "               (                 " _
            & "                 " & parCodigoGP _
            & "               , " & parCodigoTCE _
            & "               )                 ")

        Return strSQL
    End Function


    ''' <summary>
    ''' Example: 12 and 3 give "Update LANVILIX_293_CARGO Set CD_TIPO_CARGO_TCE = 3 where CD_CARGO_GP =
    ''' 12".
    ''' </summary>
    Private Function MontaUpdate(ByVal parCodigoGP As Short, ByVal parCodigoTCE As Short) As String
        Dim strSQL As String

        strSQL = ("Update LANVILIX_293_CARGO " _
            & " Set CD_TIPO_CARGO_TCE = " & parCodigoTCE _
            & " where CD_CARGO_GP = " & parCodigoGP)

        Return strSQL
    End Function

    Public Sub Form_Paint()
        Try
            If Form.Tag = "#LIMPA#" Then
                Form.Tag = ""
                supLimpaForm(Form)
            End If
        Catch
            Call supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Every row in the grid is written, whether or not it was changed.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            glfGrid.Dados.MoveFirst()

            ' Authorization is checked before supBeginTrans, so a refusal leaves no transaction
            ' open.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass


            Call supBeginTrans()


            glfGrid.Dados.MoveFirst()

            ' Example: position 12 with no mapping has PossuiDepara -1 and choice 3, so it runs
            ' MontaInsert(12, 3); position 20 already mapped to 5 and now set to 2 runs
            ' MontaUpdate(20, 2).
            Do While glfGrid.Dados.EOF = False

                If glfGrid.Dados.Fields("PossuiDePara").AsInteger = -1 Then

                    If Not supCreateRecordset(MontaInsert(glfGrid.Dados.Fields("CD_CARGO_GP").AsInteger,
                            glfGrid.Dados.Fields("CD_TIPO_CARGO_TCE").AsInteger), 0, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC) Then

                        Call subTrataErro()
                    End If

                    ' Each write is logged through supLogAtualizacao as INC or ALT, with the
                    ' position code and the chosen category.
                    If Not supLogAtualizacao(sbbButtonBar.Menu, "INC LANVILIX_293_CARGO - GP: " & CStr(glfGrid.Dados.Fields("CD_CARGO_GP").AsCurrency) _
                    & " TCE:" & glfGrid.Dados.Fields("CD_TIPO_CARGO_TCE").AsInteger) Then
                    End If
                Else

                    If Not supCreateRecordset(MontaUpdate(glfGrid.Dados.Fields("CD_CARGO_GP").AsInteger,
                            glfGrid.Dados.Fields("CD_TIPO_CARGO_TCE").AsInteger), 0, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC) Then

                        Call subTrataErro()
                    End If

                    supLogAtualizacao(sbbButtonBar.Menu, "ALT LANVILIX_293_CARGO - GP: " & CStr(glfGrid.Dados.Fields("CD_CARGO_GP").AsCurrency) _
                    & " TCE:" & glfGrid.Dados.Fields("CD_TIPO_CARGO_TCE").AsInteger)

                End If

                glfGrid.Dados.MoveNext()
            Loop


            ' The commit runs only after the loop has gone past the last row.
            Call supCommitTrans()

            supLimpaForm(Form)

            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' The reload is needed: it refreshes PossuiDepara, so rows inserted by this save are
            ' updated rather than inserted again on the next one, and it disables Grava.
            Call sbbButtonBar_Limpa()


        Catch
            Call supTrataErro(Err)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Buttons("Grava").Enabled = False

            subPopularGrid()

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch
            Call supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Asks supVerificaErro how to handle the current error: result 1 resumes at the failing
    ''' statement, and result 2 clears the form. The cursor is reset first in either case.
    ''' </summary>
    Private Sub subTrataErro()
        Screen6.MousePointer = MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select
    End Sub

    Public Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Try
            ' Only edits in column 3 are checked. A value that differs from the cell's current
            ' text asks supPermiteGravacao whether Grava may be enabled.
            If col = 3 Then
                If Value <> CStr(trgGrade.ColumnText(col)) Then
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                End If
            End If
        Catch
            Call supTrataErro(Err)
        End Try
    End Sub
End Class
