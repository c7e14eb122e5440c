' Builds and fills the temporary work table for the FichaFinanceira report. TabelaTempCria creates
' the table named by locNomeTabela with a clustered primary key. ProcessaFuncionarios then empties
' it and fills it with one INSERT ... SELECT that joins payroll entries to the employee work table
' locTabelaWorkTemp, to Verba and to Cargo, and TabelaTempDestroi drops it. The table must exist
' before ProcessaFuncionarios runs, because that method deletes from it and inserts into it.
' Limpa_form resets the form's accumulation array and print option, and
' ProcuraOrganogramaPrincipal reads the organogram code from Empresa.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmEmissaoFichaFinanceira
    Inherits frmBase

    ' Tabela Temporaria da Ficha Financeira
    ' Variaveis Temporarias
    ' Tabelas File
    Private Sub Limpa_form()
        Try
            ' Discards earlier totals by reallocating locValorVerbas with bounds 0..0, 0..10,
            ' 0..12 and 0..0; ReDim without Preserve starts every element at its default.
            ReDim locValorVerbas(0, 10, 12, 0)
            Dim aListaLimpa(0 To 0)
            chkImprimirDadosCadastrais.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            locTabelaWork = ""
            Exit Sub
        Catch ex As Exception
            ' Any error during the reset goes to the shared handler instead of rising to the
            ' caller.
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds locNomeTabela from the dates, calculation types and options chosen on the form. The
    ''' inner join to locTabelaWorkTemp drops every entry whose matricula and contract are not in
    ''' that table, so it must already hold the selected employees.
    ''' </summary>
    Private Sub ProcessaFuncionarios()
        Dim SQL As String
        Dim locCritTpCalculo As String
        Dim locInt As Short
        SQL = ""
        locCritTpCalculo = ""
        'Deleta todos os dados da Tabela
        glbSQL = "DELETE * from " & locNomeTabela
        ' Runs before the insert so rows from an earlier emission cannot mix into this report or
        ' collide with the primary key.
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapshot, glbPlataforma)
        'Monta a SQL de insert na tabela temporaria
        SQL = "INSERT INTO " & locNomeTabela & " ("
        ' This column list must match the SELECT list below position by position, because INSERT
        ' ... SELECT maps columns by position, not by alias.
        SQL = SQL & "cdLotacao, "
        SQL = SQL & "cdMatricula, "
        SQL = SQL & "sqContrato, "
        SQL = SQL & "cdCargo, "
        SQL = SQL & "dsCargo, "
        SQL = SQL & "CdVerba, "
        SQL = SQL & "DsVerba, "
        SQL = SQL & "InRetificacao, "
        SQL = SQL & "SqCategoria, "
        SQL = SQL & "TpCategoria, "
        SQL = SQL & "dtCompetencia, "
        SQL = SQL & "tpCalculo, "
        SQL = SQL & "sqHabilitacao, "
        SQL = SQL & "snpMes, "
        SQL = SQL & "VlComplemento, "
        SQL = SQL & "VlMensal, "
        SQL = SQL & "nmFuncionario, "
        SQL = SQL & "NrCarteiraProf, "
        SQL = SQL & "NrSerieCarteiraProf, "
        SQL = SQL & "SgEstadoCarteira, "
        SQL = SQL & "dtAdmissao, "
        SQL = SQL & "dtRescisao) "
        SQL = SQL & " SELECT "

        ' With a positive mask length the lotação code is cut to its first characters, so codes
        ' sharing that prefix become one lotação; a length of 4 turns 0102030 into 0102.
        If LocTamanhoMascara > 0 Then
            SQL = SQL & " left(WK.cdLotacao," & LocTamanhoMascara & ") as cdLotacao "
        Else
            SQL = SQL & " WK.cdLotacao "
        End If
        SQL = SQL & ", FF.cdMatricula , FF.Sqcontrato, WK.cdCargo ,"
        ' The LEFT widths match the sizes declared in TabelaTempCria (30 for dsCargo, 18 for
        ' dsVerba, 35 for nmFuncionario), so longer text is cut to fit rather than rejected.
        SQL = SQL & " LEFT(c.dsCargo, 30) AS dsCargo, FF.CdVerba, left(V.dsVerba, 18) as dsVerba,"
        SQL = SQL & " left(FF.InRetificacao,1) as InRetificacao,"
        SQL = SQL & " left(V.SqCategoria, 1) as sqCategoria , left(V.TpCategoria,1) as tpCategoria, "
        SQL = SQL & " FF.DtCompetencia, FF.tpCalculo, FF.sqHabilitacao,"
        ' snpMes is the month number of the competence date, 1 to 12, and is one of the primary
        ' key columns.
        SQL = SQL & " Month(FF.DtCompetencia) as snpMes,"
        SQL = SQL & " left(FF.VlComplemento,8) as VlComplemento, FF.VlMensal, left(WK.nmFuncionario, 35) as nmFuncionario,"
        SQL = SQL & " left(WK.NrCarteiraProf, 10) as  NrCarteiraProf, left(WK.nrseriecarteiraprof, 4) as nrseriecarteiraprof , "
        SQL = SQL & " left(WK.sgEstadoCarteira, 2) as sgEstadoCarteira, WK.dtAdmissao, "
        SQL = SQL & " WK.dtRescisao "
        SQL = SQL & " FROM FichaFinanceira FF"
        SQL = SQL & " inner JOIN Verba V on (V.cdVerba = FF.CdVerba)"
        SQL = SQL & " INNER JOIN " & locTabelaWorkTemp & " WK ON (ff.CDMATRICULA = WK.CDMATRICULA AND FF.SQCONTRATO = WK.SQCONTRATO ) "
        SQL = SQL & " inner JOIN CARGO C on (C.cdCargo = WK.cdCargo )"
        SQL = SQL & " WHERE "
        SQL = SQL & "  (FF.DtCompetencia between "
        ' Both range ends come from the masked boxes, reformatted month-first inside # delimiters;
        ' BETWEEN includes both ends.
        SQL = SQL & "#" & VB6Methods.Format6(Me.mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND "
        SQL = SQL & "#" & VB6Methods.Format6(Me.mskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
        SQL = SQL & " AND FF.TpCalculo in ("
        locCritTpCalculo = ""
        ' Collects the code of each selected calculation type; cboTpCalculoApurarCodigo puts the
        ' code for the given list text into locTpCalculo.
        For locInt = 0 To Me.lstTpCalculo.ListCount - 1
            If Me.lstTpCalculo.Selected(locInt) Then
                Call cboTpCalculoApurarCodigo(Me.lstTpCalculo.List(locInt), locTpCalculo)
                locCritTpCalculo = locCritTpCalculo & locTpCalculo & ","
            End If
        Next locInt
        ' Drops the trailing comma left by the loop: with codes 1 and 3 selected, 1,3, becomes
        ' 1,3.
        locCritTpCalculo = Mid(locCritTpCalculo, 1, VB6Methods.Len6(locCritTpCalculo) - 1)
        SQL = SQL & locCritTpCalculo & ") "
        ' Entries whose sqHabilitacao is zero or below are left out of the report.
        SQL = SQL & " AND sqHabilitacao > 0"
        ' When the lookup of code 11 in TipoProcesso yields 11, only verbas linked to process type
        ' 11 in VerbaTipoProcesso are kept.
        If BuscaDescricao("TipoProcesso", 11, "cdTipoProcesso", "cdTipoProcesso", "") = "11" Then
            'soh pega a fichafinanceria pois desprezar pensoes de terceiros
            SQL = SQL & " AND   FF.cdVerba IN (SELECT cdVerba FROM VerbaTipoProcesso WHERE cdTipoProcesso = 11)"
        End If

        ' Condição para incluir ou não dados alterados
        If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then

            'filtra para buscar na fichafinanceira somente funcionarios que nao foram alterados
            SQL = SQL & " AND NOT EXISTS(SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema Ficha"
            ' An entry is skipped here when FichaFinanceiraSistema has a row with the same
            ' matricula, contract, competence, calculation type and habilitação. The second SELECT
            ' then supplies that key from FichaFinanceiraSistema instead.
            SQL = SQL & "                WHERE Ficha.cdMatricula = FF.cdmatricula AND Ficha.sqContrato = FF.sqContrato"
            SQL = SQL & "                AND Ficha.dtCompetencia = FF.dtCompetencia AND Ficha.tpCalculo = FF.tpCalculo"
            SQL = SQL & "                AND Ficha.sqHabilitacao = FF.sqHabilitacao )"


            ' This second half is added only when altered data are not to be considered; otherwise
            ' the table gets FichaFinanceira entries alone. UNION rather than UNION ALL also
            ' merges rows that come out identical in both halves.
            SQL = SQL & " UNION "
            SQL = SQL & " SELECT"


            If LocTamanhoMascara > 0 Then
                SQL = SQL & " left(WK.cdLotacao," & LocTamanhoMascara & ")  as cdLotacao "
            Else
                SQL = SQL & " WK.cdLotacao "
            End If
            SQL = SQL & " , FFS.cdMatricula , FFS.Sqcontrato, WK.cdCargo , LEFT(c.dsCargo, 30) AS dsCargo, "
            SQL = SQL & " FFS.CdVerba, left(V.dsVerba, 18) as dsVerba, left(FFS.InRetificacao,1) as InRetificacao, "
            SQL = SQL & " left(V.SqCategoria, 1) as sqCategoria , left(V.TpCategoria,1) as tpCategoria, "
            SQL = SQL & " FFS.DtCompetencia, FFS.tpCalculo, FFS.sqHabilitacao,"
            SQL = SQL & " Month(FFS.DtCompetencia) as snpMes,"
            SQL = SQL & " left(FFS.VlComplemento,8) as VlComplemento, FFS.VlMensal, left(WK.nmFuncionario, 35) as nmFuncionario,"
            SQL = SQL & " left(WK.NrCarteiraProf, 10) as  NrCarteiraProf, left(WK.nrseriecarteiraprof, 4) as nrseriecarteiraprof , "
            SQL = SQL & " left(WK.sgEstadoCarteira, 2) as sgEstadoCarteira, WK.dtAdmissao, "
            SQL = SQL & " WK.dtRescisao "
            SQL = SQL & " FROM FichaFinanceiraSistema FFS"
            SQL = SQL & " inner JOIN Verba V on (V.cdVerba = FFs.CdVerba)"
            SQL = SQL & " INNER JOIN " & locTabelaWorkTemp & " WK ON (ffS.CDMATRICULA = WK.CDMATRICULA AND FFS.SQCONTRATO = WK.SQCONTRATO ) "
            SQL = SQL & " inner JOIN CARGO C on (C.cdCargo = WK.cdCargo )"
            SQL = SQL & " WHERE   (FFS.DtCompetencia between "
            SQL = SQL & "#" & VB6Methods.Format6(Me.mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND "
            SQL = SQL & "#" & VB6Methods.Format6(Me.mskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
            SQL = SQL & " AND FFS.TpCalculo in ("
            ' The criterion is rebuilt from an empty string so the same codes as above are not
            ' appended twice.
            locCritTpCalculo = ""
            For locInt = 0 To Me.lstTpCalculo.ListCount - 1
                If Me.lstTpCalculo.Selected(locInt) Then
                    Call cboTpCalculoApurarCodigo(Me.lstTpCalculo.List(locInt), locTpCalculo)
                    locCritTpCalculo = locCritTpCalculo & locTpCalculo & ","
                End If
            Next locInt
            locCritTpCalculo = Mid(locCritTpCalculo, 1, VB6Methods.Len6(locCritTpCalculo) - 1)
            SQL = SQL & locCritTpCalculo & ") "
            SQL = SQL & " AND sqHabilitacao > 0"
            If BuscaDescricao("TipoProcesso", 11, "cdTipoProcesso", "cdTipoProcesso", "") = "11" Then
                'soh pega a fichafinanceria pois desprezar pensoes de terceiros
                SQL = SQL & " AND   FFS.cdVerba IN (SELECT cdVerba FROM VerbaTipoProcesso WHERE cdTipoProcesso = 11)"
            End If
        End If
        ' Runs the whole INSERT ... SELECT in one statement. Because the delete ran first, the
        ' table stays empty when nothing matches.
        supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapshot, glbPlataforma)
    End Sub
    ''' <summary>
    ''' Returns cdOrganograma from the first Empresa row. It returns 0 when the table is empty, or
    ''' when the query does not report -1, because the Short result then keeps its default.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short
        Dim locEmpresa As DAORecordset
        glbSQL = "SELECT * from Empresa"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taDynaset, glbPlataforma, locEmpresa) = -1 Then
            ProcuraOrganogramaPrincipal = If(locEmpresa.EOF, 0, locEmpresa("cdOrganograma").Value)
            locEmpresa.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns -1 when both statements run without an exception, and 0 after showing the translated
    ''' error otherwise. The clustered key orders rows by lotação, then employee name, then
    ''' matricula and the entry fields. Two inserted rows equal on all ten key columns make the
    ''' insert fail.
    ''' </summary>
    Private Function TabelaTempCria() As Short
        TabelaTempCria = -1
        Try
            ' Column types and widths mirror the SELECT in ProcessaFuncionarios, which truncates
            ' text to these sizes; NOT NULL columns such as nmFuncionario and TpCategoria reject
            ' entries that lack those values.
            supCreateRecordset("CREATE TABLE " & locNomeTabela & " (" _
                                & "cdLotacao VARCHAR (50) NOT NULL," _
                                & "cdMatricula INT NOT NULL," _
                                & "sqContrato SMALLINT NOT NULL," _
                                & "cdCargo SMALLINT NULL," _
                                & "dsCargo VARCHAR (30) NULL," _
                                & "cdVerba SMALLINT NOT NULL," _
                                & "dsVerba VARCHAR (18) NULL," _
                                & "InRetificacao VARCHAR (1) NOT NULL," _
                                & "SqCategoria SMALLINT NULL," _
                                & "TpCategoria VARCHAR (1) NOT NULL," _
                                & "dtCompetencia DATETIME NULL," _
                                & "tpCalculo SMALLINT NOT NULL," _
                                & "sqHabilitacao SMALLINT NOT NULL," _
                                & "snpMes SMALLINT NOT NULL," _
                                & "VlComplemento VARCHAR (8) NULL," _
                                & "VlMensal MONEY NULL," _
                                & "nmFuncionario VARCHAR (35) NOT NULL," _
                                & "NrCarteiraProf VARCHAR (10) NULL," _
                                & "NrSerieCarteiraProf VARCHAR (4) NULL," _
                                & "SgEstadoCarteira VARCHAR (2) NULL," _
                                & "dtAdmissao DATETIME NULL," _
                                & "dtRescisao DATETIME NULL)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapshot, glbPlataforma)

            'Cria Primary Key na tabela temporaria
            supCreateRecordset("ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD" _
                              & " CONSTRAINT IDX50_PrimaryKeyW PRIMARY KEY CLUSTERED" _
                              & "    (" _
                              & "       [cdLotacao]," _
                              & "       [nmFuncionario]," _
                              & "       [cdMatricula]," _
                              & "       [sqContrato]," _
                              & "       [InRetificacao]," _
                              & "       [dtCompetencia]," _
                              & "       [tpCalculo]," _
                              & "       [sqHabilitacao]," _
                              & "       [cdVerba]," _
                              & "       [snpMes]" _
                              & "    )  ON [PRIMARY]", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapshot, glbPlataforma)
        Catch ex As Exception
            ' A failure in either statement lands here, so if only the ALTER failed the table can
            ' exist without its key.
            TabelaTempCria = 0
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Drops whatever table name the caller passes. The result of supCreateRecordset is ignored, so
    ''' the caller is not told whether the drop happened.
    ''' </summary>
    Private Sub TabelaDestroi(parTabela As String)
        'Destroi a Tablea Temporaria
        glbSQL = "Drop Table " & parTabela
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapshot, glbPlataforma)
    End Sub
    ''' <summary>
    ''' Same drop as TabelaDestroi, fixed to locNomeTabela; after it, TabelaTempCria must run again
    ''' before ProcessaFuncionarios can fill the table.
    ''' </summary>
    Private Sub TabelaTempDestroi()
        'Destroi a Tablea Temporaria
        glbSQL = "Drop Table " & locNomeTabela
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapshot, glbPlataforma)
    End Sub
End Class
