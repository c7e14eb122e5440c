' Builds and prints supplier listings in two modes chosen through txtTipoOpcao: a cadastral
' listing read from the Fornecedor table, and an alphabetical listing that sums each supplier's
' balances per management unit. The Change handler sets the caption, the report code and the
' visible frames, and the print handler later relies on those values. The print handler logs the
' request, assembles SQL in glbSQL from the mask fields, opens snpRelatorio (plus snpFornecedor
' when balances are requested), prints, closes the recordsets and clears the form. Limpa resets
' the filters to the values the print handler reads as "all". The bank and agency helpers return
' codes or names from the service layer.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary
Imports VisualBasic6_Support

Imports System.Data.SqlClient
Imports CP.Relatorio.ExportadorStimulsoft
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.CP
Imports System.Drawing.Printing
Imports CP.Relatorio.Geral


Partial Public Class frmRelacaoFornecedor
    Inherits SUControls.SUForm


    'titulos variaveis por tipo de relatório

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Lets pending UI events run before the report starts, so earlier field exits finish
        ' first.
        VB6Methods.DoEvents6()

        ' Holds the secondary supplier query. It is only filled, and only used, in alphabetical
        ' mode with chkSaldo checked; otherwise it stays empty and is never run.
        Dim Sql As String
        Sql = ""

        ' Only the final creditor field is checked here; if it is not filled, nothing is logged or
        ' changed.
        If supCampoPreenchido(mskcdCredorFinal) = False Then
            Exit Sub
        End If

        glbFuncao = Me.Caption

        ' The service text names the report type and is stored in the consultation log together
        ' with glbFuncao.
        glbServico = "Relatório: " & If(txtTipoOpcao.Text = "Relação Cadastral", ", Relação Cadastral ", "Relação Alfabética ")

        ' If writing the log entry fails, printing stops before the button or mouse pointer are
        ' touched.
        If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") = False Then Exit Sub

        ' loccdRelatorio is 44 or 45, as set by txtTipoOpcao_Change, so the type must be chosen
        ' before printing.
        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)

        ' Blocks repeated clicks while the report runs; Limpa sets the button back to enabled.
        sbbButtonBar.ButtonEnabled("Imprime") = False
        Screen6.MousePointer = vbHourglass

        If txtTipoOpcao.Text = "Relação Cadastral" Then

            'Monta consulta Relatório
            glbSQL = "SELECT Fornecedor.* FROM Fornecedor"
            ' A bank value of 9999 means all banks, so the account table is joined only when one
            ' specific bank is chosen.
            If Val(mskcdBanco.Text) <> 9999 Then glbSQL = glbSQL & ", ContaCorrenteFornecedor"
            ' Unit codes of 9000 and above bring in QueryUnidadeGestora so the IIF condition below
            ' can read idFormaContabilizacao.
            If Val(mskcdUG.Text) >= 9000 Then glbSQL = glbSQL & ", QueryUnidadeGestora"
            ' Val turns non-numeric text into 0, and BETWEEN is inclusive. With the Limpa defaults
            ' this gives BETWEEN 1 AND 99999.
            glbSQL = glbSQL & " WHERE Fornecedor.cdFornecedor BETWEEN " & Val(mskcdCredorInicial.Text) _
                 & " AND " & Val(mskcdCredorFinal.Text)

            ' When the group is not consolidated, rows are limited to the IN list that Limpa loads
            ' from mskcdUG.
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Fornecedor.cdUnidadeGestora IN " _
                    & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If


            ' A supplier passes when its unit's idFormaContabilizacao is 2, because the IIF then
            ' compares cdUnidadeGestora with itself; otherwise its unit must equal locCdUG. For
            ' example, with locCdUG 12 and a form other than 2, only unit 12 is kept.
            If Val(mskcdUG.Text) >= 9000 Then
                glbSQL = glbSQL & " AND Fornecedor.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Fornecedor.cdUnidadeGestora = "
                glbSQL = glbSQL & " IIF(QueryUnidadeGestora.idFormaContabilizacao = 2, Fornecedor.cdUnidadeGestora," _
                   & " " & locCdUG & ")"

            Else
                glbSQL = glbSQL & " AND Fornecedor.cdUnidadeGestora = " & locCdUG
            End If

            ' Bank and account rows are matched on both unit and supplier. The agency filter is
            ' nested here, so an agency is only applied together with a bank, and agency 9999
            ' means all agencies.
            If Val(mskcdBanco.Text) <> 9999 Then
                glbSQL = glbSQL & " AND Fornecedor.cdUnidadeGestora = ContaCorrenteFornecedor.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Fornecedor.cdFornecedor = ContaCorrenteFornecedor.cdFornecedor"
                glbSQL = glbSQL & " AND ContaCorrenteFornecedor.cdBanco = " & Val(mskcdBanco.Text)
                If Val(mskcdAgencia.Text) <> 9999 Then glbSQL = glbSQL & " AND ContaCorrenteFornecedor.cdAgencia = " & Val(mskcdAgencia.Text)
            End If

            ' An activity value of 999 means all activities, the default set by Limpa.
            If Val(mskcdAtividade.Text) <> 999 Then
                glbSQL = glbSQL & " AND Fornecedor.cdAtividade = " & Val(mskcdAtividade.Text)
            End If

            ' When chkTipo is checked, rows are grouped by activity first; the option buttons then
            ' choose name, code, or supplier type plus document number as the sort.
            If chkTipo.Value = 1 Then
                If optOpcao(0).Value = True Then
                    glbSQL = glbSQL & " ORDER By Fornecedor.cdAtividade, Fornecedor.nmFornecedor"
                ElseIf optOpcao(1).Value = True Then
                    glbSQL = glbSQL & " ORDER BY Fornecedor.cdAtividade, Fornecedor.cdFornecedor"
                ElseIf optOpcao(2).Value = True Then
                    glbSQL = glbSQL & " ORDER BY Fornecedor.cdAtividade, Fornecedor.idTipoFornecedor, Fornecedor.nrCgcCpf"
                End If
                ' For unit codes of 9000 and above, several units can appear, so the unit is added
                ' as the last sort key.
                If Val(mskcdUG.Text) >= 9000 Then
                    glbSQL = glbSQL & ", Fornecedor.cdUnidadeGestora"
                End If
            Else
                If optOpcao(0).Value = True Then
                    glbSQL = glbSQL & " ORDER BY Fornecedor.nmFornecedor"
                ElseIf optOpcao(1).Value = True Then
                    glbSQL = glbSQL & " ORDER BY Fornecedor.cdFornecedor"
                ElseIf optOpcao(2).Value = True Then
                    glbSQL = glbSQL & " ORDER BY Fornecedor.idTipoFornecedor, Fornecedor.nrCgcCpf"
                End If
                If Val(mskcdUG.Text) >= 9000 Then
                    glbSQL = glbSQL & ", Fornecedor.cdUnidadeGestora"
                End If
            End If

            ' The cadastral listing is read from the CP database. On failure the pointer is
            ' restored before leaving.
            If Not supCreateRecordset(glbSQL, enuDB.dbTORRAVO, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpRelatorio) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

        ElseIf optOpcao(0).Value = True Then

            ' Alphabetical mode sorted by name: with balances requested, Sql lists the suppliers
            ' with their unit and institution type, applying the same range and unit rules as the
            ' main query.
            If chkSaldo.Value = 1 Then

                Sql = "SELECT cdFornecedor, nmFornecedor, cdAtividade,"
                Sql = Sql & " Fornecedor.cdUnidadeGestora, idTipoInstituicao"
                Sql = Sql & " FROM Fornecedor, QueryUnidadeGestora"
                Sql = Sql & " WHERE cdFornecedor BETWEEN " & Val(mskcdCredorInicial.Text) _
              & " AND " & Val(mskcdCredorFinal.Text)

                Sql = Sql & " AND Fornecedor.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora"

                If clsGrupoUnidadeGestora.Consolidado = False Then
                    Sql = Sql & " AND Fornecedor.cdUnidadeGestora IN " _
                        & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If Val(mskcdUG.Text) >= 9000 Then
                    Sql = Sql & " AND Fornecedor.cdUnidadeGestora = "
                    Sql = Sql & " IIF(QueryUnidadeGestora.idFormaContabilizacao = 2, Fornecedor.cdUnidadeGestora," _
                    & " " & locCdUG & ")"

                Else
                    Sql = Sql & " AND Fornecedor.cdUnidadeGestora = " & locCdUG
                End If

                If chkTipo.Value = 1 Then
                    Sql = Sql & " ORDER BY cdAtividade, nmFornecedor, Fornecedor.cdUnidadeGestora"
                Else
                    Sql = Sql & " ORDER BY nmFornecedor, Fornecedor.cdUnidadeGestora"
                End If
            End If

            ' The main query sums four balance columns from SaldoFornecedor for each supplier and
            ' unit, matching rows through QueryFornecedor.
            glbSQL = "SELECT QueryFornecedor.cdFornecedor, nmFornecedor, cdAtividade,"
            glbSQL = glbSQL & " QueryFornecedor.cdUnidadeGestora,"
            glbSQL = glbSQL & " SUM(SaldoFornecedor.vlLiquidado) AS vlLiquidado,"
            glbSQL = glbSQL & " SUM(SaldoFornecedor.vlPago) AS vlPago,"
            glbSQL = glbSQL & " SUM(SaldoFornecedor.VlEmpenhadoExtra) AS vlEmpenhadoExtra,"
            glbSQL = glbSQL & " SUM(SaldoFornecedor.vlPagoExtra) AS vlPagoExtra"
            glbSQL = glbSQL & " FROM SaldoFornecedor, QueryFornecedor"

            ' Here the unit table is UnidadeGestora, while the secondary query uses
            ' QueryUnidadeGestora.
            If Val(mskcdUG.Text) >= 9000 Then
                glbSQL = glbSQL & ", UnidadeGestora"
            End If

            glbSQL = glbSQL & " WHERE QueryFornecedor.cdFornecedor BETWEEN " & Val(mskcdCredorInicial.Text) _
              & " AND " & Val(mskcdCredorFinal.Text)

            glbSQL = glbSQL & " AND SaldoFornecedor.cdFornecedor = QueryFornecedor.cdFornecedor"

            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora IN " _
                        & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' The unit rule matches the cadastral branch, but here the IIF uses the balance row's
            ' unit, so with form 2 the supplier unit must equal the balance unit.
            If Val(mskcdUG.Text) >= 9000 Then
                glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = "
                glbSQL = glbSQL & " IIF(UnidadeGestora.idFormaContabilizacao = 2," _
                    & " SaldoFornecedor.cdUnidadeGestora, " & locCdUG & ")"

            Else
                glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & locCdUG
            End If


            ' GROUP BY and ORDER BY use the same columns, so each output row is one supplier in
            ' one unit, sorted by activity first when chkTipo is checked.
            If chkTipo.Value = 1 Then
                glbSQL = glbSQL & " GROUP BY cdAtividade, nmFornecedor, QueryFornecedor.cdFornecedor,"
                glbSQL = glbSQL & " QueryFornecedor.cdUnidadeGestora"

                glbSQL = glbSQL & " ORDER BY cdAtividade, nmFornecedor, QueryFornecedor.cdFornecedor,"
                glbSQL = glbSQL & " QueryFornecedor.cdUnidadeGestora"

            Else
                glbSQL = glbSQL & " GROUP BY nmFornecedor, QueryFornecedor.cdFornecedor, cdAtividade,"
                glbSQL = glbSQL & " QueryFornecedor.cdUnidadeGestora"

                glbSQL = glbSQL & " ORDER BY nmFornecedor, QueryFornecedor.cdFornecedor, cdAtividade,"
                glbSQL = glbSQL & " QueryFornecedor.cdUnidadeGestora"

            End If
            ' Balance totals come from the movement database, not the CP database used for the
            ' supplier list.
            If Not supCreateRecordset(glbSQL, enuDB.dbTORRAVO, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpRelatorio) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

        ElseIf optOpcao(1).Value = True Then

            ' Alphabetical mode sorted by code: same queries as above, but both are ordered by
            ' supplier code and then unit, and chkTipo has no effect.
            If chkSaldo.Value = 1 Then

                Sql = "SELECT cdFornecedor, nmFornecedor, cdAtividade,"
                Sql = Sql & " Fornecedor.cdUnidadeGestora, idTipoinstituicao"
                Sql = Sql & " FROM Fornecedor, QueryUnidadeGestora"
                Sql = Sql & " WHERE cdFornecedor BETWEEN " & Val(mskcdCredorInicial.Text) _
            & " AND " & Val(mskcdCredorFinal.Text)

                Sql = Sql & " AND Fornecedor.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora"

                If clsGrupoUnidadeGestora.Consolidado = False Then
                    Sql = Sql & " AND Fornecedor.cdUnidadeGestora IN " _
                        & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If Val(mskcdUG.Text) >= 9000 Then

                    Sql = Sql & " AND Fornecedor.cdUnidadeGestora = "
                    Sql = Sql & " IIF(QueryUnidadeGestora.idFormaContabilizacao = 2, Fornecedor.cdUnidadeGestora," _
                    & " " & locCdUG & ")"
                Else
                    Sql = Sql & " AND Fornecedor.cdUnidadeGestora = " & locCdUG
                End If

                Sql = Sql & " ORDER BY cdFornecedor, Fornecedor.cdUnidadeGestora"
            End If

            glbSQL = "SELECT QueryFornecedor.cdFornecedor, nmFornecedor, cdAtividade,"
            glbSQL = glbSQL & " QueryFornecedor.cdUnidadeGestora,"
            glbSQL = glbSQL & " SUM(SaldoFornecedor.vlLiquidado) AS vlLiquidado,"
            glbSQL = glbSQL & " SUM(SaldoFornecedor.vlPago) AS vlPago,"
            glbSQL = glbSQL & " SUM(SaldoFornecedor.VlEmpenhadoExtra) AS vlEmpenhadoExtra,"
            glbSQL = glbSQL & " SUM(SaldoFornecedor.vlPagoExtra) AS vlPagoExtra"
            glbSQL = glbSQL & " FROM SaldoFornecedor, QueryFornecedor"

            If Val(mskcdUG.Text) >= 9000 Then
                glbSQL = glbSQL & ", UnidadeGestora"
            End If

            glbSQL = glbSQL & " WHERE QueryFornecedor.cdFornecedor BETWEEN " & Val(mskcdCredorInicial.Text) _
              & " AND " & Val(mskcdCredorFinal.Text)

            glbSQL = glbSQL & " AND SaldoFornecedor.cdFornecedor = QueryFornecedor.cdFornecedor"

            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora IN " _
                        & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            If Val(mskcdUG.Text) >= 9000 Then

                glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = "
                glbSQL = glbSQL & " IIF(UnidadeGestora.idFormaContabilizacao = 2," _
                    & " SaldoFornecedor.cdUnidadeGestora, " & locCdUG & ")"

            Else
                glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & locCdUG
            End If

            ' Grouping by code, name, activity and unit gives one row per supplier and unit, as in
            ' the name-ordered branch.
            glbSQL = glbSQL & " GROUP BY QueryFornecedor.cdFornecedor, QueryFornecedor.nmFornecedor,"
            glbSQL = glbSQL & " QueryFornecedor.cdAtividade, QueryFornecedor.cdUnidadeGestora"

            glbSQL = glbSQL & " ORDER BY QueryFornecedor.cdFornecedor, QueryFornecedor.cdUnidadeGestora"
            If Not supCreateRecordset(glbSQL, enuDB.dbTORRAVO, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpRelatorio) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
        End If

        ' The supplier list is opened into snpFornecedor from the CP database only in this mode,
        ' when Sql was built above.
        If txtTipoOpcao.Text = "Relação Alfabética" And chkSaldo.Value = 1 Then

            glbSQL = Sql

            If Not supCreateRecordset(glbSQL, enuDB.dbTORRAVO, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFornecedor) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

        End If

        ' An empty main recordset only shows a message; ImprimeTabela runs only when there is at
        ' least one row.
        If snpRelatorio.EOF Then
            supSMsgBox("M1950 - Não possui registros a serem impressos.", MsgBoxStyle.Information)
        Else
            ImprimeTabela()
        End If

        Screen6.MousePointer = vbDefault
        ' snpRelatorio is opened on every path that reaches this point, so it is always closed
        ' here.
        snpRelatorio.Close()

        ' Uses the same condition under which snpFornecedor was opened, so it is closed only when
        ' it exists.
        If txtTipoOpcao.Text = "Relação Alfabética" And chkSaldo.Value = 1 Then
            snpFornecedor.Close()
        End If

        ' The form is cleared after every completed print, whether or not rows were found.
        supLimpaForm(Me)

    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskcdAtividade.Enabled = True
        chkTipo.Enabled = True
        chkSaldo.Enabled = True

        mskcdCredorInicial.Text = "1"
        mskcdCredorFinal.Text = "99999"

        mskcdAtividade.Text = "999"
        lbldsAtividade.Caption = "Todas"

        mskcdBanco.Text = "9999"
        lbldsBanco.Caption = "Todos"
        mskcdAgencia.Text = "9999"
        lbldsAgencia.Caption = "Todas"

        ' A permission of 9999 falls back to the creation unit. Format6 pads to four digits, so 12
        ' becomes "0012".
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' Loading the group here sets Consolidado and inGrupoUnidadeGestora, which every query in
        ' the print handler reads.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        chkTipo.Enabled = True
        chkSaldo.Enabled = True

        chkCredorSaldo.Value = 0
        chkTipo.Value = 0
        chkSaldo.Value = 0
        optOpcao(0).Value = True

        sbbButtonBar.ButtonEnabled("Imprime") = True

        ' Titles are reset to the current report type, with an empty second title.
        locdsTitulo1 = txtTipoOpcao.Text
        locdsTitulo2 = ""

        supVoltaCampo(mskcdUG)

    End Sub

    ''' <summary>
    ''' Only the "Configura" event is handled. Any exception is shown as a translated critical
    ''' message instead of being raised.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento

                Case "Configura"
                    cmdConfigura_Click()

            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change

        ' Makes sure the form is loaded before captions and frames are changed.
        VB6Methods.Load6(Me)

        If txtTipoOpcao.Text = "Relação Cadastral" Then
            Me.Caption = "Relação Cadastral de Credor"
            ' These report codes are passed to PreecheConfiguracaoRelatorio when printing.
            loccdRelatorio = 44
            fraAtividade.Visible = True
            fraBanco.Visible = True

        ElseIf txtTipoOpcao.Text = "Relação Alfabética" Then
            Me.Caption = "Relação de Credores"
            loccdRelatorio = 45
            fraAtividade.Visible = False
            fraBanco.Visible = False

            ' The alphabetical listing offers only two sort options, so the third is hidden and
            ' the form is resized and moved to fit.
            optOpcao(2).Visible = False
            Me.Height = 3850
            Me.Top = 4127

        End If

        If txtTipoOpcao.Text = "Relação Alfabética" Then
            ' Only the alphabetical mode relabels this check box.
            chkCredorSaldo.Caption = "Saldo &Mês a Mês"
        End If
    End Sub


    ''' <summary>
    ''' Returns CodigoBacen from the bank service's Consultar result, or an empty string when it
    ''' returns Nothing.
    ''' </summary>
    Private Function funConsultaBanco() As String
        Dim bancoServico As IBancoServico = New BancoServico(False)
        Dim bancoResult = bancoServico.Consultar(False, glbDataBasePAODBC)

        If Not bancoResult Is Nothing Then
            funConsultaBanco = bancoResult.CodigoBacen
        Else
            funConsultaBanco = ""
        End If
    End Function

    ''' <summary>
    ''' Looks up the bank by code in the PA database and returns its short name, or an empty string
    ''' when no bank is found.
    ''' </summary>
    Private Function funProcuraBanco(parBanco As Short) As String
        Dim srvBanco As IBancoServico = New BancoServico(False)

        Dim bancoResult = srvBanco.ObterPorCodigo(parBanco, glbDataBasePAODBC)

        If Not bancoResult Is Nothing Then
            funProcuraBanco = bancoResult.NomeReduzido
        Else
            funProcuraBanco = ""
        End If
    End Function

    ''' <summary>
    ''' The agency code comes from funArgumentosDePesquisa, with an empty string when that returns
    ''' Nothing.
    ''' </summary>
    Private Function funConsultaAgencia(parBanco As Short) As String
        Dim agenciaSrv As New AgenciaServico(False)

        Dim agenciaResult = funArgumentosDePesquisa(parBanco, False)

        If Not agenciaResult Is Nothing Then
            funConsultaAgencia = agenciaResult.Codigo
        Else
            funConsultaAgencia = ""
        End If
    End Function

    Private Function funProcuraAgencia(parBanco As Short, parAgencia As Short) As String
        'Entrada: parBanco - código do banco
        'parAgencia - código da agência

        Dim agenciaSrv As New AgenciaServico(False)

        ' Looks up the agency by bank and agency code. The result is its name, or an empty string
        ' when the agency is not found.
        Dim agenciaResult = agenciaSrv.ObterAgencia(parBanco, parAgencia, glbDataBasePAODBC)

        If Not agenciaResult Is Nothing Then
            funProcuraAgencia = agenciaResult.Nome
        Else
            funProcuraAgencia = ""
        End If
    End Function

End Class
