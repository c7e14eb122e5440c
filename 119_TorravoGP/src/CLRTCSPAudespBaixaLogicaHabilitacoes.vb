' Drives a form that lists, for one competence date, every complementary payroll ("Folha
' Complementar", calculation type 10) and complementary termination ("Rescisão Complementar", type
' 2) habilitação sequence across the grouped companies, and records which ones were sent. The
' caller sets DtCompetencia; Form_Load builds the empty grid; sbbButtonBar_Limpa rebuilds it and
' fills it through GridCarrega, which also creates any missing TCE_BAIXA_LOGICA header. The user
' ticks the Enviado column, and the click and key handlers ask for confirmation before a
' previously sent row is unticked. sbbButtonBar_Grava checks the sequence order, then inserts,
' updates or deletes TCE_BAIXA_LOGICA_SUPLEMENTAR rows inside one transaction. The handlers share
' the grid's data container and compare each row's Enviado value against the EnviadoDB value
' captured at load.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrTCSPAudespBaixaLogicaHabilitacoes
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Grid wrapper whose Dados container holds one record per listed habilitação; every handler
    ''' reads and moves its cursor, so each loop starts with MoveFirst.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    Private glfMascara As String
    ''' <summary>
    ''' True until the first Form_Paint, so the Grava tag copy and form clear run only once.
    ''' </summary>
    Private glfIdPrimeiraVez As Boolean
    ''' <summary>
    ''' Competence date used in the load query, in header creation and in log text; it must be set
    ''' through DtCompetencia before sbbButtonBar_Limpa loads rows.
    ''' </summary>
    Private glfDtCompetencia As Date

    ''' <summary>
    ''' Created in GridCarrega only for a row that has no header id, and released again after that
    ''' row.
    ''' </summary>
    Private BaixaLogica As clsBaixaLogicaSP
    ''' <summary>
    ''' Write-only, so the caller supplies the competence date and this class never exposes it.
    ''' </summary>
    Public WriteOnly Property DtCompetencia As Date
        Set(value As Date)
            glfDtCompetencia = value
        End Set
    End Property

    ''' <summary>
    ''' Counts TCE_BAIXA_LOGICA_SUPLEMENTAR rows for a layout and date; returns 0 when the query
    ''' fails or finds nothing.
    ''' </summary>
    Private Function RegistrosEnviados(parArquivo As Short, parData As String) As Double
        Dim sql As String
        Dim rsTemp As DAORecordset

        sql = "Select COUNT(B.ID) as nrRegistros From TCE_BAIXA_LOGICA_SUPLEMENTAR B "
        RegistrosEnviados = 0

        ' The date is formatted as mm/dd/yyyy and wrapped in # delimiters, so parData must be a
        ' string Format6 can read as a date.
        If supCreateRecordset(sql & " Where FK_TIPO_LAYOUT = " & parArquivo & " And DT_COMPETENCIA = #" & Format6(parData, "mm/dd/yyyy") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trSomenteLeitura, glbPlataforma, rsTemp) = 0 Then
            If Not rsTemp.EOF Then
                RegistrosEnviados = rsTemp.Fields("nrRegistros").Value
            End If
            rsTemp.Close()
        End If
    End Function
    ''' <summary>
    ''' Prepares the form but loads no rows; the grid stays empty until sbbButtonBar_Limpa runs
    ''' GridCarrega.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            glfIdPrimeiraVez = True

            If supAmbienteDesktop Then
                Form.HelpContextID = 915000
            End If

            GridInicializa()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch, which drops any loaded rows. The hidden tpCalculo, EnviadoDB
    ''' and ID_BaixaLogica columns carry the keys and the loaded state that sbbButtonBar_Grava
    ''' needs.
    ''' </summary>
    Private Sub GridInicializa()
        trgGrade.Clear()
        glfGrid = New clsGridData

        glfGrid.Grid = trgGrade
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True
        ' Rows come only from GridCarrega; the user can toggle the Enviado flag but cannot add or
        ' remove lines.
        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False

        ' Hidden raw calculation type (2 or 10), used as a key in every insert, update and delete
        ' in sbbButtonBar_Grava.
        glfGrid.AdicionaColuna("tpCalculo", enuGridColumnType.gclTexto, "TipoCalculo")
        With glfGrid.ColunaPorNome("tpCalculo")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 3
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sGRLeftMiddle
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sGRLeftMiddle
        End With

        glfGrid.AdicionaColuna("Tipo de Cálculo", enuGridColumnType.gclTexto, "Tipo de Cálculo")
        With glfGrid.ColunaPorNome("Tipo de Cálculo")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 20
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sGRGeneral
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sGRGeneral
        End With

        glfGrid.AdicionaColuna("Habilitação", enuGridColumnType.gclTexto, "Habilitação")
        With glfGrid.ColunaPorNome("Habilitação")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 11
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sGRLeftMiddle
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sGRLeftMiddle
        End With

        glfGrid.AdicionaColuna("Data do Pagamento", enuGridColumnType.gclTexto, "Data do Pagamento")
        With glfGrid.ColunaPorNome("Data do Pagamento")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 21
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sGRRightMiddle
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sGRRightMiddle
        End With

        ' The only editable column; its value decides whether a row is inserted, updated or
        ' deleted on save.
        glfGrid.AdicionaColuna("Enviado", enuGridColumnType.gclBooleano, "Enviado")
        With glfGrid.ColunaPorNome("Enviado")
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 15
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sGRRightMiddle
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sGRRightMiddle
        End With

        ' Hidden copy of Enviado taken at load time; EnviadoDB True with Enviado False marks a row
        ' whose saved record must be deleted.
        glfGrid.AdicionaColuna("EnviadoDB", enuGridColumnType.gclBooleano, "EnviadoDB")
        With glfGrid.ColunaPorNome("EnviadoDB")
            .Visivel = False
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
        End With


        ' Hidden TCE_BAIXA_LOGICA id; sbbButtonBar_Grava skips rows where it is not greater than
        ' zero.
        glfGrid.AdicionaColuna("ID_BaixaLogica", enuGridColumnType.gclTexto, "ID_BaixaLogica")
        With glfGrid.ColunaPorNome("ID_BaixaLogica")
            .Visivel = False
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
        End With

        glfGrid.MontaGrid()

        glfGrid.Atualiza()
    End Sub


    ''' <summary>
    ''' Builds one SQL statement covering every company in the group, runs it once and turns each
    ''' result row into a grid record. When a row has no matching type-10 header, a header is
    ''' created first so the row can be saved later. Enables Grava only after a successful load.
    ''' </summary>
    Private Sub GridCarrega()
        Dim rsTemp As DAORecordset
        Dim strSql As String = ""
        Dim auxid_BaixaLogica As Integer
        Dim auxcdEmpresa As Short
        Dim auxNmFisico As String = ""
        Dim auxNmFisicoEmpresaPrincipal As String = ""
        Dim rsEmpresas As clsEmpresaAgrupada
        rsEmpresas = New clsEmpresaAgrupada()

        ' Clears earlier rows so that reloading through sbbButtonBar_Limpa does not duplicate
        ' lines.
        glfGrid.Dados.DeleteAll()
        'Descobre o nome físico da base a ser acessada e monta o select para trazer os
        rsEmpresas.Inicializa(glbCdEmpresa)
        rsEmpresas.empresas.MoveFirst()
        ' Adds one pair of SELECTs per company: payroll tables come from that company's database,
        ' and the baixa lógica tables come from the main company's database.
        While Not rsEmpresas.empresas.EOF
            auxcdEmpresa = rsEmpresas.empresas.Fields("CD_EMPRESA").AsInteger
            auxNmFisico = rsEmpresas.BuscarNmFisicoEmpresa(auxcdEmpresa)
            ' The main company's database holds the TCE_BAIXA_LOGICA tables for the whole group,
            ' so every company's rows join against them.
            auxNmFisicoEmpresaPrincipal = rsEmpresas.BuscarNmFisicoEmpresa(glbCdEmpresa)

            ' First SELECT lists type-10 habilitações that do not pass through the complementary
            ' payroll. The LEFT JOINs keep rows that have no header or suplementar record, and
            ' COALESCE then turns a missing IN_ENVIADO into 0.
            strSql = strSql & " SELECT HC.tpCalculo, HC.sqHabilitacao , COALESCE(TCEBLS.IN_ENVIADO, 0) AS IN_ENVIADO, TCEBL.ID AS FK_BAIXA_LOGICA, DP.DTPAGAMENTO  "
            strSql = strSql & " FROM " & auxNmFisico & ".dbo.HABILITACAOCALCULO HC  "
            strSql = strSql & " LEFT JOIN " & auxNmFisicoEmpresaPrincipal & ".dbo.TCE_BAIXA_LOGICA TCEBL ON (TCEBL.DT_COMPETENCIA = HC.DTCOMPETENCIA   AND TCEBL.FK_TIPO_LAYOUT = 10 ) "
            strSql = strSql & " LEFT JOIN " & auxNmFisicoEmpresaPrincipal & ".dbo.TCE_BAIXA_LOGICA_SUPLEMENTAR TCEBLS ON (TCEBLS.FK_BAIXA_LOGICA = TCEBL.ID  AND TCEBLS.TP_CALCULO  =  HC.TPCALCULO AND TCEBLS.SQ_HABILITACAO = HC.SQHABILITACAO)"
            ' Payment date comes from DATAPAGAMENTO and is null when that table has no matching
            ' row.
            strSql = strSql & " LEFT JOIN " & auxNmFisico & ".dbo.DATAPAGAMENTO DP ON (DP.DTCOMPETENCIA = HC.DTCOMPETENCIA AND DP.TPCALCULO = HC.TPCALCULO AND DP.SQHABILITACAO = HC.SQHABILITACAO)"
            strSql = strSql & " WHERE HC.DTCOMPETENCIA = #" & Format6(glfDtCompetencia, "mm/dd/yyyy") & "#"
            strSql = strSql & " AND HC.TPCALCULO = 10 "
            strSql = strSql & " AND HC.inTransitaFolhaComp = 0 "
            ' UNION removes duplicate rows between the type-10 part and the type-2 part.
            strSql = strSql & " Union"
            strSql = strSql & " SELECT DISTINCT FF.TPCALCULO, FF.SQHABILITACAO, COALESCE(TBLS.IN_ENVIADO, 0) as IN_ENVIADO,  TBL.ID AS FK_BAIXA_LOGICA, FF.DTPAGAMENTO "
            strSql = strSql & " FROM   " & auxNmFisicoEmpresaPrincipal & ".dbo.TCE_BAIXA_LOGICA TBL"
            strSql = strSql & "        LEFT JOIN " & auxNmFisicoEmpresaPrincipal & ".dbo.TCE_BAIXA_LOGICA_SUPLEMENTAR TBLS"
            strSql = strSql & "                ON ( TBLS.FK_BAIXA_LOGICA = TBL.ID AND TBLS.TP_CALCULO = 2)"
            ' Second SELECT lists type-2 habilitações above zero from FICHAFINANCEIRA. The WHERE
            ' on TBL.dt_competencia and fk_tipo_layout keeps only the rows that matched a
            ' layout-10 header for the date.
            strSql = strSql & "        RIGHT JOIN " & auxNmFisico & ".dbo.FICHAFINANCEIRA FF"
            strSql = strSql & "                ON ( FF.DTCOMPETENCIA = TBL.DT_COMPETENCIA"
            strSql = strSql & "                     AND FF.SQHABILITACAO > 0"
            strSql = strSql & "                     AND FF.TPCALCULO = 2 )"
            strSql = strSql & " WHERE  TBL.dt_competencia = #" & Format6(glfDtCompetencia, "mm/dd/yyyy") & "#"
            strSql = strSql & "        AND fk_tipo_layout = 10"
            rsEmpresas.empresas.MoveNext()

            ' Joins the next company's pair with UNION only when another company follows. For two
            ' companies the text becomes partA UNION partB ORDER BY SQHABILITACAO.
            If Not rsEmpresas.empresas.EOF Then

                strSql = strSql & " UNION "
            End If
        End While

        ' A single ORDER BY at the end sorts the whole union by habilitação, and the save checks
        ' rely on that ascending order.
        strSql = strSql & " ORDER BY SQHABILITACAO  "

        ' When the query fails the routine leaves silently with an empty grid, and Grava stays
        ' disabled.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trSomenteLeitura, glbPlataforma, rsTemp) <> 0 Then Exit Sub

        Do Until rsTemp.EOF
            ' A non-null FK_BAIXA_LOGICA means a layout-10 header already exists for the date, and
            ' its id is reused.
            If Not IsNull(rsTemp.Fields("FK_BAIXA_LOGICA").Value) Then
                auxid_BaixaLogica = rsTemp.Fields("FK_BAIXA_LOGICA").Value
            Else
                ' No header was joined, so one is inserted for this competence and calculation
                ' type when ExisteCompetenciaAtual reports none.
                BaixaLogica = New clsBaixaLogicaSP

                If Not BaixaLogica.ExisteCompetenciaAtual(glfDtCompetencia, rsTemp.Fields("tpCalculo").Value) Then
                    auxid_BaixaLogica = BaixaLogica.InsertBaixaLogica(glfDtCompetencia, False, rsTemp.Fields("tpCalculo").Value, False)
                End If

                BaixaLogica = Nothing

            End If

            glfGrid.Dados.Insert()
            glfGrid.Dados.FieldByName("tpCalculo").AsString = rsTemp.Fields("tpCalculo").Value
            ' Type 2 is shown as "Rescisão Complementar"; any other type, here always 10, is shown
            ' as "Folha Complementar".
            glfGrid.Dados.FieldByName("Tipo de Cálculo").AsString = If(rsTemp.Fields("tpCalculo").Value = 2, "Rescisão Complementar", "Folha Complementar")
            glfGrid.Dados.FieldByName("Habilitação").AsString = rsTemp.Fields("sqHabilitacao").Value
            glfGrid.Dados.FieldByName("Data do Pagamento").AsString = rsTemp.Fields("DtPagamento").Value
            ' The sent flag is stored as -1; any other value, including the 0 from COALESCE, loads
            ' as False.
            glfGrid.Dados.FieldByName("Enviado").Value = If(rsTemp.Fields("IN_ENVIADO").Value = -1, True, False)
            glfGrid.Dados.FieldByName("ID_BaixaLogica").Value = auxid_BaixaLogica
            ' Snapshot of the loaded flag, used later to detect sent rows the user unticks.
            glfGrid.Dados.FieldByName("EnviadoDB").Value = glfGrid.Dados.Fields("Enviado").Value

            rsTemp.MoveNext()
        Loop

        rsTemp.Close()

        ' Sizes the grid to the loaded records and puts the cursor on the first line.
        trgGrade.Rows = glfGrid.Dados.Count
        trgGrade.RowIndex = 1
        trgGrade.Refresh()
        trgGrade.Enabled = True

        glfGrid.Atualiza()

        ' Saving becomes possible only after a successful load.
        sbbButtonBar.Buttons("Grava").Enabled = True

    End Sub

    ''' <summary>
    ''' Returns the ID of a TCE_BAIXA_LOGICA header for a layout and date as a string; returns ""
    ''' when no header exists or the query fails.
    ''' </summary>
    Private Function EnviadoID(parArquivo As Short, parData As String) As String
        Dim sql As String
        Dim rsTemp As DAORecordset

        sql = "Select * From TCE_BAIXA_LOGICA"
        EnviadoID = ""

        If supCreateRecordset(sql & " Where FK_TIPO_LAYOUT = " & parArquivo & " And DT_COMPETENCIA = #" & Format6(parData, "mm/dd/yyyy") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trSomenteLeitura, glbPlataforma, rsTemp) = 0 Then
            If Not rsTemp.EOF Then
                EnviadoID = rsTemp.Fields("ID").Value
            End If
            rsTemp.Close()
        End If
    End Function

    ''' <summary>
    ''' Finds the newest sent suplementar record for layout 10 whose competence is on or before
    ''' parData, with ties broken by the highest habilitação.
    ''' </summary>
    Private Function EnvioAnterior(parArquivo As Short, parData As String) As String
        Dim sql As String
        Dim rsTemp As DAORecordset

        sql = "SELECT TOP 1 DT_COMPETENCIA " _
                & " FROM TCE_BAIXA_LOGICA_SUPLEMENTAR TCEBLS "

        EnvioAnterior = ""

        If supCreateRecordset(sql & " INNER JOIN TCE_BAIXA_LOGICA TCEBL ON (TCEBLS.FK_BAIXA_LOGICA = TCEBL.ID ) " & " WHERE DT_COMPETENCIA <= #" & Format6(parData, "mm/dd/yyyy") & "#" & " AND TCEBL.FK_TIPO_LAYOUT = 10 " & " AND TCEBLS.IN_ENVIADO = -1" & " ORDER BY DT_COMPETENCIA DESC, SQ_HABILITACAO DESC ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trSomenteLeitura, glbPlataforma, rsTemp) = 0 Then
            If Not rsTemp.EOF Then

                ' A valid date is returned as month/year, for example a March competence gives
                ' "03/2024"-style text; anything else is returned as read.
                If IsDate6(rsTemp.Fields("dt_competencia").Value) Then
                    EnvioAnterior = Format6(rsTemp.Fields("dt_competencia").Value, "MM/YYYY")
                Else
                    EnvioAnterior = rsTemp.Fields("dt_competencia").Value
                End If

            End If
            rsTemp.Close()
        End If
    End Function

    ''' <summary>
    ''' On the first paint only, copies the Grava button tag from frmTCSPAudespBaixaLogica's button
    ''' bar and clears the form.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If glfIdPrimeiraVez Then
                glfIdPrimeiraVez = False
                sbbButtonBar.Buttons("Grava").Tag = TceSPForms.frmTCSPAudespBaixaLogica.sbbButtonBar.Buttons("Grava").Tag
                supLimpaForm(Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs only when supPermiteGravacao allows it. It validates the sequence order, asks once
    ''' before deleting previously sent rows, applies every change in one transaction and closes the
    ''' form on success. Any database or log failure jumps to errGravacao, which rolls back.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim auxArquivoEnviado As Short
        Dim auxHabilitacaoEnviado As Short
        Dim auxdif As Boolean

        If supPermiteGravacao(Form) Then


            ' From here on, runtime errors and explicit GoTo both reach errGravacao and roll back
            ' the transaction.
            On Error GoTo errGravacao


            'VERIFICAÇÃO PARA NÃO PERMITIR COMPLEMENTARES SEM AS SEQUENCIAS DE HABILITACOES ANTERIORES
            auxArquivoEnviado = 0
            auxHabilitacaoEnviado = 0
            '
            'ENCONTRA A ULTIMA HABILITACAO ENVIADA E DADO PARA COMPARAR
            glfGrid.Dados.MoveFirst()
            ' Leaves auxArquivoEnviado and auxHabilitacaoEnviado set from the last ticked row in
            ' grid order, which is the highest ticked habilitação because the rows are sorted.
            While Not glfGrid.Dados.EOF

                If glfGrid.Dados.Fields("Enviado").Value = True Then
                    auxArquivoEnviado = glfGrid.Dados.Fields("tpCalculo").Value
                    auxHabilitacaoEnviado = glfGrid.Dados.Fields("Habilitação").Value
                End If

                glfGrid.Dados.MoveNext()
            End While

            '
            'VERIFICA SE FOI ENVIADO UMA ENVIO EM ALGUM ARQUIVO COM PROBLEMA NAS SEQUECIA DE HABILITAÇÕES
            glfGrid.Dados.MoveFirst()
            Dim cont As New clsContainer
            ' Blocks the save when an unticked row has a lower habilitação than the last ticked
            ' one. Example: rows 1, 2 and 3 ticked as False, True, True give a last sent value of
            ' 3; row 1 is unticked and 1 < 3, so auxdif becomes True and the message stops the
            ' save.
            While Not glfGrid.Dados.EOF


                ' A ticked row equal to the last sent habilitação and type passes without changing
                ' the state.
                If glfGrid.Dados.Fields("Enviado").Value = True And (glfGrid.Dados.Fields("Habilitação").Value - auxHabilitacaoEnviado = 0 And auxArquivoEnviado = glfGrid.Dados.Fields("tpCalculo").Value) Then
                    auxHabilitacaoEnviado = glfGrid.Dados.Fields("Habilitação").Value
                    auxArquivoEnviado = glfGrid.Dados.Fields("tpCalculo").Value
                ElseIf glfGrid.Dados.Fields("Enviado").Value = True And (glfGrid.Dados.Fields("Habilitação").Value - auxHabilitacaoEnviado > 0 And auxArquivoEnviado = glfGrid.Dados.Fields("tpCalculo").Value) Then
                    ' For a ticked row above the last sent value of the same type, the gap size is
                    ' computed; only gaps larger than 1 trigger the scan below.
                    Dim vDiferenca As Short = (glfGrid.Dados.Fields("Habilitação").Value - auxHabilitacaoEnviado)
                    If vDiferenca > 1 Then
                        auxdif = False
                        cont = New clsContainer
                        cont = glfGrid.Dados
                        cont.MoveFirst()
                        While Not cont.EOF
                            If cont.Fields("Habilitação").Value = vDiferenca And cont.Fields("Enviado").Value = False Then
                                auxdif = True
                                Exit While
                            End If
                            cont.MoveNext()
                        End While

                    End If

                ElseIf glfGrid.Dados.Fields("Enviado").Value = False And glfGrid.Dados.Fields("Habilitação").Value < auxHabilitacaoEnviado Then
                    'ENCONTROU UMA HABILITACAO MENOR QUE A ULTIMA ENVIADA E DEVE VERIFICAR SE NÃO PERMITE DAR O ENVIO
                    auxdif = True
                End If


                ' The first row that sets auxdif stops the whole save before any database change,
                ' so nothing is written.
                If auxdif Then
                    supSMsgBox("Não é permitido gravar uma Sequência de Habilitação como enviada, se houver alguma sequência menor que ainda não foi enviada.", vbInformation)
                    Exit Sub
                End If

                glfGrid.Dados.MoveNext()
            End While

            'VERIFICACO DE EXCLUSAO
            glfGrid.Dados.MoveFirst()
            ' Asks only once, at the first row that was sent at load and is now unticked.
            ' Answering No cancels the save; any other answer continues with every deletion.
            While Not glfGrid.Dados.EOF
                If glfGrid.Dados.Fields("EnviadoDB").Value = True And glfGrid.Dados.Fields("Enviado").Value = False Then


                    If supFMsgBox("Serão excluídos os registros enviados anteriormente. Confirma?", vbQuestion + vbYesNo) <> vbNo Then
                        Exit While
                    Else
                        Exit Sub
                    End If

                End If
                glfGrid.Dados.MoveNext()
            End While

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' All inserts, updates, deletes and log entries below commit or roll back together.
            supBeginTrans()

            glfGrid.Dados.MoveFirst()
            While Not glfGrid.Dados.EOF

                ' Rows without a header id cannot be keyed in TCE_BAIXA_LOGICA_SUPLEMENTAR, so
                ' they are skipped.
                If glfGrid.Dados.Fields("ID_BaixaLogica").AsInteger > 0 Then

                    If glfGrid.Dados.Fields("Enviado").Value = True Then

                        ' funInsereRegistro_Suplementar returns False when the row already exists,
                        ' and the UPDATE then sets its flag instead, so each key ends up with a
                        ' single row.
                        If Not funInsereRegistro_Suplementar(glfGrid.Dados.Fields("ID_BaixaLogica").Value, glfGrid.Dados.Fields("tpCalculo").Value, glfGrid.Dados.Fields("Habilitação").Value, glfGrid.Dados.Fields("Enviado").Value) Then

                            ' The Boolean Enviado value is joined straight into the SQL text, and
                            ' a non-zero return rolls everything back.
                            If supCreateRecordset("UPDATE TCE_BAIXA_LOGICA_SUPLEMENTAR " &
                                            " SET IN_ENVIADO = " & glfGrid.Dados.Fields("Enviado").Value &
                                            " Where FK_BAIXA_LOGICA = " & glfGrid.Dados.Fields("ID_BaixaLogica").Value &
                                            " AND TP_CALCULO = " & glfGrid.Dados.Fields("tpCalculo").Value &
                                            " AND SQ_HABILITACAO = " & glfGrid.Dados.Fields("Habilitação").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trExecuta, glbPlataforma) <> 0 Then GoTo errGravacao

                        End If

                        ' Every ticked row writes an inclusion log entry, and a failed log entry
                        ' also aborts the transaction.
                        If Not supLogAtualizacao("Grava", "INC AUDESP Suplementar Data = " & glfDtCompetencia & " Habil.: " & glfGrid.Dados.Fields("Habilitação").AsString) Then GoTo errGravacao


                    ElseIf glfGrid.Dados.Fields("EnviadoDB").Value = True And glfGrid.Dados.Fields("Enviado").Value = False Then 'necessita apagar

                        'Apaga o Arquivo TXT
                        If supCreateRecordset("DELETE FROM TCE_BAIXA_LOGICA_DADOS WHERE FK_BAIXA_LOGICA = " & glfGrid.Dados.Fields("ID_BaixaLogica").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trExecuta, glbPlataforma) <> 0 Then GoTo errGravacao


                        ' The preceding DELETE clears every TCE_BAIXA_LOGICA_DADOS row of the
                        ' whole header, not only this habilitação; this one removes only the
                        ' suplementar row for this type and sequence.
                        If supCreateRecordset("DELETE FROM TCE_BAIXA_LOGICA_SUPLEMENTAR WHERE FK_BAIXA_LOGICA = " & glfGrid.Dados.Fields("ID_BaixaLogica").Value & " AND TP_CALCULO = " & glfGrid.Dados.Fields("tpCalculo").Value & " AND SQ_HABILITACAO = " & glfGrid.Dados.Fields("Habilitação").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trExecuta, glbPlataforma) <> 0 Then GoTo errGravacao


                        If Not supLogAtualizacao("Grava", "EXC AUDESP Controle de Envio Data = " & glfDtCompetencia & " Arquivo: Suplementar Tipo de Cálculo " & If(glfGrid.Dados.Fields("tpCalculo").AsInteger = 2, "Rescisão ", "Folha ") & "Complementar" & " - Habilitação " & glfGrid.Dados.Fields("Habilitação").AsString) Then GoTo errGravacao

                    Else
                        ' Rows that were never sent and stay unticked get a record with the flag
                        ' False. The result is ignored, so an existing record is left unchanged.
                        funInsereRegistro_Suplementar(glfGrid.Dados.Fields("ID_BaixaLogica").Value, glfGrid.Dados.Fields("tpCalculo").Value, glfGrid.Dados.Fields("Habilitação").Value, glfGrid.Dados.Fields("Enviado").Value)

                    End If

                End If

                glfGrid.Dados.MoveNext()
            End While

            ' Reached only when every row succeeded; afterwards Grava is disabled and the form
            ' closes.
            supCommitTrans()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            sbbButtonBar.Buttons("Grava").Enabled = False
            supFechaForm()
        End If


        Exit Sub

' Rolls back the whole transaction and shows the translated error; the form stays open with the
' user's ticks intact.
errGravacao:
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Disables Grava first, so it is enabled again only when GridCarrega completes a load.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            GridInicializa()
            GridCarrega()

            glfGrid.PermiteExcluirRegistros = False

            supVoltaCampo(trgGrade)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault



        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the data cursor to the clicked row before reading its fields.
    ''' </summary>
    Public Sub trgGrade_ClickExt(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short)
        Try

            glfGrid.Dados.Index = Row

            Select Case col

                ' For column 3, a row loaded as sent needs confirmation. Yes clears Enviado so the
                ' save deletes the record, and No forces it back to True; the row is redrawn
                ' either way.
                Case 3
                    If glfGrid.Dados.FieldByName("EnviadoDB").Value Then
                        If supFMsgBox("O Arquivo Suplementar já foi enviado, ao gravar será excluído. Confirma?", vbQuestion + vbYesNo) = vbYes Then
                            glfGrid.Dados.FieldByName("Enviado").Value = 0
                            glfGrid.AtualizaLinha(Row)
                        Else
                            glfGrid.Dados.FieldByName("Enviado").Value = True
                            glfGrid.AtualizaLinha(Row)
                        End If

                    End If


            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Keyboard counterpart of the column-3 click: applies the same confirmation to the current
    ''' grid row whenever a key is pressed on a row loaded as sent.
    ''' </summary>
    Public Sub trgGrade_keyPress(ByRef KeyAscii As Short)
        Try
            glfGrid.Dados.Index = trgGrade.RowIndex

            If glfGrid.Dados.FieldByName("EnviadoDB").Value Then
                If supFMsgBox("O Arquivo " & glfGrid.Dados.FieldByName("Arquivo").AsString & " já foi enviado, ao gravar será excluído. Confirma?", vbQuestion + vbYesNo) = vbYes Then
                    glfGrid.Dados.FieldByName("Enviado").Value = 0
                    glfGrid.AtualizaLinha(trgGrade.RowIndex)
                Else
                    glfGrid.Dados.FieldByName("Enviado").Value = True
                    glfGrid.AtualizaLinha(trgGrade.RowIndex)
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Inserts one TCE_BAIXA_LOGICA_SUPLEMENTAR row unless one already exists for the same header,
    ''' type and habilitação. Returns True only when the INSERT ran; it returns False for an
    ''' existing row or a failed query, and sbbButtonBar_Grava uses that False to update instead.
    ''' </summary>
    Private Function funInsereRegistro_Suplementar(parID_BaixaLogica As Short, partpCalculo As Short, parsqHabilitacao As Short, parinEnviado As Boolean) As Boolean
        Dim rsTemp As DAORecordset

        ' For a Short parameter, Nothing compares as 0, so a zero header id skips all work and the
        ' function returns its default False.
        If parID_BaixaLogica <> Nothing Then
            funInsereRegistro_Suplementar = False
            'verifica se já foi inserido para não duplicar registros
            If supCreateRecordset("SELECT TOP 1 ID " _
                                    & " FROM TCE_BAIXA_LOGICA_SUPLEMENTAR  " _
                                    & " WHERE FK_BAIXA_LOGICA =  " & parID_BaixaLogica _
                                    & " AND TP_CALCULO = " & partpCalculo _
                                    & " AND SQ_HABILITACAO = " & parsqHabilitacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trSomenteLeitura, glbPlataforma, rsTemp) = 0 Then
                ' An empty result means no row exists for this key, so one is inserted with the
                ' given flag.
                If rsTemp.EOF Then
                    'não achou o registro, deve inserir
                    If supCreateRecordset(" INSERT INTO TCE_BAIXA_LOGICA_SUPLEMENTAR(" _
                                   & "         FK_BAIXA_LOGICA " _
                                   & "         ,TP_CALCULO, SQ_HABILITACAO, in_Enviado) " _
                                   & "         VALUES( " _
                                   & parID_BaixaLogica _
                                   & " ," & partpCalculo _
                                   & " ," & parsqHabilitacao _
                                   & " ," & parinEnviado & " )", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trExecuta, glbPlataforma) = 0 Then funInsereRegistro_Suplementar = True

                End If

            End If


        End If

    End Function

#Region " SUGrid "
    ''' <summary>
    ''' Grid control bound by the form; GridInicializa attaches it to glfGrid, and its events reach
    ''' trgGrade_ClickExt and trgGrade_keyPress.
    ''' </summary>
    Public WithEvents trgGrade As SUControls.ISUGrid

#End Region

#Region " SUButtonBar "
    ''' <summary>
    ''' Button bar whose Grava button is enabled after a load and disabled on Limpa and after a
    ''' successful save.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

#End Region

    ''' <summary>
    ''' Passes the owning form to SUControlador, which the handlers then reach as Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
