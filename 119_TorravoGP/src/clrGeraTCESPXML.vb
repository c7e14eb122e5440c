' Reads payroll and registration data from the company database to prepare a TCESP-style export,
' including filling a work table with dismissed employees whose cargo is listed in
' TCSPAgentesPoliticosCargos. Four lookup functions each take one payroll amount from
' FichaFinanceira for one contract and competence, chosen by fixed cdVerba codes. Smaller helpers
' fill the calculation-type and entity combo boxes, test a person's contract status and read
' per-contract settings from TCSPManutencaoCadastralAudesp. Several methods reuse the recordset
' snpWork, declared outside this class part, and the fields for mask, header level and work table
' are rewritten on each pass of the grouping loop. Long loops write their progress to pnlAviso.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrGeraTCESPXML
    Inherits SUControlador

    Dim locDtCompetencia
    Private LocNmDiretorio As String
    Dim snpProcesso As DAORecordset
    Private snpCargosAgentesPoliticos As DAORecordset

    Dim LocMascara As String
    Dim LocTamanhoMascara As Short
    Private locContador As Short
    Private loccancela As Boolean

    Dim LocPcProgresso As Double
    Dim LocCdContador As Short
    Dim LocCdContador1 As Short
    Dim locString As String
    Dim locTpCalculo As Short
    Dim locTxtNomeArqFixacao As String
    Dim locTxtNomeArqFixacaoConcessao As String
    Dim locTxtNomeArqFixacaoRemuneracao As String
    Dim locUltimoGerado As String
    Dim locSelecionou As Boolean
    Dim locTxtNomeArq As String
    Dim locNivelCabecalho As Short
    ''' <summary>
    ''' Holds either "Funcionario" or the name of a temporary work table made for the current cargo
    ''' pass; later steps compare against "Funcionario" to decide whether to rewrite the query and
    ''' drop the table.
    ''' </summary>
    Dim locTabelaWork As String

    Dim LocTotalReg As Double
    Dim locTotalGerado As Double
    Dim locCdEmpresa As Short
    Dim locCdMunicipio As Short
    Dim locCdNaturezaDocLegalFixacao As Short
    Dim locCdNaturezaDocLegalConcessao As Short

    Dim LocVerbasFicha As String
    Dim LocVerbasFichaTemp As String
    Dim LocVerbasVinculoDecimo() As typVerbasVinculo

    ''' <summary>
    ''' Status panel whose Caption is rewritten inside the loops to show which agent and which
    ''' employee count is being processed.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    ''' <summary>
    ''' Its FormattedText is put straight into the SQL as the lower bound for YEAR(dtRescisao), so
    ''' it must hold a bare year for the query to be valid.
    ''' </summary>
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox
    Public WithEvents cboEntidade As SUControls.ISUComboBox

    ''' <summary>
    ''' For each (cdAgente, cdCargo) pair, selects employees in that cargo whose dismissal year is
    ''' at least the competence year, applies the user's selection filter, and inserts one row per
    ''' contract into parNomeTabelas in the work database. The target table must already exist with
    ''' the six columns used in the INSERT.
    ''' </summary>
    Private Sub AgrupaFuncionariosDemitidos(ByVal parNomeTabelas As String)

        Dim lngContador As Integer
        Dim sSql As String
        Dim snpWork2 As DAORecordset
        Dim snpWork1 As DAORecordset

        sSql = "SELECT cdCargo, cdAgente FROM TCSPAgentesPoliticosCargos "
        sSql = sSql & _
               " ORDER BY cdAgente,cdCargo"

        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpWork1) Then
            Exit Sub
        End If

        ' One full employee query and insert pass runs per cargo row, so an employee can be
        ' inserted more than once if the same cargo appears under several agents.
        Do While Not snpWork1.EOF
            'Exibe barra de progresso
            pnlAviso.Caption = "Aguarde... Leitura de Agentes Políticos Demitidos " & snpWork1("cdAgente").Value & "."
            lngContador = 0

            ' An organogram code of 0 means none was chosen; the principal one is looked up and
            ' stored back into dadosSelecaoFuncionario, so later passes skip this lookup.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' The header level is the larger of the totalling and page-break levels, e.g.
            ' totalling 2 and page-break 3 gives 3.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina,
                    dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            ' Mask length stays 0 when no header level is set; otherwise it is the length of the
            ' lotação code built up to that level.
            LocTamanhoMascara = 0
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            locTabelaWork = "Funcionario"
            ' A separate work copy of Funcionario is needed when the selection's end month differs
            ' from the reference month, or when cedência or função data are requested; otherwise
            ' the live Funcionario table is queried directly.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
               dadosSelecaoFuncionario.inCedencia Or _
               dadosSelecaoFuncionario.inFuncao Then
                ' The work table name is "Work" followed by the timer value formatted to six
                ' digits, so each pass gets a name based on the time of day.
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            sSql = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            sSql = sSql & "Funcionario.*, "
            sSql = sSql & " Lotacao.cdOrganograma, "
            sSql = sSql & " Lotacao.CdLotacao, "
            sSql = sSql & " Lotacao.NrNivel "
            sSql = sSql & " FROM Funcionario, Pessoa , Lotacao "
            sSql = sSql & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa"
            sSql = sSql & " AND Funcionario.CdLocal = Lotacao.cdLocal"
            sSql = sSql & " AND YEAR(dtRescisao) >= " & mskdtCompetencia.FormattedText
            ' cdCargo comes from the outer recordset and is concatenated unquoted, so it must be
            ' numeric.
            sSql = sSql & " AND Funcionario.cdCargo = " & snpWork1("cdCargo").Value
            sSql = sSql & ") "
            sSql = sSql & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            ' The extra selection conditions are appended after the closing parenthesis, combining
            ' them with AND outside the join group; the SQL is written against Funcionario and
            ' rewritten for the work table below.
            sSql = sSql & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            sSql = sSql & " order by NrCPF, cdMatricula, sqcontrato "

            If locTabelaWork <> "Funcionario" Then
                sSql = subTabWorkFuncionarioSubstituicao(locTabelaWork, sSql)
            End If

            'Para dar chance do Windows exibir a barra de progresso e processar o clic do botão Cancela
            VB6Methods.DoEvents6()

            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpWork2) Then
                Exit Sub
            End If

            Do While Not snpWork2.EOF

                ' The counter was reset to 0 for this cargo, so the caption shows the position
                ' within the current cargo's result set out of its RecordCount.
                lngContador = lngContador + 1

                'Exibe barra de progresso
                pnlAviso.Caption = "Aguarde...Gravando funcionário " & lngContador & " de " & snpWork2.RecordCount

                ' Values are concatenated unquoted except the dates, so cdMatricula, SqContrato,
                ' cdPessoa and nrCPF must be numeric and non-null for the INSERT to parse.
                sSql = "INSERT INTO " & parNomeTabelas
                sSql = sSql & "("
                sSql = sSql & "cdMatricula, "
                sSql = sSql & "SqContrato, "
                sSql = sSql & "cdPessoa, "
                sSql = sSql & "nrCPF, "
                sSql = sSql & "DtAdmissao,"
                sSql = sSql & "DtRescisao"
                sSql = sSql & ") VALUES ("

                sSql = sSql & snpWork2("cdMatricula").Value & ", "
                sSql = sSql & snpWork2("Sqcontrato").Value & ", "
                sSql = sSql & snpWork2("PESSOA").Value & ", "
                sSql = sSql & snpWork2("NrCPF").Value & ", "
                ' Null dates become the SQL keyword Null; others are written as "mm/dd/yyyy" in
                ' double quotes, e.g. 5 March 2021 becomes "03/05/2021".
                sSql = sSql & If(IsNull(snpWork2("dtAdmissao").Value), _
                            "Null", _
                            """" & VB6Methods.Format6(snpWork2("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & """") & ","
                sSql = sSql & If(IsNull(snpWork2("dtRescisao").Value), _
                            "Null", _
                            """" & VB6Methods.Format6(snpWork2("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & """")
                sSql = sSql & ")"

                ' Executed against the work database, not the company database, as a statement
                ' with no recordset returned.
                supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.trExecute, glbPlataforma)

                snpWork2.MoveNext()

            Loop

            snpWork2.Close()

            ' The work table is created inside the outer loop, so it is dropped at the end of each
            ' cargo pass before the next one makes a new one.
            If locTabelaWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locTabelaWork)
            End If

            snpWork1.MoveNext()
        Loop

        snpWork1.Close()


    End Sub

    ''' <summary>
    ''' Returns VlIntegral of the first FichaFinanceira row for verba 1017 matching the contract,
    ''' competence date and calculation type, or 0 when the query fails or finds nothing. The date
    ''' is sent as #mm/dd/yyyy#, so it must match the stored competence date exactly.
    ''' </summary>
    Private Function BuscaValorSalario(parcdMatricula As Integer,
                                       ByVal parsqContrato As Object,
                                       ByVal parTipoCalculo As Short,
                                       ByVal parDtCompetencia As Date) As Double
        Dim snp As DAORecordset

        BuscaValorSalario = 0

        If Not supCreateRecordset(" SELECT FichaFinanceira.*,Verba.tpCategoria from FichaFinanceira,Verba " & _
                              " where FichaFinanceira.cdmatricula = " & parcdMatricula & _
                              " and   FichaFinanceira.sqcontrato = " & parsqContrato & _
                              " and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                              " and   FichaFinanceira.tpCalculo = " & parTipoCalculo & _
                              " and sqHabilitacao > 0 " & _
                              " and   FichaFinanceira.cdVerba = 1017 " & _
                              " and   Verba.cdVerba = FichaFinanceira.cdVerba" & _
                              " ORDER BY FichaFinanceira.cdVerba,FichaFinanceira.tpCalculo DESC ", _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snp) Then
            Exit Function
        End If

        ' Only the first row is read; if several habilitations (sqHabilitacao > 0) carry this
        ' verba, the rest are ignored.
        If Not snp.EOF Then
            BuscaValorSalario = snp("VlIntegral").Value
        End If

        snp.Close()


    End Function

    ''' <summary>
    ''' Same lookup as BuscaValorSalario but for verba 1013, returning VlMensal of the first
    ''' matching row, or 0 on failure or no match.
    ''' </summary>
    Private Function BuscaValorLiquido(parcdMatricula As Integer,
                                       ByVal parsqContrato As Object,
                                       ByVal parTipoCalculo As Short,
                                       ByVal parDtCompetencia As Date) As Double
        Dim snp As DAORecordset

        BuscaValorLiquido = 0

        If Not supCreateRecordset(" SELECT FichaFinanceira.*,Verba.tpCategoria from FichaFinanceira,Verba " & _
                              " where FichaFinanceira.cdmatricula = " & parcdMatricula & _
                              " and   FichaFinanceira.sqcontrato = " & parsqContrato & _
                              " and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                              " and   FichaFinanceira.tpCalculo = " & parTipoCalculo & _
                              " and sqHabilitacao > 0 " & _
                              " and   FichaFinanceira.cdVerba = 1013 " & _
                              " and   Verba.cdVerba = FichaFinanceira.cdVerba" & _
                              " ORDER BY FichaFinanceira.cdVerba,FichaFinanceira.tpCalculo DESC ", _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snp) Then
            Exit Function
        End If

        If Not snp.EOF Then
            BuscaValorLiquido = snp("VlMensal").Value
        End If

        snp.Close()


    End Function

    ''' <summary>
    ''' Same lookup pattern for verba 1156, returning the first matching row's VlMensal, or 0 when
    ''' nothing matches or the query fails.
    ''' </summary>
    Private Function BuscaValorDeducoes(parcdMatricula As Integer,
                                        ByVal parsqContrato As Object,
                                        ByVal parTipoCalculo As Short,
                                        ByVal parDtCompetencia As Date) As Double
        Dim snp As DAORecordset

        BuscaValorDeducoes = 0

        If Not supCreateRecordset(" SELECT FichaFinanceira.*,Verba.tpCategoria from FichaFinanceira,Verba " & _
                              " where FichaFinanceira.cdmatricula = " & parcdMatricula & _
                              " and   FichaFinanceira.sqcontrato = " & parsqContrato & _
                              " and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                              " and   FichaFinanceira.tpCalculo = " & parTipoCalculo & _
                              " and sqHabilitacao > 0 " & _
                              " and   FichaFinanceira.cdVerba = 1156 " & _
                              " and   Verba.cdVerba = FichaFinanceira.cdVerba" & _
                              " ORDER BY FichaFinanceira.cdVerba,FichaFinanceira.tpCalculo DESC ", _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snp) Then
            Exit Function
        End If

        If Not snp.EOF Then
            BuscaValorDeducoes = snp("VlMensal").Value
        End If

        snp.Close()

    End Function

    ''' <summary>
    ''' Unlike the other lookups, this adds VlMensal over every matching row of verbas 1155 and
    ''' 1157, across all habilitations, e.g. rows of 1000 and 250 give 1250; no rows give 0.
    ''' </summary>
    Private Function BuscaValorRemuneracaoBruta(parcdMatricula As Integer,
                                       ByVal parsqContrato As Object,
                                       ByVal parTipoCalculo As Short,
                                       ByVal parDtCompetencia As Date) As Double
        Dim snp As DAORecordset

        BuscaValorRemuneracaoBruta = 0

        If Not supCreateRecordset(" SELECT FichaFinanceira.*,Verba.tpCategoria from FichaFinanceira,Verba " & _
                              " where FichaFinanceira.cdmatricula = " & parcdMatricula & _
                              " and   FichaFinanceira.sqcontrato = " & parsqContrato & _
                              " and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                              " and   FichaFinanceira.tpCalculo = " & parTipoCalculo & _
                              " and sqHabilitacao > 0 " & _
                              " and   FichaFinanceira.cdVerba IN (1155,1157) " & _
                              " and   Verba.cdVerba = FichaFinanceira.cdVerba" & _
                              " ORDER BY FichaFinanceira.cdVerba,FichaFinanceira.tpCalculo DESC ", _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snp) Then
            Exit Function
        End If

        Do While Not snp.EOF

            BuscaValorRemuneracaoBruta = BuscaValorRemuneracaoBruta + snp("VlMensal").Value

            snp.MoveNext()
        Loop

        snp.Close()


    End Function

    ''' <summary>
    ''' Loads the two selection combo boxes and then calls TesteTpCalculo. The calculation-type list
    ''' only holds rows with cdTipoCalculo 9 and is read from glbDatabase, while entities come from
    ''' the company database.
    ''' </summary>
    Private Sub carregaTpCalculo()
        Dim snp As DAORecordset
        cboTipoCalculo.Clear()

        If Not supCreateRecordset("select * from TipoCalculo " & _
                                  " where cdTipoCalculo = 9 " & _
                                  " order by cdtipoCalculo DESC", 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.trSnapShot, SULibrary.modSUSQL.glbPlataforma, snp) Then

            Exit Sub

        End If

        Do While Not snp.EOF
            cboTipoCalculo.AddItem(snp("dsTipoCalculo").Value, -1)
            snp.MoveNext()
        Loop

        snp.Close()

        ' The first calculation type is selected without checking how many items were added.
        cboTipoCalculo.ListIndex = 0

        cboEntidade.Clear()

        ' snpWork is shared with FuncionarioEmpregoAnterior, FuncionarioRescisao and
        ' funRetornarParametrizacao, so none of them may run while this loop is still reading it.
        If Not supCreateRecordset("select * from TCSPEntidadeAudesp " & _
                                  " order by cdEntidade ", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpWork) Then

            Exit Sub

        End If

        Do While Not snpWork.EOF
            ' Each item pairs the code padded to three digits with its description, e.g. code 7
            ' and "Câmara" become "007 - Câmara".
            cboEntidade.AddItem(VB6Methods.Format6(snpWork("cdEntidade").Value, "000", 0, 0) & " - " & snpWork("dsEntidade").Value, -1)
            snpWork.MoveNext()
        Loop

        ' Selection is set only when entities exist, so with an empty table the combo is left with
        ' no selection.
        If snpWork.RecordCount > 0 Then
            cboEntidade.ListIndex = 0
        End If

        snpWork.Close()

        ' Reached only when both queries succeed; an early Exit Sub above skips this call.
        TesteTpCalculo()

    End Sub

    ''' <summary>
    ''' Returns True when the work table parTabelaTemp has at least one row for the person, and
    ''' False when it has none or the query cannot be opened.
    ''' </summary>
    Public Function FuncionarioEmpregoAnterior(ByVal parPessoa As Integer, _
                                               ByVal parTabelaTemp As String) As Boolean
        Dim sSql As String

        FuncionarioEmpregoAnterior = False

        sSql = " SELECT * " & _
               " FROM "
        sSql = sSql & parTabelaTemp
        sSql = sSql & " where cdPessoa = " & parPessoa

        If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.trSnapShot, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            FuncionarioEmpregoAnterior = True
        End If

        snpWork.Close()

    End Function

    ''' <summary>
    ''' Returns True when the person has no Funcionario row with a null dtRescisao, which includes a
    ''' person with no contracts at all; a failed query returns False.
    ''' </summary>
    Public Function FuncionarioRescisao(ByVal parPessoa As Integer) As Boolean
        Dim sSql As String

        FuncionarioRescisao = False

        sSql = " SELECT * " & _
               " FROM "
        sSql = sSql & " Funcionario"
        sSql = sSql & " where cdPessoa = " & parPessoa
        sSql = sSql & " AND dtRescisao IS NULL"

        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If snpWork.EOF Then
            FuncionarioRescisao = True
        End If

        snpWork.Close()

    End Function

    ''' <summary>
    ''' Reads one column of TCSPManutencaoCadastralAudesp for the contract; parCampo is placed
    ''' directly in the SELECT, so it must be a real column name. Only three names give a value: a
    ''' situation code, or the month of a validity date.
    ''' </summary>
    Private Function funRetornarParametrizacao(ByVal parMatricula As Integer,
                                               ByVal parsqContrato As Short,
                                               ByVal parCampo As String,
                                               ByVal parAno As Short) As Object
        Dim sSql As String

        ' The situation field defaults to 3 before the query, so 3 is returned when the query
        ' fails or no row exists; the date fields have no default and return Nothing in those
        ' cases.
        If parCampo = "inSituacaoRemuneracao" Then
            funRetornarParametrizacao = 3
        End If

        sSql = "SELECT " & parCampo & " FROM"
        sSql = sSql & " TCSPManutencaoCadastralAudesp "
        sSql = sSql & " WHERE "
        sSql = sSql & " cdMatricula = " & parMatricula
        ' The Short contract number is widened with CInt before concatenation, giving a plain
        ' integer in the SQL text.
        sSql = sSql & " AND sqContrato = " & CInt(parsqContrato)

        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            If parCampo = "inSituacaoRemuneracao" Then
                funRetornarParametrizacao = snpWork("inSituacaoRemuneracao").Value
            End If

            If parCampo = "dtInicioValidadeOutraRemuneracao" Then
                If IsNull(snpWork("dtInicioValidadeOutraRemuneracao").Value) Then
                    funRetornarParametrizacao = ""
                ElseIf Year(snpWork("dtInicioValidadeOutraRemuneracao").Value) = parAno Then
                    funRetornarParametrizacao = Month(snpWork("dtInicioValidadeOutraRemuneracao").Value)
                End If
            End If

            If parCampo = "dtFinalValidadeOutraRemuneracao" Then
                If IsNull(snpWork("dtFinalValidadeOutraRemuneracao").Value) Then
                    funRetornarParametrizacao = ""
                ElseIf Year(snpWork("dtFinalValidadeOutraRemuneracao").Value) = parAno Then
                    funRetornarParametrizacao = Month(snpWork("dtFinalValidadeOutraRemuneracao").Value)
                End If
            End If

        End If

        ' Closing snpWork here lets the next caller reuse the shared recordset.
        snpWork.Close()

    End Function

End Class
