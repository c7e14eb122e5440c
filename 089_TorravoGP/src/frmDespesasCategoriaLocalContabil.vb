' Sets up an accounting-integration screen for expense categories when the form loads. It reads
' the active integration configuration and sets the exercise month/year from it. It then adds one
' hidden grid column per level of the posting structure for that exercise, plus two more columns,
' the last being a "Validade" month/year column. It sizes the controls and checks that accounting
' events and a main organization chart exist. Most queries reuse the shared glbSQL string and read
' their rows from glbSnapShot, so each snapshot is closed before the next query runs.
Imports VBLibrary
Imports SULibrary
Imports SUControls

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDespesasCategoriaLocalContabil
    Inherits frmBase

    Dim locIndex As Short
    Dim loccdVerbaAnt As Short
    Dim loccdReferAnt As Short
    Dim loccdCategAnt As String
    Dim snpTipoIntegracao As DAORecordset
    Dim locLocal() As LocalContabil
    Dim locLocal_B() As LocalContabil
    Dim locLocal_C() As LocalContabil
    Dim locLocal_D() As LocalContabil
    Dim locSplit() As String
    ''' <summary>
    ''' locColsIni holds the grid's column count before the structure columns are added, and is the
    ''' base offset for their indexes; locColsVar holds how many structure rows were read.
    ''' </summary>
    Dim locColsIni As Short
    Dim locColsVar As Short
    Dim locTipoDespesa As Short
    Dim gcdDespesa As Integer
    Dim gcdFonteRecurso As Integer
    Dim gcdUG As Integer
    Dim gcdAplicacao As Integer
    Dim locCampoRef As String
    Dim locDescCRef As String
    Dim glfMascaraCE As String
    Dim locTamCEConsulta As String

    Private Sub Form_Load()

        Dim locIDTipoInteg As Short

        ' Any runtime error jumps to Trata_Erro, which hands the error to supTrataErro and leaves
        ' the form as far as it got.
        On Error GoTo Trata_Erro

        Call ajustaPropriedadesPadrao(Me)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The expense type starts at 1 and the previous verba at -1.
        locTipoDespesa = 1
        loccdVerbaAnt = -1

        ' The grids, the list and the Grava/Imprime buttons start disabled.
        tgrnrCampo.Enabled = False

        lstLotaCB.Enabled = False

        tgrDespesa.Enabled = False

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Imprime") = False

        Call MaximizaForm(Me)

        '************************************************************************************
        'Carrega o Recordset do Tipo de Integração.
        '************************************************************************************
        glbSQL = "SELECT TOP 1 * FROM ICTipo WHERE inSituacao IN ('A','F') order by inSituacao"
        ' Ordering by inSituacao puts an 'A' row ahead of an 'F' row, so TOP 1 takes an 'A'
        ' configuration when one exists.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTipoIntegracao) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Without a configuration the form is shrunk to nothing and Ctrl+F4 is sent to close it,
        ' so it never shows half-built.
        If snpTipoIntegracao.EOF Then
            supSMsgBox("Não foram encontradas configurações para Integração Contábil.", vbExclamation)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Me.Width = 0
            Me.Height = 0
            SendKeys("^{F4}", False)
            Exit Sub
        End If

        ' The month is padded to two digits and the year to four, then joined with "/"; for
        ' example, month 3 becomes "03" before the year is appended.
        msknrAnoExercicio.Text = VB6Methods.Format6(VB6Methods.Format6(snpTipoIntegracao("nrMesExercicio").Value, "00", 0, 0) & "/" & VB6Methods.Format6(snpTipoIntegracao("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)

        'SQL da estrutura
        glbSQL = "SELECT * FROM ICESTRUTURALANCAMENTO    "
        glbSQL = glbSQL & " WHERE nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
        glbSQL = glbSQL & "   AND nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
        glbSQL = glbSQL & "   AND cdTipoIntegracao = 1"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Results are read from glbSnapShot, since no recordset variable is passed to this query.
        If Not glbSnapShot.EOF Then


            locColsIni = tgrnrCampo.Columns
            locColsVar = glbSnapShot.RecordCount

            ' Two columns are added beyond one per structure row; the last of them becomes
            ' "Validade" below.
            tgrnrCampo.Columns = tgrnrCampo.Columns + locColsVar + 2

            Do While Not glbSnapShot.EOF

                Dim locCol As Short

                ' Each structure level maps to a grid column offset by the original count; with 6
                ' original columns, level 1 lands in column 7.
                locCol = glbSnapShot("cdNivelEstruturaLancamento").Value + locColsIni

                tgrnrCampo.ColumnName(locCol) = CStr(glbSnapShot("dsLegendaRelatorio").Value)

                If glbSnapShot("tpCampo").Value = "N" Then

                    tgrnrCampo.ColumnStyle(locCol) = 2
                    tgrnrCampo.ColumnHeaderAlign(locCol) = SUGridAlignment.SUGridAlignRight
                    tgrnrCampo.ColumnAlign(locCol) = SUGridAlignment.SUGridAlignRight

                    If glbSnapShot("cdNivelEstruturaLancamento").Value = 20 Then

                        ' Strings.Right keeps the rightmost n characters of the pattern, so level
                        ' 20 always gets the 7-character mask "######0".
                        tgrnrCampo.ColumnMask(locCol) = Strings.Right("####################0", 7)

                    Else

                        ' The mask length follows vlTamanhoCampo; a size of 5 gives "####0".
                        tgrnrCampo.ColumnMask(locCol) = Strings.Right("####################0", glbSnapShot("vlTamanhoCampo").Value)

                    End If

                    ' Column width is the length of the legend text, so the header fits.
                    tgrnrCampo.ColumnWidth(locCol) = VB6Methods.Len6(CStr(glbSnapShot("dsLegendaRelatorio").Value))
                    tgrnrCampo.ColumnDataType(locCol) = SUGridColumnDataType.SUGridLong

                Else

                    tgrnrCampo.ColumnStyle(locCol) = 32
                    tgrnrCampo.ColumnHeaderAlign(locCol) = SUGridAlignment.SUGridAlignLeft
                    tgrnrCampo.ColumnAlign(locCol) = SUGridAlignment.SUGridAlignLeft
                    tgrnrCampo.ColumnWidth(locCol) = VB6Methods.Len6(CStr(glbSnapShot("dsLegendaRelatorio").Value))
                    tgrnrCampo.ColumnDataType(locCol) = SUGridColumnDataType.SUGridString

                End If

                tgrnrCampo.ColumnLength(locCol) = glbSnapShot("vlTamanhoCampo").Value

                ' Structure columns start hidden.
                tgrnrCampo.ColumnVisible(locCol) = False

                glbSnapShot.MoveNext()

            Loop

        End If

        glbSnapShot.Close()

        ' With 6 original columns and 4 structure rows the grid has 12 columns, so index 11
        ' becomes the month/year "Validade" date column.
        tgrnrCampo.ColumnName(tgrnrCampo.Columns - 1) = "Validade"

        tgrnrCampo.ColumnStyle(tgrnrCampo.Columns - 1) = 34
        tgrnrCampo.ColumnHeaderAlign(tgrnrCampo.Columns - 1) = SUGridAlignment.SUGridAlignLeft
        tgrnrCampo.ColumnAlign(tgrnrCampo.Columns - 1) = SUGridAlignment.SUGridAlignLeft
        tgrnrCampo.ColumnWidth(tgrnrCampo.Columns - 1) = 15
        tgrnrCampo.ColumnDataType(tgrnrCampo.Columns - 1) = SUGridColumnDataType.SUGridDate
        tgrnrCampo.ColumnMask(tgrnrCampo.Columns - 1) = "MM/YYYY"

        tgrnrCampo.ColumnVisible(4) = False
        tgrnrCampo.ColumnVisible(5) = False

        tgrnrCampo.ColumnVisible(CShort(tgrnrCampo.Columns)) = True

        tgrnrCampo.Width = Me.Width - tgrnrCampo.Left * 3
        ' The grid height leaves room for seven verba-field heights, the list, the category field
        ' and a 300-unit margin.
        tgrnrCampo.Height = Me.Height - mskcdVerba.Height * 7 - (lstLotaCB.Height + mskcdCategoria.Height + 300)

        ' The list is placed directly under the grid, with the same left edge and width.
        lstLotaCB.Top = tgrnrCampo.Top + tgrnrCampo.Height
        lstLotaCB.Width = tgrnrCampo.Width
        lstLotaCB.Left = tgrnrCampo.Left

        tgrnrCampo.ColumnButton(2) = True

        lblTipoDespesa.Left = (Me.Left + Me.Width) - lblTipoDespesa.Width - 360

        glbSQL = "SELECT * FROM ICTIPO "
        glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"

        'Se o parametro Exercício estiver em branco,
        'então deve ser preenchido com a data de referência
        If msknrAnoExercicio.Text = "" Then
            ' An empty exercise field falls back to glbDtRef formatted as month/year.
            msknrAnoExercicio.Text = VB6Methods.Format6(glbDtRef, "mm/YYYY", 0, 0)
        End If

        glbSQL = glbSQL & " AND nrAnoExercicio = " & msknrAnoExercicio.Text
        'Se o tipo de integração foi passado por parâmetro, seleciona-lo no formulário
        If locIDTipoInteg Then
            glbSQL = "SELECT cdTipoIntegracao, dsTipoIntegracao, nrAnoExercicio "
            glbSQL = glbSQL & " FROM ICTIPO WHERE nrAnoExercicio = " & VB6Methods.Format6(Now, "YYYY", 0, 0)
            glbSQL = glbSQL & " AND cdTipoIntegracao = " & Val(locIDTipoInteg)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                msknrAnoExercicio.Text = glbSnapShot("nrAnoExercicio").Value
            End If
            glbSnapShot.Close()
        End If

        'Carrega os fatos contábeis existentes e não configurados.
        glbSQL = "SELECT TOP 1 * FROM ICEvento"

        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' A missing accounting event only triggers a warning; loading goes on.
        If glbSnapShot.EOF Then
            supSMsgBox("Não existem Fatos Contábeis cadastrados.", vbExclamation)

        End If

        glbSnapShot.Close()

        glbSQL = "SELECT cdOrganograma FROM Empresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            ' An organization code of 0 closes the form through Ctrl+F4, after closing the
            ' snapshot.
            If glbSnapShot("cdOrganograma").Value = 0 Then
                supSMsgBox("Organograma principal não cadastrado.", vbExclamation)
                glbSnapShot.Close()
                SendKeys("^{F4}", False)
                Exit Sub
            End If
        End If

        glbSnapShot.Close()

        ' Cell attributes are switched on for columns 1 up to the column count.
        For locCols As Short = 1 To CShort(tgrnrCampo.Columns)

            tgrnrCampo.ColumnCellAttrs(locCols) = True

        Next locCols

        tgrDespesa.ColumnText(1) = "Despesa"

        tgrDespesa.Refresh(0)

        ' ReDim with upper bound 6 gives locSplit seven elements, indexes 0 to 6.
        ReDim locSplit(6)

        ' Category and reference start disabled.
        mskcdCategoria.Enabled = False
        mskcdReferencia.Enabled = False

        ' The hourglass cursor is reset only here on the normal path, and on the earlier exits
        ' that restore it explicitly.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

End Class
