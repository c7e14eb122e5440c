' Maps each work site of the principal organization chart to accounting locations of the
' accounting chart for one exercise month, optionally split by a bond or indicator reference, and
' prints that mapping. Form_Load and sbbButtonBar_Limpa open an ICTipo row into snpTipoIntegracao,
' msknrAnoExercicio_Leave replaces it with the typed month, and CarregaDados then fills the
' 1-based array glfTabelaCampo that the virtual grid tgrnrCampo reads through its Fetch event.
' Grid edits pass through tgrnrCampo_CellValidate back into the array, row copies and deletions
' reshape it in place, and sbbButtonBar_Grava rewrites ICLocalContabil from it inside one
' transaction before clearing the form. Nearly every handler reads snpTipoIntegracao, so it must
' be open on a valid row before the grid is used.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN.MousePointerConstants
Imports VBLibrary.VBRUN.CheckBoxConstants
Imports SULibrary
Imports SULibrary.TipoRecordset
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

''' <summary>
''' Gets its shared form behaviour from frmBase; the InitializeComponents override at the end raises
''' ObjectIsInitializing while the designer setup runs.
''' </summary>
Public Class frmLocalTrabalhoLocalContabil
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' One grid row: a work-site lotação with one reference and accounting-location pair. A site
    ''' can own several rows, one per reference, and every row of a site shares the same cdlocal
    ''' text.
    ''' </summary>
    Friend Structure typLocais
        ''' <summary>
        ''' Site code and lotação description joined by a hyphen, such as "12-Administração";
        ''' callers recover the code with Mid up to the first hyphen, so InStr finds position 3 and
        ''' Mid returns "12". The code part therefore must not contain a hyphen.
        ''' </summary>
        Dim cdlocal As String
        ''' <summary>
        ''' 0 means no reference; otherwise a bond code or an indicator sequence number, depending
        ''' on inReferencia.
        ''' </summary>
        Dim cdReferencia As Short
        ''' <summary>
        ''' 0 means no accounting location is assigned; Grava writes no ICLocalContabil row for such
        ''' a line.
        ''' </summary>
        Dim cdLocalContabil As Short
        ''' <summary>
        ''' Name of the level 7 accounting node shown in grid column 4, filled by the load query or
        ''' by CellValidate.
        ''' </summary>
        Dim dsLocalContabil As String
        ''' <summary>
        ''' Employees admitted and not dismissed in the loaded month; drives the ordering in
        ''' subOrdenarArray.
        ''' </summary>
        Dim nrFuncionarios As Short
        ''' <summary>
        ''' 1 when the row came from the database with reference 0; CellValidate then refuses a
        ''' nonzero reference on it, so each site keeps its zero-reference line. Copied rows start
        ''' at 0.
        ''' </summary>
        Dim inOriginalZero As Short
    End Structure

    ''' <summary>
    ''' Shared loop index used by the row copy and row delete code.
    ''' </summary>
    Private glfIndice As Short
    Private glfInIncluir As Short
    Private glfCdOrganogramaContabil As Short
    Private glfTabelaWork As String
    ''' <summary>
    ''' True while the array is in employee-count order; CarregaDados repeats that ordering after
    ''' each reload while it stays set.
    ''' </summary>
    Private glfNumFuncOrdenado As Boolean
    Private glfPrimeiraVez As Boolean
    ''' <summary>
    ''' Backing store of the virtual grid: index 0 is never filled and grid row n reads element n,
    ''' so the grid's Rows is always set to UBound.
    ''' </summary>
    Private glfTabelaCampo() As typLocais
    ''' <summary>
    ''' "MM/YYYY" text of the month picked at load or clear; CarregaDados prefixes "01/" to it to
    ''' bound the employee count.
    ''' </summary>
    Private locDataInicial As String
    ''' <summary>
    ''' Current ICTipo row: reference type, indicator, accounting chart, exercise month and
    ''' situation. Read by nearly every method, so it must be open before CarregaDados or any grid
    ''' event runs.
    ''' </summary>
    Private snpTipoIntegracao As DAORecordset
    ''' <summary>
    ''' sbbButtonBar_Imprime declares a local of the same name, so that method does not use this
    ''' field.
    ''' </summary>
    Dim snpConta As DAORecordset
    ''' <summary>
    ''' 1 only while a row copy runs in tgrnrCampo_ClickOnPoint; CellValidate skips its duplicate
    ''' checks while it is set.
    ''' </summary>
    Dim locEmCopia As Short
    ''' <summary>
    ''' 1 or 2; picks the ORDER BY in CarregaDados (code first or description first) and flips on a
    ''' header click of column 1.
    ''' </summary>
    Private glfOrdenacao As Short
    ''' <summary>
    ''' Toggle for the column 5 header: True means the next click sorts by employee count, False
    ''' means the next click restores the query order.
    ''' </summary>
    Dim glfOrdenaFunc As Boolean
    ''' <summary>
    ''' INSITUACAO of the month accepted in msknrAnoExercicio_Leave; "F" or "E" keeps Grava disabled
    ''' when CellValidate re-evaluates the button. Cleared by Limpa.
    ''' </summary>
    Dim glfSituacaoCompetencia As String

    ''' <summary>
    ''' Returns the cdTipoIntegracao of the first ICTipo row flagged as default (inIntegracaoPadrao
    ''' = -1), or 0 when there is none or the query fails.
    ''' </summary>
    Public Function RetornaIntegracaoPadrao() As Short

        Dim locSql As String, locNumErro As Short

        locSql = "SELECT cdTipoIntegracao FROM ICTipo WHERE inIntegracaoPadrao = -1"
        RetornaIntegracaoPadrao = 0

        locNumErro = supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma)
        ' Success is -1 (True), and Not -1 is 0, so this holds only for -1; for 0, Not gives -1
        ' and the block is skipped. The other methods test the same value with If Not locNumErro,
        ' which treats any value other than -1 as failure, e.g. Not 5 is -6, a true value.
        If (Not locNumErro) = 0 Then
            If Not glbSnapShot.EOF Then
                RetornaIntegracaoPadrao = glbSnapShot.Item("cdTipoIntegracao").Value
            End If
            ' Closed only on the path where the query opened it.
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Reloads the grid in the order chosen by the check box; CarregaDados rebuilds glfTabelaCampo
    ''' from the database, so unsaved grid edits are dropped.
    ''' </summary>
    Private Sub chkOrdenaLotacao_Click() Handles chkOrdenaLotacao.Click

        Try

            tgrnrCampo.SetFocus()

            CarregaDados()

        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup dialog over ICTipo; supConsultaTabela reads the glb settings
    ''' assigned here and leaves the picked MesAno in glbItemSelect, empty when nothing was chosen.
    ''' </summary>
    Private Sub msknrAnoExercicio_ButtonClick() Handles msknrAnoExercicio.ButtonClick

        Try

            DoEvents6()

            Screen6.MousePointer = vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Mês e Ano do Exercício"
            glbNomeTabela = "ICTipo"
            glbCampo = "@MesAno inSituacao"
            glbTamanhoColunas = "15 10"
            glbNomeColunas = "[Mês e Ano] [Situação]"
            glbRetorno = "MesAno"

            ' Builds "MM/YYYY" by prefixing a zero and keeping the last 7 characters: month 3 of
            ' 2020 gives "03/2020", month 11 gives "011/2020", which trims to "11/2020". Newest
            ' month first.
            glbSQL = "Select Right('0' + Convert(Varchar, nrMesExercicio) + '/' + Convert(Varchar, nrAnoExercicio),7) as MesAno, inSituacao from ICTipo"
            glbSQL = glbSQL & " order by nrAnoExercicio Desc, nrMesExercicio Desc"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' Only fills the mask; validation and loading happen in msknrAnoExercicio_Leave.
                Me.msknrAnoExercicio.Text = Format6(glbItemSelect, "MMYYYY", 0, 0)
            Else
                ' No pick: focus returns to the field and the cursor is reset here, because the
                ' normal reset below is skipped.
                supVoltaCampo(Me.msknrAnoExercicio)
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try

    End Sub

    ''' <summary>
    ''' Accepts a typed month: loads its ICTipo row, checks the range and that integration settings
    ''' exist, sets Grava from the situation, reloads the grid, then locks the field until
    ''' sbbButtonBar_Limpa unlocks it.
    ''' </summary>
    Private Sub msknrAnoExercicio_Leave() Handles msknrAnoExercicio.Leave

        Try
            Dim locNumErro As Short

            DoEvents6()

            ' Leaves without work when supValidaCampo or supCampoPreenchido reject the field, so
            ' an empty mask loads nothing.
            If Not supValidaCampo(msknrAnoExercicio) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(msknrAnoExercicio) Then
                Exit Sub
            End If

            glbSQL = "Select * from ICTipo where nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
            glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)

            ' Replaces snpTipoIntegracao, which every later method reads, with the row of the
            ' typed month.
            locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma, snpTipoIntegracao)

            If Not locNumErro Then
                ' Erro ao ler tabela ICTipo
                Exit Sub
            End If

            ' Builds "01/MM/YYYY" and reduces it to a yyyymm number for the bounds, e.g. "03/2020"
            ' becomes 202003.
            If Format6(("01/" & Format6(Me.msknrAnoExercicio.Text, "00/0000", 0, 0)), "yyyymm", 0, 0) < 175302 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & Format6(Me.msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbOKOnly + vbExclamation)
                supVoltaCampo(Me.msknrAnoExercicio)
                Exit Sub
            ElseIf Format6(("01/" & Format6(Me.msknrAnoExercicio.Text, "00/0000", 0, 0)), "yyyymm", 0, 0) > 251201 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser maior que 01/2512 (" & Format6(Me.msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbOKOnly + vbExclamation)
                supVoltaCampo(Me.msknrAnoExercicio)
                Exit Sub
            ElseIf CDbl(If(Len6(Me.msknrAnoExercicio.Text) = 5, Mid(Me.msknrAnoExercicio.Text, 2), Mid(Me.msknrAnoExercicio.Text, 3))) < 1753 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & Format6(Me.msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbOKOnly + vbExclamation)
                supVoltaCampo(Me.msknrAnoExercicio)
                Exit Sub
            End If

            ' EOF means ICTipo has no row for that month; focus returns to the field, which stays
            ' enabled.
            If snpTipoIntegracao.EOF Then
                supSMsgBox("Mês e Ano do Exercício não cadastrado!", vbOKOnly + vbExclamation)
                supVoltaCampo(Me.msknrAnoExercicio)
                Exit Sub
            Else
                If IsNull(snpTipoIntegracao.Item("INSITUACAO").Value) Then
                    supSMsgBox("Não foram encontradas configurações para Integração Contábil deste Ano e Mês do Exercício.", vbOKOnly + vbExclamation)
                    supVoltaCampo(Me.msknrAnoExercicio)
                    Exit Sub
                End If

                ' Situations "F" and "E", or an empty one, leave the month read-only; any other
                ' value allows saving.
                If snpTipoIntegracao.Item("INSITUACAO").Value = "F" Or _
                   snpTipoIntegracao.Item("INSITUACAO").Value = "E" Or _
                   snpTipoIntegracao.Item("INSITUACAO").Value = "" Then
                    sbbButtonBar.ButtonEnabled("Grava") = False
                Else
                    sbbButtonBar.ButtonEnabled("Grava") = True
                End If
            End If

            glfSituacaoCompetencia = snpTipoIntegracao.Item("INSITUACAO").Value

            ' Reloads the grid; its joins and accounting lookups use the month now held in
            ' snpTipoIntegracao.
            CarregaDados()

            ' Locked so the grid stays tied to the loaded month; Limpa re-enables it.
            msknrAnoExercicio.Enabled = False

        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try


    End Sub

    ''' <summary>
    ''' Writes the grid to ICLocalContabil in one transaction, one site at a time: when the site
    ''' code changes from the previous row, all rows of that site and month are deleted, then each
    ''' row with an accounting location is inserted. Rows of a site must therefore be contiguous in
    ''' glfTabelaCampo, or a later group would delete what an earlier group inserted. Any failed
    ''' statement rolls back and the form is cleared.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim glfCdLocal As Short
        Dim locNumErro As Short
        Dim i As Short

        On Error GoTo Erro_sbbButtonBar_Grava

        Screen6.MousePointer = vbHourglass

        ' Refused authorization leaves before the transaction starts.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        supBeginTrans()

        ' Starting at 0 makes the first row's site trigger its delete, unless the site code is
        ' itself 0.
        glfCdLocal = 0

        ' With an empty array (UBound 0) the loop does nothing and an empty transaction is
        ' committed.
        For i = 1 To UBound6(glfTabelaCampo, 1)

            ' Compares the Short with the text before the hyphen by numeric conversion; rows
            ' "12-A", "12-A", "15-B" run the delete twice, for 12 and for 15.
            If glfCdLocal <> Mid(glfTabelaCampo(i).cdlocal, 1, InStr(glfTabelaCampo(i).cdlocal, "-") - 1) Then
                glfCdLocal = Mid(glfTabelaCampo(i).cdlocal, 1, InStr(glfTabelaCampo(i).cdlocal, "-") - 1)

                glbSQL = "DELETE * FROM ICLocalContabil"
                glbSQL = glbSQL & " WHERE nrAnoExercicio = " & Format6(Me.msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
                glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(Me.msknrAnoExercicio.FormattedText, "MM", 0, 0)
                glbSQL = glbSQL & " AND cdLocal = " & glfCdLocal

                locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SEM_RETORNO, glbPlataforma)

                If Not locNumErro Then
                    supRollback()
                    GoTo Fim_sbbButtonBar_Grava
                End If
            End If

            ' Only nonzero accounting locations are stored, together with the row's reference.
            If glfTabelaCampo(i).cdLocalContabil <> 0 Then

                glbSQL = "INSERT INTO ICLocalContabil (nrAnoExercicio, nrMesExercicio, cdLocal, cdLocalContabil, cdReferencia) "
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & Format6(Me.msknrAnoExercicio.FormattedText, "YYYY", 0, 0) & ","
                glbSQL = glbSQL & Format6(Me.msknrAnoExercicio.FormattedText, "MM", 0, 0) & ","
                glbSQL = glbSQL & glfCdLocal & ","
                glbSQL = glbSQL & glfTabelaCampo(i).cdLocalContabil & ","
                glbSQL = glbSQL & glfTabelaCampo(i).cdReferencia
                glbSQL = glbSQL & ")"

                locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SEM_RETORNO, glbPlataforma)

                If Not locNumErro Then
                    supRollback()
                    GoTo Fim_sbbButtonBar_Grava
                End If
            Else

                ' A zero accounting location is allowed only when nothing for this site remains in
                ' the month. The site's delete already ran in this transaction, so a hit can only
                ' be a row inserted earlier in this loop: site 12 with rows (5, 0) fails on the
                ' second row, while (0, 5) passes because the zero row is checked first.
                glbSQL = " SELECT 1 FROM ICLocalContabil"
                glbSQL = glbSQL & " Where cdLocal = " & Mid(glfTabelaCampo(i).cdlocal, 1, InStr(glfTabelaCampo(i).cdlocal, "-") - 1)
                glbSQL = glbSQL & " AND nrAnoExercicio = " & Format6(Me.msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
                glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(Me.msknrAnoExercicio.FormattedText, "MM", 0, 0)

                locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma)

                If Not locNumErro Then
                    supRollback()
                    GoTo Fim_sbbButtonBar_Grava
                End If

                If Not glbSnapShot.EOF Then

                    ' The zero row is reported as a required field with the cursor on its
                    ' accounting cell (column 3); the rollback discards the whole save, not only
                    ' this site.
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbOKOnly + vbExclamation)

                    tgrnrCampo.SetFocus()
                    tgrnrCampo.ColumnIndex = 3
                    tgrnrCampo.RowIndex = i

                    supRollback()

                    Screen6.MousePointer = vbDefault
                    Exit Sub

                End If

            End If

        Next i

        ' Commit only after every row has passed.
        supCommitTrans()

Fim_sbbButtonBar_Grava:
        ' Reached after a commit or a rollback; Limpa reloads the form from the database, so the
        ' grid shows what was actually stored.
        sbbButtonBar_Limpa()

        Screen6.MousePointer = vbDefault
        Exit Sub

        Screen6.MousePointer = vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select

Erro_sbbButtonBar_Grava:
        ' Unexpected errors are only reported here.
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Prints the mapping report for the typed month: each lotação of the principal chart with at
    ''' least one active employee under its prefix, with site and accounting location on lotações of
    ''' the deepest level and, when a reference type is set, one line per reference value.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim subtitulo As String
        Dim snpNivel3 As DAORecordset
        Dim snpConta As DAORecordset
        Dim locNumErro As Short
        Dim locLi As String
        Dim locLinhaBranco As String
        Dim locStr As String
        Dim locCdNivel11 As Short

        Try

            subtitulo = ""
            locLi = ""
            locStr = ""

            ' First day of the typed month as "01/MM/YYYY", used for the employee date window.
            locStr = "01/" & Me.msknrAnoExercicio.FormattedText

            ' Re-reads ICTipo for the month shown in the field into snpTipoIntegracao before
            ' printing.
            glbSQL = "Select * from ICTipo where nrAnoExercicio = " & Format6(Me.msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
            glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(Me.msknrAnoExercicio.FormattedText, "MM", 0, 0)

            locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma, snpTipoIntegracao)

            If Not locNumErro Then
                ' Erro ao ler tabela ICTipo
                Exit Sub
            End If

            If snpTipoIntegracao.EOF Then
                supSMsgBox("Ano do Exercício não cadastrado!", vbOKOnly + vbExclamation)
                supVoltaCampo(Me.msknrAnoExercicio)
                Exit Sub
            Else
                If IsNull(snpTipoIntegracao.Item("INSITUACAO").Value) Then
                    supSMsgBox("Não foram encontradas configurações para Integração Contábil deste Ano e Mês do Exercício.", vbOKOnly + vbExclamation)
                    supVoltaCampo(Me.msknrAnoExercicio)
                    Exit Sub
                End If
            End If

            ' Sets the report title in ParametrosRelatorio of the main database (glbDatabase, not
            ' the company one) for report 234, the same number later passed to
            ' supInicializaRelatorio.
            glbSQL = "UPDATE ParametrosRelatorio SET nmRelatorio = 'Integração Contábil' WHERE cdRelatorio = 234"
            locNumErro = supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SEM_RETORNO, glbPlataforma)

            If Not locNumErro Then
                ' Erro em Update/Create da Tabela ParametrosRelatorio
                Exit Sub
            End If

            ' The highest cdNivel of the principal chart marks the lotações that carry a site and
            ' an accounting location in the report.
            glbSQL = "SELECT MAX(cdNivel) Nivel FROM NIVEL Where cdOrganograma = " & glbcdOrganogramaPrincipal

            locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma, snpNivel3)

            If Not locNumErro Then
                ' Erro ao ler tabela Nivel
                Exit Sub
            End If

            If snpNivel3.EOF Then
                supSMsgBox("Erro ao Ler Nivel.", vbOKOnly + vbInformation)
            Else
                locCdNivel11 = snpNivel3.Item("Nivel").Value

                ' Lists the principal chart's lotações in code order, left-joined to their site
                ' and the month's ICLocalContabil rows. The EXISTS keeps a lotação only when some
                ' employee sits in a site of a lotação whose code starts with its own (LIKE
                ' prefix%), was not dismissed before the first of the month and was admitted by
                ' the cutoff. A site with several mappings yields several rows.
                glbSQL = "SELECT LO.cdLocal, cdLotacao, dsLocal, dsLotacao, ICLocalContabil.cdLocalContabil, nrNivel, ORGANOGRAMA.dsMascara"
                glbSQL = glbSQL & "   From LOTACAO LO"
                glbSQL = glbSQL & "        left join Local on Local.cdLocal = LO.cdLocal"
                glbSQL = glbSQL & "        left join ICLocalContabil on ICLocalContabil.cdLocal = LO.cdLocal"
                glbSQL = glbSQL & "                 AND nrAnoExercicio = " & snpTipoIntegracao.Item("nrAnoExercicio").Value
                glbSQL = glbSQL & "                 AND nrMesExercicio = " & snpTipoIntegracao.Item("nrMesExercicio").Value
                glbSQL = glbSQL & "        ,ORGANOGRAMA"
                glbSQL = glbSQL & "  Where LO.cdOrganograma = " & glbcdOrganogramaPrincipal
                glbSQL = glbSQL & "    AND ORGANOGRAMA.cdOrganograma = LO.cdOrganograma"
                glbSQL = glbSQL & "    AND (EXISTS  ( Select 1 from Funcionario where Funcionario.cdLocal in (select L.cdLocal from LOTACAO L WHERE L.cdLotacao like LO.cdLotacao+'%' AND cdLocal <> 0 AND cdOrganograma = ORGANOGRAMA.cdOrganograma)"
                glbSQL = glbSQL & "           and (dtRescisao is null or dtRescisao >= #" & Format6(locStr, "mm/dd/yyyy", 0, 0) & "#) "
                ' Admission cutoff: one day before the first of the month, then moved forward one
                ' month with DateAdd.
                glbSQL = glbSQL & "           and dtAdmissao <= #" & Format6(DateAdd6("m", 1, DateAdd6("d", -1, locStr)), "mm/dd/yyyy", 0, 0) & "#))"
                glbSQL = glbSQL & "  order by cdLotacao"

                locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma, snpNivel3)

                If Not locNumErro Then
                    ' Erro ao Ler Tabela Lotacao e Local
                    Exit Sub
                End If

                If snpNivel3.EOF Then
                    supSMsgBox("Não existem dados para impressão.", vbOKOnly + vbInformation)
                Else

                    Screen6.MousePointer = vbHourglass
                    ' 132-character buffer that supMontaLinha fills at fixed columns: lotação at
                    ' 1, description at 32, site code at 73, site name at 78, accounting location
                    ' at 109.
                    locLi = Space(132)

                    ' Header segments are delimited by <@ and @>: company, title, reference month
                    ' from glbDtRef and the column heading; the body runs only when initialization
                    ' succeeds.
                    If supInicializaRelatorio(234, "<@" & glbNomeEmpresa & "@><@Lotações do Organograma Principal@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Lotação " & Space(23) & "Nome" & Space(36) & " Local de Trabalho/Vínculo" & Space(10) & "Local Contábil@>", Nothing) Then

                        Do Until snpNivel3.EOF

                            ' Stops on a user cancel; supFinalizaRelatorio still runs after the
                            ' loop.
                            If glbRelatorioCancelado Then
                                Exit Do
                            End If

                            ' After a page break a blank line separates the header from the first
                            ' detail line.
                            If glbSaltouPagina Then
                                locLinhaBranco = ""
                                supImprimeLinha(locLinhaBranco, "")
                            End If

                            supMontaLinha(locLi, supEditaMascara(snpNivel3.Item("cdLotacao").Value, (snpNivel3.Item("dsMascara").Value)), 30, "E", 1)
                            supMontaLinha(locLi, snpNivel3.Item("dsLotacao").Value, 40, "E", 32)

                            ' Only deepest-level lotações show a site and accounting location;
                            ' upper levels print just code and description.
                            If snpNivel3.Item("nrNivel").Value = locCdNivel11 Then

                                supMontaLinha(locLi, snpNivel3.Item("cdlocal").Value, 4, "E", 73)
                                supMontaLinha(locLi, snpNivel3.Item("dsLocal").Value, 30, "E", 78)

                                ' Null means the left join found no ICLocalContabil row;
                                ' underscores mark the blank to fill.
                                If IsNull(snpNivel3.Item("cdLocalContabil").Value) Then
                                    supMontaLinha(locLi, "__________", 10, "E", 109)
                                Else
                                    supMontaLinha(locLi, snpNivel3.Item("cdLocalContabil").Value, 10, "E", 109)
                                End If

                                supImprimeLinha(locLi, "")

                                ' With a reference type set, lists every bond or indicator value
                                ' under the site with its own accounting location.
                                If Trim(snpTipoIntegracao.Item("inReferencia").Value) <> "" Then
                                    If snpTipoIntegracao.Item("inReferencia").Value = "V" Then
                                        glbSQL = "Select cdVinculoEmpregaticio cdReferencia, dsVinculoEmpregaticio dsReferencia from VinculoEmpregaticio ORDER BY cdVinculoEmpregaticio"
                                        subtitulo = "---Vínculos---"
                                    ElseIf snpTipoIntegracao.Item("inReferencia").Value = "I" Then
                                        glbSQL = "Select cdIndicador cdReferencia, dsIndicador dsReferencia from IndicadorFuncional ORDER BY cdIndicador"
                                        subtitulo = "--Indicadores--"
                                    End If

                                    locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma)

                                    If Not locNumErro Then
                                        Exit Sub
                                    End If

                                    If Not glbSnapShot.EOF Then

                                        supMontaLinha(locLi, subtitulo, 15, "E", 52)

                                        Do While Not glbSnapShot.EOF

                                            supMontaLinha(locLi, glbSnapShot.Item("cdReferencia").Value, 4, "E", 73)
                                            supMontaLinha(locLi, glbSnapShot.Item("dsReferencia").Value, 30, "E", 78)

                                            ' Looks up the mapping for this site, month and
                                            ' reference; zero accounting locations are excluded,
                                            ' so they print as underscores.
                                            glbSQL = "SELECT cdLocalContabil from ICLocalContabil "
                                            glbSQL = glbSQL & " Where nrAnoExercicio = " & snpTipoIntegracao.Item("nrAnoExercicio").Value
                                            glbSQL = glbSQL & "   AND nrMesExercicio = " & snpTipoIntegracao.Item("nrMesExercicio").Value
                                            glbSQL = glbSQL & "   AND cdLocal = " & snpNivel3.Item("cdlocal").Value
                                            glbSQL = glbSQL & "   AND cdReferencia = " & glbSnapShot.Item("cdReferencia").Value
                                            glbSQL = glbSQL & "   AND cdLocalContabil <> 0"

                                            locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma, snpConta)

                                            If Not locNumErro Then
                                                Exit Sub
                                            End If

                                            If snpConta.EOF Then
                                                supMontaLinha(locLi, "__________", 10, "E", 109)
                                            Else
                                                supMontaLinha(locLi, If(IsNull(snpConta.Item("cdLocalContabil").Value), "__________", snpConta.Item("cdLocalContabil").Value), 10, "E", 109)
                                            End If

                                            supImprimeLinha(locLi, "")

                                            glbSnapShot.MoveNext()

                                        Loop

                                    End If

                                    glbSnapShot.Close()

                                End If

                            End If

                            supImprimeLinha(locLi, "")

                            ' A blank line follows each level 3 lotação, separating the groups.
                            If snpNivel3.Item("nrNivel").Value = 3 Then
                                locLinhaBranco = ""
                                supImprimeLinha(locLinhaBranco, "")
                            End If

                            snpNivel3.MoveNext()

                        Loop

                        locLinhaBranco = ""
                        supImprimeLinha(locLinhaBranco, "")

                        supFinalizaRelatorio(Nothing)

                    End If

                End If

            End If

            snpNivel3.Close()

            Screen6.MousePointer = vbDefault

            Me.SetFocus()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the form: re-enables the month field, reopens the default ICTipo row, resets sorting
    ''' and situation and reloads the grid. Grava also calls it after saving or rolling back.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Dim locNumErro As Short

        Try

            Label1.Visible = True
            Label2.Visible = True

            ' Restores lotação ordering, which CarregaDados reads.
            Me.chkOrdenaLotacao.Value = vbChecked

            sbbButtonBar.ButtonEnabled("Limpa") = True
            sbbButtonBar.ButtonEnabled("Imprime") = True

            Me.lblReferencia.Caption = ""

            msknrAnoExercicio.Enabled = True
            supVoltaCampo(msknrAnoExercicio)

            ' Only situations "A" and "F" qualify; ordering by inSituacao puts "A" rows before "F"
            ' rows, so an "A" month is chosen when one exists.
            glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F') order by inSituacao"

            locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma, snpTipoIntegracao)

            If Not locNumErro Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If Not snpTipoIntegracao.EOF Then
                ' Formats the first row's month and year as "MM/YYYY": month 3 of 2021 gives
                ' "03/2021"; locDataInicial keeps that text for the employee count.
                msknrAnoExercicio.Text = Format6(Format6(snpTipoIntegracao.Item("nrMesExercicio").Value, "00", 0, 0) & "/" &
                                                 Format6(snpTipoIntegracao.Item("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)
                locDataInicial = msknrAnoExercicio.FormattedText
            End If

            lblOrg.Enabled = True
            Me.lblOrg.Caption = "Organograma Contábil: "
            lblOrg.Enabled = False

            ' After a clear CarregaDados must return rows in query order.
            glfNumFuncOrdenado = False
            glfSituacaoCompetencia = ""

            CarregaDados()


        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try

    End Sub

    ''' <summary>
    ''' Sets defaults, disables Grava until a month is accepted, opens the default ICTipo row and
    ''' loads the grid. Without any ICTipo row in situation "A" or "F" the form shrinks to nothing
    ''' and sends Ctrl+F4 to close itself.
    ''' </summary>
    Private Sub Form_Load()

        Dim locNumErro As Short

        Try

            ' Order by lotação code and site, no employee-count order yet, and the next column 5
            ' click sorts.
            glfOrdenacao = 1
            glfPrimeiraVez = True
            glfNumFuncOrdenado = False

            glfOrdenaFunc = True

            ajustaPropriedadesPadrao(Me)

            locEmCopia = 0

            sbbButtonBar.ButtonEnabled("Grava") = False

            ' Columns 2 (reference) and 3 (accounting location) get lookup buttons, handled in
            ' tgrnrCampo_ButtonClick.
            tgrnrCampo.ColumnButton(2) = True
            tgrnrCampo.ColumnButton(3) = True

            glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F') order by inSituacao"

            locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma, snpTipoIntegracao)

            If Not locNumErro Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If snpTipoIntegracao.EOF Then
                supSMsgBox("Não foram encontradas configurações para Integração Contábil.", vbOKOnly + vbExclamation)
                Screen6.MousePointer = vbDefault
                Me.Width = 0
                Me.Height = 0
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            Else
                msknrAnoExercicio.Text = Format6(Format6(snpTipoIntegracao.Item("nrMesExercicio").Value, "00", 0, 0) & "/" &
                                                 Format6(snpTipoIntegracao.Item("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)
                locDataInicial = msknrAnoExercicio.FormattedText
            End If

            CarregaDados()

            ' With rows loaded, a Tab moves focus on from the current field.
            If tgrnrCampo.Rows > 0 Then
                modRotinas.SendKeys("{Tab}", False)
            End If

        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds glfTabelaCampo and the grid from the database for the month in snpTipoIntegracao,
    ''' sets up the reference column for the reference type and shows the accounting chart code.
    ''' In-memory edits are discarded.
    ''' </summary>
    Private Sub CarregaDados()

        Dim locData As String
        Dim locNumErro As Short

        ' First day of the month in locDataInicial, e.g. "01/03/2021", for the employee date
        ' window.
        locData = "01/" & locDataInicial

        ' With a reference type, columns 2 and 6 are shown and column 4 narrows from 76 to 57 to
        ' make room; without one both are hidden.
        If Trim(snpTipoIntegracao.Item("inReferencia").Value) <> "" Then
            tgrnrCampo.ColumnVisible(2) = True
            tgrnrCampo.ColumnVisible(6) = True
            tgrnrCampo.ColumnWidth(4) = 57
        End If

        If Trim(snpTipoIntegracao.Item("inReferencia").Value) = "" Then
            lblReferencia.Caption = "Referência: Sem Referência."
            tgrnrCampo.ColumnVisible(2) = False
            tgrnrCampo.ColumnVisible(6) = False
            tgrnrCampo.ColumnWidth(4) = 76

        ElseIf snpTipoIntegracao.Item("inReferencia").Value = "V" Then
            lblReferencia.Caption = "Referência pelo Vínculo Empregatício"
            tgrnrCampo.ColumnName(2) = "Vínculo"
            tgrnrCampo.ColumnMask(2) = "###0"

        ElseIf snpTipoIntegracao.Item("inReferencia").Value = "I" Then
            lblReferencia.Caption = "Referência pelo Indicador Funcional " & snpTipoIntegracao.Item("cdIndicador").Value & " - " & BuscaDescricao("IndicadorFuncional", snpTipoIntegracao.Item("cdIndicador").Value, "cdIndicador", "dsIndicador", "")
            tgrnrCampo.ColumnName(2) = "Indicador"
            tgrnrCampo.ColumnMask(2) = "###0"

        End If

        lblOrg.Enabled = True
        lblOrg.Caption = "Organograma Contábil: " & snpTipoIntegracao.Item("cdOrganogramaContabil").Value
        lblOrg.Enabled = False

        ' One row per lotação of the principal chart whose site has cdLocalDestino = 0,
        ' left-joined to the month's mappings, so an unmapped site still gives one row with null
        ' reference and location. nmLotacaoContabil is the level 7 accounting node for the mapped
        ' location; nrFuncionarios counts the site's employees not dismissed before the first day
        ' and admitted by the cutoff.
        glbSQL = "SELECT L.cdLotacao , L.cdLocal , L.dsLotacao , LC.cdReferencia , LC.cdLocalContabil ,"
        glbSQL = glbSQL & "       (SELECT top 1 nmLotacao FROM ICLotacaoOrganograma LO"
        glbSQL = glbSQL & "         Where LO.nrAnoExercicio = LC.nrAnoExercicio"
        glbSQL = glbSQL & "           AND LO.nrMesExercicio = LC.nrMesExercicio"
        glbSQL = glbSQL & "           AND LO.nrNivel = 7 "
        glbSQL = glbSQL & "           AND LO.cdOrganograma = " & snpTipoIntegracao.Item("cdOrganogramaContabil").Value
        glbSQL = glbSQL & "           AND LO.cdLocalContabil = LC.cdLocalContabil) nmLotacaoContabil ,"
        glbSQL = glbSQL & "      ( Select count (*) from Funcionario where Funcionario.cdLocal = L.cdLocal"
        glbSQL = glbSQL & "           and (dtRescisao is null or dtRescisao >= #" & Format6(locData, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & "           and dtAdmissao <= #" & Format6(DateAdd6("m", 1, DateAdd6("d", -1, locData)), "mm/dd/yyyy", 0, 0) & "#) as nrFuncionarios"
        glbSQL = glbSQL & "  FROM LOCAL LO, LOTACAO L"
        glbSQL = glbSQL & "       LEFT JOIN ICLocalContabil LC ON LC.cdLocal = L.cdLocal AND LC.nrAnoExercicio = " & snpTipoIntegracao.Item("nrAnoExercicio").Value & " AND LC.nrMesExercicio = " & snpTipoIntegracao.Item("nrMesExercicio").Value
        glbSQL = glbSQL & " Where L.cdOrganograma = " & glbcdOrganogramaPrincipal
        glbSQL = glbSQL & "   AND L.cdLocal = LO.cdLocal AND LO.cdLocalDestino = 0"

        ' Checked: lotação code first, then site code (glfOrdenacao 1) or description (2);
        ' unchecked: site code or description alone.
        If Me.chkOrdenaLotacao.Value = vbChecked Then
            If glfOrdenacao = 1 Then
                glbSQL = glbSQL & "  ORDER BY L.cdLotacao , L.cdLocal"
            ElseIf glfOrdenacao = 2 Then
                glbSQL = glbSQL & "  ORDER BY L.cdLotacao , L.dsLotacao"
            End If
        Else
            If glfOrdenacao = 1 Then
                glbSQL = glbSQL & "  ORDER BY L.cdLocal"
            ElseIf glfOrdenacao = 2 Then
                glbSQL = glbSQL & "  ORDER BY L.dsLotacao"
            End If
        End If

        locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma)

        ' Only a result of -1 loads; on failure the array and grid keep their previous contents.
        If (Not locNumErro) = 0 Then

            ' Index 0 is a placeholder, so the first record lands in element 1.
            ReDim glfTabelaCampo(0)

            Do While Not glbSnapShot.EOF
                ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)

                ' Site code and lotação description joined by a hyphen; later code splits on that
                ' hyphen.
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).cdlocal = glbSnapShot.Item("cdlocal").Value & "-" & glbSnapShot.Item("dsLotacao").Value
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).cdReferencia = TrataNulo(glbSnapShot.Item("cdReferencia").Value, "V")
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).cdLocalContabil = TrataNulo(glbSnapShot.Item("cdLocalContabil").Value, "V")
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).dsLocalContabil = TrataNulo(glbSnapShot.Item("nmLotacaoContabil").Value, "S")
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).nrFuncionarios = glbSnapShot.Item("nrFuncionarios").Value
                ' Remembers that the row came with reference 0, which CellValidate protects.
                If glbSnapShot.Item("cdReferencia").Value = 0 Then
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).inOriginalZero = 1
                Else
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).inOriginalZero = 0
                End If

                glbSnapShot.MoveNext()

            Loop

            glbSnapShot.Close()

            ' Grid rows equal UBound, so grid row n maps to element n; focus goes to row 1 when
            ' there is data, otherwise row 0.
            tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
            tgrnrCampo.RowIndex = 0

            If UBound6(glfTabelaCampo, 1) > 0 Then
                tgrnrCampo.RowIndex = 1
            End If

            tgrnrCampo.Refresh(0)

            ' Keeps the employee-count order across reloads and refreshes the lotação lists for
            ' row 1.
            If glfNumFuncOrdenado Then
                subOrdenarArray()
                CarregaListas(1)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Appends an empty element and grows the grid to match; used by RowDelete so the grid keeps at
    ''' least one row.
    ''' </summary>
    Private Sub subIncluiNovaLinha()

        'Incluir mais uma posição no array
        ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)
        tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Fills the focused cell from a lookup: column 2 from bonds or from the sequences of the
    ''' configured indicator, column 3 from the accounting chart's nodes for the month. The picked
    ''' value goes into the cell, Tab moves on, and glbItemSelect is reset.
    ''' </summary>
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick

        Try

            Screen6.MousePointer = vbHourglass

            DoEvents6()

            If tgrnrCampo.ColumnIndex = 2 Then

                If snpTipoIntegracao.Item("inReferencia").Value = "V" Then

                    ' The bond lookup also returns its choice through glbItemSelect.
                    ConsultaTabela("Vinculo Empregaticio", "")

                    If glbItemSelect <> "" Then

                        tgrnrCampo.Text = glbItemSelect
                        modRotinas.SendKeys("{TAB}", False)

                        glbItemSelect = Null6

                    End If

                ElseIf snpTipoIntegracao.Item("inReferencia").Value = "I" Then

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Indicador Funcional"
                    glbNomeTabela = "IndicadorFuncionalSequencia"

                    glbCampo = "@nrSequencia dsSequencia"

                    glbTamanhoColunas = "10 15"
                    glbNomeColunas = "[Sequência] [Descrição]"

                    glbRetorno = "nrSequencia"

                    ' Only sequences of the indicator configured in ICTipo are offered.
                    glbSQL = "SELECT nrSequencia, dsSequencia FROM IndicadorFuncionalSequencia WHERE cdIndicador = " & snpTipoIntegracao.Item("cdIndicador").Value
                    glbSQL = glbSQL & " ORDER BY nrSequencia"

                    supConsultaTabela("", Nothing)

                    'Verificar o retorno da consulta de tabela
                    If glbItemSelect <> "" Then

                        tgrnrCampo.Text = glbItemSelect
                        modRotinas.SendKeys("{TAB}", False)

                        glbItemSelect = Null6

                    End If

                End If

            ElseIf tgrnrCampo.ColumnIndex = 3 Then

                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

                glbTituloConsulta = "Local Contábil no Organograma Contábil"
                glbNomeTabela = "Lotacao"

                glbCampo = "cdLotacao @nmLotacao cdLocalContabil Total"
                glbNomeColunas = "[Lotação] [Descrição] [Local Contábil] [Vinculados]"

                glbTamanhoColunas = "35 47 12 10"

                glbRetorno = "cdLocalContabil"

                ' Total is "S" when some ICLocalContabil row at nrNivel 7 already uses the node's
                ' accounting location, marking it as linked.
                glbSQL = "SELECT cdLotacao, nmLotacao, cdLocalContabil,  "
                glbSQL = glbSQL & "  (Select TOP 1 'S'  from ICLocalContabil where ICLocalContabil.cdLocalContabil = ICLotacaoOrganograma.cdLocalContabil and nrNivel = 7) as Total"
                glbSQL = glbSQL & "  From ICLotacaoOrganograma"
                glbSQL = glbSQL & " WHERE cdOrganograma in (Select TOP 1 cdOrganogramaContabil FROM ICTipo WHERE cdTipoIntegracao = 1 and nrAnoExercicio = ICLotacaoOrganograma.nrAnoExercicio"
                glbSQL = glbSQL & " and nrMesExercicio = ICLotacaoOrganograma.nrMesExercicio ORDER BY cdOrganogramaContabil DESC)"
                glbSQL = glbSQL & " AND nrAnoExercicio = " & snpTipoIntegracao.Item("nrAnoExercicio").Value
                glbSQL = glbSQL & " AND nrMesExercicio = " & snpTipoIntegracao.Item("nrMesExercicio").Value
                ' Nodes of levels below 8 are listed, though CellValidate accepts only level 7.
                glbSQL = glbSQL & "   AND nrNivel < 8"
                glbSQL = glbSQL & " ORDER BY cdLotacao"

                ' Cleared first so an earlier selection is not taken for this one.
                glbItemSelect = ""
                supConsultaTabela("NOVACONSULTA", Nothing)

                'Verificar o retorno da consulta de tabela
                If glbItemSelect <> "" Then

                    tgrnrCampo.Text = glbItemSelect

                    glbItemSelect = Null6

                    modRotinas.SendKeys("{TAB}", False)

                End If

            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try

    End Sub

    ''' <summary>
    ''' Handles grid clicks: a header click on column 1 toggles the order (only when lotação
    ''' ordering is off), a header click on column 5 toggles the employee-count order, a click on
    ''' column 6 of a data row inserts a blank copy of that row below it, and any other data row
    ''' click refreshes the side lists.
    ''' </summary>
    Private Sub tgrnrCampo_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles tgrnrCampo.ClickOnPoint

        Try

            ' Nothing to act on without a current ICTipo row.
            If snpTipoIntegracao.EOF Then
                Exit Sub
            End If

            If Me.chkOrdenaLotacao.Value = vbUnchecked And Row = 0 And col = 1 Then

                If glfOrdenacao = 1 Then
                    glfOrdenacao = 2
                Else
                    glfOrdenacao = 1
                End If

                If tgrnrCampo.Rows > 0 Then
                    CarregaDados()
                    CarregaListas(1)
                End If

            ElseIf Row = 0 And col = 5 Then

                tgrnrCampo.RowIndex = 0

                ' First click partitions the array in memory; second click reloads in query order.
                If glfOrdenaFunc Then

                    Screen6.MousePointer = vbHourglass
                    subOrdenarArray()
                    glfOrdenaFunc = False
                    Screen6.MousePointer = vbDefault

                Else

                    Screen6.MousePointer = vbHourglass

                    glfOrdenaFunc = True
                    glfNumFuncOrdenado = False
                    CarregaDados()

                    Screen6.MousePointer = vbDefault

                End If

            ElseIf Row > 0 And col = 6 Then

                ' Copy: grow the array by one, then shift from the end down to the clicked row so
                ' element Row+1 becomes a copy of Row. With rows 1 to 3 and Row = 2, element 4
                ' gets 3 and element 3 gets 2.
                locEmCopia = 1
                tgrnrCampo.RowIndex = Row

                ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)
                For glfIndice = UBound6(glfTabelaCampo, 1) - 1 To tgrnrCampo.RowIndex Step -1
                    glfTabelaCampo(glfIndice + 1) = glfTabelaCampo(glfIndice)
                Next
                tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)

                ' The copy keeps the site and employee count but clears reference and accounting
                ' location; inOriginalZero 0 lets the user give it a nonzero reference.
                glfTabelaCampo(Row + 1).cdReferencia = 0
                glfTabelaCampo(Row + 1).cdLocalContabil = 0
                glfTabelaCampo(Row + 1).dsLocalContabil = ""
                glfTabelaCampo(Row + 1).inOriginalZero = 0

                tgrnrCampo.ColumnIndex = 2
                tgrnrCampo.RowIndex = Row + 1

                ' Redraws every row from the end down to the new one, since they all shifted.
                For glfIndice = UBound6(glfTabelaCampo, 1) To tgrnrCampo.RowIndex Step -1
                    tgrnrCampo.RefreshRow = glfIndice
                Next

                tgrnrCampo.Refresh(0)
                tgrnrCampo.RowIndex = Row + 1

                ' Cancel stops the grid's own click handling; the copy flag is lowered only after
                ' the copy is complete.
                Cancel = True
                locEmCopia = 0

            ElseIf Row <> 0 Then
                CarregaListas(Row)
            End If

        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try

    End Sub

    ''' <summary>
    ''' Fills two list boxes for a grid row: lstLotaPri with the lotação chain of the row's site in
    ''' the principal chart, lstLotaCB with the chain of its accounting location in the accounting
    ''' chart, each ordered by level. Row 0 leaves both lists untouched.
    ''' </summary>
    Private Sub CarregaListas(ByVal Row As Short)

        Dim locLocal As Short
        Dim locLotacao As String
        Dim locMascara As String

        locLotacao = ""
        locMascara = ""

        If Row <> 0 Then

            'Os locais são mostrados somente pela lotação primária.
            'O nome do local é buscado no cadastro de LOTAÇÃO.
            lstLotaPri.Clear()

            ' Site code from the text before the hyphen.
            locLocal = Mid(glfTabelaCampo(Row).cdlocal, 1, InStr(glfTabelaCampo(Row).cdlocal, "-") - 1)

            ' Finds the lotação of this site and the chart's code mask; only the first match is
            ' used.
            glbSQL = "Select L.cdLotacao, O.dsMascara from LOTACAO L, ORGANOGRAMA O where L.cdOrganograma = O.cdOrganograma AND O.cdOrganograma = " & glbCdOrganogramaPrincipal & " and cdLocal = " & Val(locLocal)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then

                locLotacao = glbSnapShot.Item("cdLotacao").Value
                locMascara = glbSnapShot.Item("dsMascara").Value

                glbSQL = "Select * from LOTACAO where cdOrganograma = " & glbCdOrganogramaPrincipal & " AND cdLotacao in ('" & locLotacao & "'"

                ' Each non-blank supDesceNivelMascara result is added to the IN list; the loop
                ' ends once the code is 1 character or less, so it depends on each call returning
                ' a shorter code.
                Do While Len6(locLotacao) > 1
                    locLotacao = supDesceNivelMascara(locLotacao, locMascara)
                    If Trim(locLotacao) <> "" Then
                        glbSQL = glbSQL & ",'" & Trim(locLotacao) & "'"
                    End If
                Loop

                glbSQL = glbSQL & ") ORDER BY nrNivel"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma) Then
                    Exit Sub
                End If

                Do While Not glbSnapShot.EOF
                    ' Each line shows the code formatted with the chart mask and the description.
                    lstLotaPri.AddItem((supEditaMascara(glbSnapShot.Item("cdLotacao").Value, locMascara) & " - ") & glbSnapShot.Item("dsLotacao").Value, -1)
                    glbSnapShot.MoveNext()
                Loop

            End If

            'Os locais contábeis são informados pelo organograma contábil.
            'e a descrição buscada nele.
            locLocal = glfTabelaCampo(Row).cdLocalContabil

            glbSQL = "SELECT L.cdLotacao, O.dsMascaraOrganograma "
            glbSQL = glbSQL & "  FROM ICLotacaoOrganograma L, ICTIPO O"
            glbSQL = glbSQL & " Where L.cdOrganograma = " & snpTipoIntegracao.Item("cdOrganogramaContabil").Value
            glbSQL = glbSQL & "   AND L.cdLocalContabil = " & locLocal
            glbSQL = glbSQL & "   AND L.nrNivel = 7"
            glbSQL = glbSQL & "   AND L.cdOrganograma = O.cdOrganogramaContabil"
            glbSQL = glbSQL & "   AND L.nrAnoExercicio = O.nrAnoExercicio"
            glbSQL = glbSQL & "   AND L.nrAnoExercicio = " & snpTipoIntegracao.Item("nrAnoExercicio").Value
            glbSQL = glbSQL & "   AND L.nrMesExercicio = " & snpTipoIntegracao.Item("nrMesExercicio").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma) Then
                Exit Sub
            End If

            lstLotaCB.Clear()

            If Not glbSnapShot.EOF Then

                locLotacao = glbSnapShot.Item("cdLotacao").Value
                locMascara = glbSnapShot.Item("dsMascaraOrganograma").Value

                glbSQL = "Select * from ICLotacaoOrganograma where nrMesExercicio = " & snpTipoIntegracao.Item("nrMesExercicio").Value & " AND nrAnoExercicio = " & snpTipoIntegracao.Item("nrAnoExercicio").Value & " AND cdOrganograma = " & snpTipoIntegracao.Item("cdOrganogramaContabil").Value & " AND (cdLotacao = '" & locLotacao & "'"

                ' Same walk as for the principal chart, with OR terms instead of an IN list.
                Do While Len6(locLotacao) > 1
                    locLotacao = supDesceNivelMascara(locLotacao, locMascara)
                    If Trim(locLotacao) <> "" Then
                        glbSQL = glbSQL & " OR cdLotacao = '" & Trim(locLotacao) & "'"
                    End If
                Loop

                glbSQL = glbSQL & ") ORDER BY nrNivel"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma) Then
                    Exit Sub
                End If

                Do While Not glbSnapShot.EOF
                    lstLotaCB.AddItem(supEditaMascara(glbSnapShot.Item("cdLotacao").Value, locMascara) & " - " & glbSnapShot.Item("nmLotacao").Value, -1)
                    glbSnapShot.MoveNext()
                Loop

            End If

        End If

    End Sub

    ''' <summary>
    ''' Deletes a grid row only when funValidaDelete allows it, then shifts later elements up over
    ''' the current row, shrinks the array and redraws.
    ''' </summary>
    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete

        Try

            If Not funValidaDelete(glfTabelaCampo(Row).cdlocal) Then
                Exit Sub
            End If

            ' Shifts from the grid's current row (RowIndex), not from the Row argument.
            For glfIndice = tgrnrCampo.RowIndex To UBound6(glfTabelaCampo, 1) - 1
                glfTabelaCampo(glfIndice) = glfTabelaCampo(glfIndice + 1)
            Next

            ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) - 1)

            tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)

            For glfIndice = 1 To tgrnrCampo.Rows
                tgrnrCampo.RefreshRow = glfIndice
            Next

            ' An empty array gets a blank row so the grid is never left without rows.
            If UBound6(glfTabelaCampo, 1) = 0 Then
                subIncluiNovaLinha()
            Else
                tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
                tgrnrCampo.Refresh(0)
            End If

            tgrnrCampo.ColumnIndex = 2

        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell text for the virtual grid from the element with the same index; column 6 gets
    ''' nothing and numbers become text by implicit conversion.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch

        Try

            Select Case col

                Case 1
                    Value = glfTabelaCampo(Row).cdlocal
                Case 2
                    Value = glfTabelaCampo(Row).cdReferencia
                Case 3
                    Value = glfTabelaCampo(Row).cdLocalContabil
                Case 4
                    Value = glfTabelaCampo(Row).dsLocalContabil
                Case 5
                    Value = glfTabelaCampo(Row).nrFuncionarios

            End Select

        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try

    End Sub

    ''' <summary>
    ''' Tooltip for the reference column: the description of the bond, or of the sequence within the
    ''' configured indicator.
    ''' </summary>
    Private Sub tgrnrCampo_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles tgrnrCampo.FetchToolTip
        Try
            Select Case col
                Case 2
                    If snpTipoIntegracao.Item("inReferencia").Value = "V" Then
                        Value = BuscaDescricao("VinculoEmpregaticio", glfTabelaCampo(Row).cdReferencia, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")
                    ElseIf snpTipoIntegracao.Item("inReferencia").Value = "I" Then
                        Value = BuscaDescricao_2("IndicadorFuncionalSequencia", snpTipoIntegracao.Item("cdIndicador").Value, "cdIndicador", glfTabelaCampo(Row).cdReferencia, "nrSequencia", "dsSequencia")
                    End If
            End Select
        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the side lists in step with the current row.
    ''' </summary>
    Private Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange

        Try

            If tgrnrCampo.Rows > 0 Then
                CarregaListas(tgrnrCampo.RowIndex)
            End If

        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try

    End Sub

    ''' <summary>
    ''' Validates an edited cell and writes it into glfTabelaCampo: column 2 holds the reference,
    ''' column 3 the accounting location. Setting Cancel rejects the value and keeps the cell in
    ''' edit. Afterwards Grava is re-enabled unless the month's situation forbids saving.
    ''' </summary>
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Dim i As Short
        Dim locContaLocal As Short
        Dim locLocal As Short
        Dim locNumErro As Short

        Try

            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If

            ' No validation while focus goes to the month field or the button bar.
            If Me.ActiveControl6 Is msknrAnoExercicio Then
                Exit Sub
            End If

            If Me.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            ' Não permitir incluir duas linhas para a mesma referência.

            Select Case col
                Case 2

                    ' A nonzero reference is refused on the protected zero row and must exist: a
                    ' bond, or a sequence of the configured indicator.
                    If Val(Value) <> 0 Then

                        If glfTabelaCampo(Row).inOriginalZero = 1 Then
                            supSMsgBox("É necessário manter 1 linha com " & If(snpTipoIntegracao.Item("inReferencia").Value = "V", "Vínculo", "Indicador") & " Zero por Local de Trabalho.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        If snpTipoIntegracao.Item("inReferencia").Value = "V" Then
                            glbItemSelect = BuscaDescricao("VinculoEmpregaticio", Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")
                            If Trim(glbItemSelect & "") = "" Then
                                supSMsgBox("Vínculo Empregatício não cadastrado.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        ElseIf snpTipoIntegracao.Item("inReferencia").Value = "I" Then
                            glbItemSelect = BuscaDescricao_2("IndicadorFuncionalSequencia", snpTipoIntegracao.Item("cdIndicador").Value, "cdIndicador", Value, "nrSequencia", "dsSequencia")
                            If Trim(glbItemSelect & "") = "" Then
                                supSMsgBox("Indicador Funcional não cadastrado.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                    End If

                    'Validar repetição somente quando não estiver em copia
                    If locEmCopia = 0 Then

                        ' Rejects a reference already used by another row of the same site: if
                        ' site 12 has rows with references 0 and 3, typing 3 in the other row is
                        ' refused. Zero takes part too, so a second zero row of a site is refused
                        ' outside copying.
                        For i = 1 To UBound6(glfTabelaCampo, 1)

                            locLocal = Mid(glfTabelaCampo(i).cdlocal, 1, InStr(glfTabelaCampo(i).cdlocal, "-") - 1)
                            locContaLocal = Mid(glfTabelaCampo(Row).cdlocal, 1, InStr(glfTabelaCampo(Row).cdlocal, "-") - 1)

                            If glfTabelaCampo(i).cdReferencia = Value And
                               locLocal = locContaLocal And
                               i <> Row Then
                                If snpTipoIntegracao.Item("inReferencia").Value = "V" Then
                                    supSMsgBox("Vínculo já informado.", vbOKOnly + vbExclamation)
                                ElseIf snpTipoIntegracao.Item("inReferencia").Value = "I" Then
                                    supSMsgBox("Indicador já informado.", vbOKOnly + vbExclamation)
                                End If
                                Cancel = True
                                Exit Sub
                            End If

                        Next

                    End If

                    glfTabelaCampo(Row).cdReferencia = Value

                    ' Validar se o valor digitado está cadastrado
                Case 3

                    ' Zero clears the accounting location and its name without any lookup.
                    If Val(Value) = 0 Then
                        glfTabelaCampo(Row).cdLocalContabil = Value
                        glfTabelaCampo(Row).dsLocalContabil = ""
                        tgrnrCampo.RefreshRow = Row
                        Exit Sub
                    End If

                    'Validar repetição somente quando não estiver em copia
                    If locEmCopia = 0 Then
                        ' Rejects the same reference with the same accounting location twice
                        ' within a site.
                        For i = 1 To UBound6(glfTabelaCampo, 1)

                            locLocal = Mid(glfTabelaCampo(i).cdlocal, 1, InStr(glfTabelaCampo(i).cdlocal, "-") - 1)
                            locContaLocal = Mid(glfTabelaCampo(Row).cdlocal, 1, InStr(glfTabelaCampo(Row).cdlocal, "-") - 1)

                            If glfTabelaCampo(i).cdReferencia = glfTabelaCampo(Row).cdReferencia And
                               glfTabelaCampo(i).cdLocalContabil = Value And
                               locLocal = locContaLocal And i <> Row Then
                                supSMsgBox("Local Contábil já informado.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                        Next
                    End If

                    ' The location must exist in the accounting chart for the exercise year; only
                    ' the first matching row is checked, and it must be level 7.
                    glbSQL = "SELECT * FROM ICLotacaoOrganograma"
                    glbSQL = glbSQL & " WHERE cdLocalContabil = " & Val(Value)
                    glbSQL = glbSQL & " AND cdOrganograma = " & snpTipoIntegracao.Item("cdOrganogramaContabil").Value
                    glbSQL = glbSQL & " AND nrAnoExercicio = " & snpTipoIntegracao.Item("nrAnoExercicio").Value

                    locNumErro = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TEMPORARIA, glbPlataforma)

                    If Not locNumErro Then
                        Exit Sub
                    End If

                    If Not glbSnapShot.EOF Then
                        If glbSnapShot.Item("nrNivel").Value <> 7 Then
                            supSMsgBox("O Local Contábil selecionado deve ser do nível 7.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfTabelaCampo(Row).dsLocalContabil = glbSnapShot.Item("nmLotacao").Value
                    Else
                        supSMsgBox("Local Contábil não cadastrado.", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfTabelaCampo(Row).cdLocalContabil = Value
                    tgrnrCampo.RefreshRow = Row

            End Select

            ' Re-evaluated after each accepted edit so Grava reflects the month's situation.
            If glfSituacaoCompetencia = "F" Or glfSituacaoCompetencia = "E" Or snpTipoIntegracao.Item("INSITUACAO").Value = "" Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            Else
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

        Catch ex As Exception
            ' === Bloco de tratamento padrão para erro inesperado ===
            supTrataErro(Err, Nothing)
            ' ===================================================== 
        End Try

    End Sub

    ''' <summary>
    ''' Stable partition, not a full sort: rows with employees keep their order and move ahead of
    ''' rows with none. Counts 0, 5, 2, 0 end as 5, 2, 0, 0, taken from rows 2, 3, 1, 4. Works
    ''' through auxArray, also 1-based, and copies back field by field.
    ''' </summary>
    Private Sub subOrdenarArray()

        Dim w As Short, auxArray() As typLocais
        Dim locCont As Short

        'Ordenar quem tem Número de Funcionários ----------------------------------------------------------------
        ReDim auxArray(0)

        locCont = 1

        For w = 1 To UBound6(glfTabelaCampo, 1)

            If glfTabelaCampo(w).nrFuncionarios > 0 Then

                ReDim Preserve auxArray(UBound6(auxArray, 1) + 1)

                auxArray(locCont).cdlocal = glfTabelaCampo(w).cdlocal
                auxArray(locCont).cdReferencia = glfTabelaCampo(w).cdReferencia
                auxArray(locCont).cdLocalContabil = glfTabelaCampo(w).cdLocalContabil
                auxArray(locCont).dsLocalContabil = glfTabelaCampo(w).dsLocalContabil
                auxArray(locCont).nrFuncionarios = glfTabelaCampo(w).nrFuncionarios
                auxArray(locCont).inOriginalZero = glfTabelaCampo(w).inOriginalZero

                locCont = locCont + 1

            End If

        Next w

        'Ordenar quem não tem Número de Funcionários ------------------------------------------------------------
        For w = 1 To UBound6(glfTabelaCampo, 1)

            If glfTabelaCampo(w).nrFuncionarios = 0 Then

                ReDim Preserve auxArray(UBound6(auxArray, 1) + 1)

                auxArray(locCont).cdlocal = glfTabelaCampo(w).cdlocal
                auxArray(locCont).cdReferencia = glfTabelaCampo(w).cdReferencia
                auxArray(locCont).cdLocalContabil = glfTabelaCampo(w).cdLocalContabil
                auxArray(locCont).dsLocalContabil = glfTabelaCampo(w).dsLocalContabil
                auxArray(locCont).nrFuncionarios = glfTabelaCampo(w).nrFuncionarios
                auxArray(locCont).inOriginalZero = glfTabelaCampo(w).inOriginalZero

                locCont = locCont + 1

            End If

        Next w

        For w = 1 To UBound6(glfTabelaCampo, 1)

            glfTabelaCampo(w).cdlocal = auxArray(w).cdlocal
            glfTabelaCampo(w).cdReferencia = auxArray(w).cdReferencia
            glfTabelaCampo(w).cdLocalContabil = auxArray(w).cdLocalContabil
            glfTabelaCampo(w).dsLocalContabil = auxArray(w).dsLocalContabil
            glfTabelaCampo(w).nrFuncionarios = auxArray(w).nrFuncionarios
            glfTabelaCampo(w).inOriginalZero = auxArray(w).inOriginalZero

        Next w

        ' Redraws and moves to row 1; the flag makes CarregaDados repeat the partition after
        ' reloads.
        tgrnrCampo.Refresh(0)

        tgrnrCampo.RowIndex = 1
        glfNumFuncOrdenado = True

    End Sub

    ''' <summary>
    ''' Allows a delete only when more than one row has exactly this cdlocal text and reference 0:
    ''' rows "12-A" with references 0, 0, 3 give a count of 2 and True; a single zero row gives
    ''' False. The count starts at 0 by default.
    ''' </summary>
    Private Function funValidaDelete(ByVal parCd As String) As Boolean

        Dim locCont As Short
        Dim locNum As Short

        funValidaDelete = False

        For locCont = 1 To UBound6(glfTabelaCampo, 1)
            If glfTabelaCampo(locCont).cdlocal = parCd Then
                If glfTabelaCampo(locCont).cdReferencia = 0 Then
                    locNum = locNum + 1
                End If
            End If
        Next
        If locNum > 1 Then
            funValidaDelete = True
        End If

    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
