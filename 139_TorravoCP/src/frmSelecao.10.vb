' Fills a detail panel from a document grid row, feeds two virtual grids from in-memory arrays,
' and builds a per-user database view of legal fundaments. Clicking a grid row copies the matching
' tabDocumentos entry into the edit controls, asks subVerificaDocumento whether that document
' exists and sets the Grava and Exclui buttons from locDocExiste. The grids pull each cell through
' their Fetch handlers, indexing the arrays by row number. funCriarViewFundamento drops any
' earlier view with the same name before creating it, and both routines share the name held in
' glfNomeViewFundamento.
Imports Torravo.SisPP
Imports SULibrary
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmSelecao

  Inherits SUControls.SUForm
#Region "Declarations"

#End Region
#Region "Estruturas"

    ''' <summary>
    ''' One row of the document grid; DtReferencia is kept as text and only formatted as a date when
    ''' shown in the reference date field.
    ''' </summary>
    Friend Structure typDocumentos
        Dim DtReferencia As String
        Dim cdTipoDocto As Short
        Dim cdUnidadeGestora As Short
        Dim nrFundamentoLegal As String
        Dim dsFundamentoLegal As String
        Dim dsCaminhoArquivo As String
    End Structure

    ''' <summary>
    ''' One row of the summary grid: a year with its revenue and expense totals.
    ''' </summary>
    Friend Structure typResumo
        Dim Ano As Short
        Dim ReceitaAno As Decimal
        Dim DespesaAno As Decimal
    End Structure

#End Region
#Region "Funcoes/Rotinas"


    Private Sub tgrDocumentos_Click() Handles tgrDocumentos.Click

        Try

            ' An upper bound of 0 or a clicked row 0 is treated as an empty grid, so nothing is
            ' loaded and the buttons keep their current state.
            If UBound(tabDocumentos) = 0 Then 'grid sem movto.
                Exit Sub
            ElseIf tgrDocumentos.RowIndex = 0 Then  'grid sem movto.
                Exit Sub
            End If

            ' The clicked row is saved before the fields are cleared and written back afterwards,
            ' so the array lookups below use the row that was actually clicked.
            Dim locLinhaClick As Short = tgrDocumentos.RowIndex 'salva a row clicada

            mskdtReferencia.Text = ""
            msknrFundamentoLegal.Clear()
            lbldsFundamentoLegal.Caption = ""
            cboIdFundamentoLegal.Text = cboIdFundamentoLegal.List(0)
            mskcdUG.Clear()
            mskCdTipoDocto.Clear()
            txtCaminhoDocumento.Text = ""

            tgrDocumentos.RowIndex = locLinhaClick

            mskdtReferencia.Text = Format(tabDocumentos(tgrDocumentos.RowIndex).DtReferencia, "dd/mm/yyyy")
            mskCdTipoDocto.Text = tabDocumentos(tgrDocumentos.RowIndex).cdTipoDocto
            msknrFundamentoLegal.Text = tabDocumentos(tgrDocumentos.RowIndex).nrFundamentoLegal
            lbldsFundamentoLegal.Caption = tabDocumentos(tgrDocumentos.RowIndex).dsFundamentoLegal
            mskcdUG.Text = tabDocumentos(tgrDocumentos.RowIndex).cdUnidadeGestora
            ' subVerificaDocumento sets locDocExiste, which decides below whether Exclui is
            ' offered; Grava stays enabled in both branches.
            subVerificaDocumento()

            If locDocExiste <> 0 Then
                sbbButtonBar.set_ButtonEnabled("Grava", True)
                sbbButtonBar.set_ButtonEnabled("Exclui", True)
            Else
                sbbButtonBar.set_ButtonEnabled("Grava", True)
                sbbButtonBar.set_ButtonEnabled("Exclui", False)
            End If

        Catch ex As Exception
            ' Any error while loading the row is shown as a translated critical message instead of
            ' leaving the click handler.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub tgrDocumentos_DblClick() Handles tgrDocumentos.DblClick
        Call cmdConsultar_Click()
    End Sub

    ''' <summary>
    ''' Supplies each cell on demand: Row indexes tabDocumentos directly and Col 1 to 5 picks the
    ''' field, while any other column leaves Value untouched. The document type is not among the
    ''' displayed columns.
    ''' </summary>
    Private Sub tgrDocumentos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrDocumentos.Fetch

        Select Case Col
            Case 1
                Value = tabDocumentos(Row).DtReferencia
            Case 2
                Value = tabDocumentos(Row).cdUnidadeGestora
            Case 3
                Value = tabDocumentos(Row).nrFundamentoLegal
            Case 4
                Value = tabDocumentos(Row).dsFundamentoLegal
            Case 5
                Value = tabDocumentos(Row).dsCaminhoArquivo
        End Select

    End Sub

    ''' <summary>
    ''' Same on-demand pattern for the summary grid, with columns 1 to 3 mapped to year, revenue and
    ''' expense; the numbers become text through the assignment to Value.
    ''' </summary>
    Private Sub trgResumo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgResumo.Fetch

        Select Case Col
            Case 1
                Value = locValoresResumo(Row).Ano
            Case 2
                Value = locValoresResumo(Row).ReceitaAno
            Case 3
                Value = locValoresResumo(Row).DespesaAno
        End Select

    End Sub


    ''' <summary>
    ''' Returns the result of the CREATE VIEW statement. The view name ends with the user code, so
    ''' each user gets a separate view, e.g. user code 7 gives QueryFundamentoLegal7.
    ''' </summary>
    Private Function funCriarViewFundamento() As Boolean

        ' Cria view FUNDAMENTO LEGAL
        glfNomeViewFundamento = "QueryFundamentoLegal" & glbCdUsuario

        '  Elimina visões de fundamento legal já existentes
        subExcluirViewFundamento()

        Dim locCmd_SQL As String

        ' Unit, number and type are selected twice, once under their table names and again under
        ' aliases. The inner join keeps only fundaments that have a matching ementa row, and the
        ' database name is glbPrefixoPPA followed by PPA.
        locCmd_SQL = "CREATE VIEW " & glfNomeViewFundamento & " AS "
        locCmd_SQL = locCmd_SQL & " SELECT FL.CD_UNIDADE_GESTORA,"
        locCmd_SQL = locCmd_SQL & "        FL.ID, "
        locCmd_SQL = locCmd_SQL & "        FL.NR_FUNDAMENTO_LEGAL,"
        locCmd_SQL = locCmd_SQL & "        FL.TIPO,"
        locCmd_SQL = locCmd_SQL & "        FL.DT_CRIACAO,"
        locCmd_SQL = locCmd_SQL & "        FL.DT_PUBLICACAO,"
        locCmd_SQL = locCmd_SQL & "        FL.DT_INICIO_VIGENCIA,"
        locCmd_SQL = locCmd_SQL & "        FL.CD_UNIDADE_GESTORA cdUnidadeGestora, "
        locCmd_SQL = locCmd_SQL & "        FL.NR_FUNDAMENTO_LEGAL nrFundamentoLegal, "
        locCmd_SQL = locCmd_SQL & "        FL.TIPO idFundamentoLegal, "
        locCmd_SQL = locCmd_SQL & "        E.CD_EMENTA cdEmenta,"
        locCmd_SQL = locCmd_SQL & "        E.DESCRICAO dsEmenta"
        locCmd_SQL = locCmd_SQL & "   FROM " & glbPrefixoPPA & "PPA.dbo.FUNDAMENTO_LEGAL FL "
        locCmd_SQL = locCmd_SQL & "  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.EMENTA_FUNDAMENTO_LEGAL E ON E.ID = FL.ID_EMENTA_FUNDAMENTO_LEGAL"

        Return supExecutaSQL(locCmd_SQL, 512, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Drops the view named in glfNomeViewFundamento, so that field must already be set. The
    ''' Boolean result is not passed on, so a failed drop, such as when no view exists yet, does not
    ''' stop funCriarViewFundamento from issuing its CREATE.
    ''' </summary>
    Private Sub subExcluirViewFundamento()

        Dim nRetorno As Boolean
        nRetorno = supExecutaSQL("DROP VIEW " & glfNomeViewFundamento, 128, glbDatabaseMvtoODBC)

    End Sub

#End Region
End Class
