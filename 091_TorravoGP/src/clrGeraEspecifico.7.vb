' Builds the database query that selects employees' net-pay credits, checks bank parameters for
' the Banestes branch list, and writes fixed-width detail records for BANDEPE and BANCOOB credit
' files. funMontaSQLCadastro assembles the query in glbSQL from form fields and the shared
' dadosSelecaoFuncionario state. The detail writers read the current snpSelecao row. They share
' the open file number, the running record count and the value totals held in class fields. Each
' writer emits its header first when the file is still empty, then passes its record through
' glbParametro and TiraEnter before printing it.
Imports SUControls
Imports SULibrary
Imports GARMETIX.Febraban
Imports VBLibrary

Partial Public Class clrGeraEspecifico
    Inherits SUControlador
    ''' <summary>
    ''' Movement date: its month and year choose the competência in the query, and BANDEPE details
    ''' print it twice.
    ''' </summary>
    Private LocDtMovimento As Object
    ''' <summary>
    ''' Running count of detail records, raised by both writers; only BANDEPE prints it in the
    ''' record.
    ''' </summary>
    Private locQtdeRegistro As Short
    ''' <summary>
    ''' Sum of BANDEPE parcel values in currency units, not cents.
    ''' </summary>
    Private locTotalModalidade1 As Decimal
    Private locTabelaWork As Object
    ''' <summary>
    ''' Output file number; LOF6 returning zero on it means nothing has been written yet, so the
    ''' header is still due.
    ''' </summary>
    Private locNumeroArquivo As Short
    ''' <summary>
    ''' Sum of BANCOOB parcel values, added after the zero-value check.
    ''' </summary>
    Private locvlTotalParcelas As Double

    Private Function funMontaSQLCadastro() As String

        ' Dismissed employees are always included, whatever the user selected.
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        ' An organogram code of zero falls back to the main organogram, and later joins and
        ' filters use that code.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        Dim nvNumeroLotacao As Short
        nvNumeroLotacao = Val(mskCdNivel.Text)
        LocTamanhoMascara = 0

        ' A level typed in mskCdNivel sets LocTamanhoMascara to the length of the lotação code at
        ' that level. For example, a code of length 5 gives ORDER BY substring(cdLotacao,1,5),
        ' which groups rows by lotação prefix.
        If nvNumeroLotacao > 0 Then

            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, nvNumeroLotacao))

        End If

        glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, nmAgencia, Pessoa.nrCPF, Pessoa.dtNascimento,"
        glbSQL = glbSQL + "Pessoa.CdPais, Pessoa.CdUf, Pessoa.CdMunicipio, Pessoa.CdLogradouro, Pessoa.NrSegmento, Pessoa.DsComplLogradouro, Pessoa.NrEndereco, "
        glbSQL = glbSQL + "Lotacao.cdLotacao, Lotacao.cdLocal, Funcionario.cdFilial, Funcionario.dtAdmissao, Funcionario.dtRescisao, "
        glbSQL = glbSQL + "Liquido.vlParcela, Liquido.inPago, Liquido.dtCompetencia, 0 as cdBairro, 0 as cdCEP,"
        glbSQL = glbSQL + "Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido, Liquido.dtPagamento, Liquido.tpcalculo, "
        glbSQL = glbSQL + "Funcionario.CdMatricula, Funcionario.SqContrato, nrIdentidade, NmOrgaoIdentidade, SgEstadoIdentidade, DtExpedicaoIdentidade,"
        glbSQL = glbSQL + "Filial.nrInscricao, Filial.nmFilial, cdPaisNascimento,CdCidadeNascimento,SgEstadoNascimento,"
        glbSQL = glbSQL + "Filial.nrInscricao, Filial.nmFilial, NmPessoa,NrCarteiraProf,tpSexo,nmMae,CdEstadoCivil,CdRegimeCasamento,Pessoa.NrDDD,Pessoa.NrFone,"

        glbSQL = glbSQL + "Funcionario.nrAgenciaContaCorrente, Funcionario.nrBancoContaCorrente, ' ' as dsEndereco,"
        glbSQL = glbSQL + "Funcionario.nrContaCorrente, Funcionario.dgContaCorrente, Funcionario.cdCargo, NrSerieCarteiraProf, DtExpedicaoCartProf,cdPaisCarteira,SgEstadoCarteira,"

        glbSQL = glbSQL + "cdTipoContaCorrente, Banco.nmBanco, Agencia.dgAgencia  "

        ' Tables are joined by listing them here and matching their keys in the WHERE clause.
        glbSQL = glbSQL + "FROM Pessoa, Funcionario, Filial, Liquido, Lotacao, Agencia, Banco "

        glbSQL = glbSQL + " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL + " AND  (Funcionario.CdMatricula = Liquido.cdMatricula"
        glbSQL = glbSQL + " AND   Funcionario.SqContrato = Liquido.SqContrato)"
        glbSQL = glbSQL + " AND   Funcionario.CdLocal = Lotacao.cdLocal"

        glbSQL = glbSQL + " AND   Funcionario.CdFilial = Filial.CdFilial"
        glbSQL = glbSQL + " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        ' Competência is matched on the first day of the movement month, written as an
        ' Access-style #mm/01/yyyy# literal.
        glbSQL = glbSQL & " AND   Liquido.dtCompetencia = #" & Format6(LocDtMovimento, "mm") & "/01/" & Format6(LocDtMovimento, "yyyy") & "#"
        ' Calculation type 9 also brings in rows of type 1; every other type matches exactly.
        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " AND  Liquido.tpCalculo in(9,1) "
        Else
            glbSQL = glbSQL & " AND  Liquido.tpCalculo = " & locTpCalculo
        End If

        ' Types 8, 9 and 10 are further limited to the sequence chosen in cboSqCalculo; Val gives
        ' 0 for blank text.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL + " AND   Liquido.sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        If OpAbCad.Value = True Then
            glbSQL = glbSQL & " AND Funcionario.dtInclusao = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
        End If

        ' The payment-date range is inclusive at both ends and is built from the two masked text
        ' boxes.
        glbSQL = glbSQL & " AND   Liquido.dtPagamento between #" & Format6(mskDataPagamentoDe.Text, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " AND  #" & Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy") & "#"

        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' Only employees whose net-pay mode is B or D are selected.
        glbSQL = glbSQL & " AND Funcionario.inPagamentoLiquido in ('B','D')"

        ' Bank and agency filters apply only when their boxes hold a value above zero; the join
        ' conditions below apply always.
        If Val(mskcdBanco.Text) > 0 Then
            glbSQL = glbSQL & " AND Funcionario.nrBancoContaCorrente = " & Val(mskcdBanco.Text)
        End If

        glbSQL = glbSQL & " AND Banco.nrBanco = Funcionario.nrBancoContaCorrente"


        If Val(mskcdAgencia.Text) > 0 Then
            glbSQL = glbSQL & " AND Funcionario.nrAgenciaContaCorrente = " & Val(mskcdAgencia.Text)
        End If

        glbSQL = glbSQL & " AND (Agencia.nrBanco = Funcionario.nrBancoContaCorrente"
        glbSQL = glbSQL & " AND Agencia.nrAgencia = Funcionario.nrAgenciaContaCorrente)"
        ' Rows with tpPensao 1 are left out.
        glbSQL = glbSQL & " AND Liquido.tpPensao <> 1"

        ' Per-branch emission uses the branch at the current position of glfListaFiliaisBanestes,
        ' so the caller must have positioned that container.
        If cboInBanco.ListIndex = 5 And chkEmitirPorFilial.Value = 1 Then
            glbSQL = glbSQL + " AND Funcionario.CdFilial = " & Val(glfListaFiliaisBanestes.Fields("cdFilial").AsInteger)
        End If

        ' Order: the lotação prefix when a level was given, then bank and agency, then either name
        ' or matrícula, with inLiquido descending last.
        glbSQL = glbSQL & " ORDER BY "

        If nvNumeroLotacao > 0 Then
            glbSQL = glbSQL & "substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & "), "
        End If

        glbSQL = glbSQL + " Funcionario.nrBancoContaCorrente, Funcionario.nrAgenciaContaCorrente, "

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.nmFuncionario,  Funcionario.cdMatricula, Funcionario.sqContrato, Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido DESC"
        Else
            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido DESC"
        End If

        funMontaSQLCadastro = glbSQL

    End Function

    ''' <summary>
    ''' Returns True when any active branch in glfListaFiliaisBanestes lacks a bank, an agency or a
    ''' company code. In that case it also shows one critical message listing every such branch.
    ''' </summary>
    Private Function funFilialSemParametrizacaoBanestes() As Boolean

        Dim rs As clsContainer
        Dim SQL As String
        Dim listaFiliais As String
        Dim locListaFiliaisErro As String

        Dim locFilialSemAgencia As String
        Dim LocMsg As String

        funFilialSemParametrizacaoBanestes = False

        ' rs first points at the shared container itself, so this loop leaves
        ' glfListaFiliaisBanestes positioned past its last row.
        rs = glfListaFiliaisBanestes

        SQL = ""
        listaFiliais = ""
        locListaFiliaisErro = ""
        locFilialSemAgencia = ""

        rs.MoveFirst()

        ' Builds the IN list, for example "1, 4, 7".
        Do While Not rs.EOF
            If listaFiliais = "" Then
                listaFiliais = rs.Fields("cdfilial").AsInteger
            Else
                listaFiliais = listaFiliais & ", " & rs.Fields("cdfilial").AsInteger
            End If
            rs.MoveNext()
        Loop

        rs = New clsContainer

        SQL = "Select Filial.cdFilial, Filial.NrBancoContaCorrente, Filial.NrAgenciaContaCorrente "

        ' Only for UF "ES" does the company code come from es_filial. Elsewhere it is the constant
        ' 0, so every branch is reported as missing it.
        If glflocUF = "ES" Then
            SQL = SQL & ", es.cd_empresa_banestes cdEmpresa "
        Else
            SQL = SQL & ", 0 cdEmpresa "
        End If
        SQL = SQL & " from Filial "

        If glflocUF = "ES" Then
            SQL = SQL & " left outer join es_filial es on es.cd_filial = filial.cdfilial "
        End If

        ' Deactivated branches are never checked.
        SQL = SQL & " Where filial.dt_desativacao Is Null and filial.cdfilial in (" & listaFiliais & ")"

        SQL = SQL & " order by NmFilial "
        rs.LoadFromSQL(SQL, glbDatabaseEmpresaODBC)

        Do While Not rs.EOF

            ' One failing branch gets a single header line followed by one line for each missing
            ' item.
            If rs.Fields("NrBancoContaCorrente").AsInteger = 0 Or rs.Fields("NrAgenciaContaCorrente").AsInteger = 0 Or rs.Fields("cdEmpresa").AsInteger = 0 Then
                funFilialSemParametrizacaoBanestes = True

                ' The branch code is padded to four digits, so 7 prints as 0007.
                locFilialSemAgencia = "Código Filial: " & Format6(rs.Fields("cdfilial").AsInteger, "0000") & vbCr

                If rs.Fields("NrBancoContaCorrente").AsInteger = 0 Then
                    locFilialSemAgencia = locFilialSemAgencia & "     Número do Banco conta corrente não informado." & vbCr
                End If
                If rs.Fields("NrAgenciaContaCorrente").AsInteger = 0 Then
                    locFilialSemAgencia = locFilialSemAgencia & "     Número Agência Conta Corrente não informada." & vbCr
                End If
                If rs.Fields("cdEmpresa").AsInteger = 0 Then
                    locFilialSemAgencia = locFilialSemAgencia & "     Código da Empresa não informado." & vbCr
                End If
                locListaFiliaisErro = locListaFiliaisErro & locFilialSemAgencia
            End If
            rs.MoveNext()
        Loop

        If funFilialSemParametrizacaoBanestes Then
            LocMsg = "Verifique a(s) parametrização(ões) para a(s) Filial(is):" & vbCr & locListaFiliaisErro
            supSMsgBox(LocMsg, vbCritical)
        End If
        Exit Function

    End Function

    Private Sub GeraDetalheBANDEPE()

        'Detalhe  Tipo C
        On Error Resume Next

        ' A value that rounds to zero cents writes nothing. For example, 0.004 times 100 formats
        ' to all zeros, so the row is skipped.
        If Val(Format6(snpSelecao!vlParcela.Value * 100, "000000000000000")) = 0 Then
            Exit Sub
        End If

        If LOF6(locNumeroArquivo) = 0 Then
            GeraHeaderBANDEPE()
        End If

        ' The layout is "C1", a 6-digit sequence, "I", the 7-digit matrícula plus 5 spaces, the
        ' movement date twice, the credit start and end dates, a 12-digit value in cents and 63
        ' spaces.
        locRegistro = "C1"
        ' The count is raised before it is printed, so the first detail carries 000001.
        locQtdeRegistro += 1
        locRegistro = locRegistro & Format6(locQtdeRegistro, "000000")
        locRegistro = locRegistro & "I"
        locRegistro = locRegistro & Format6(snpSelecao!cdMatricula.Value, "0000000") & Space(5)
        locRegistro = locRegistro & Format6(LocDtMovimento, "ddmmyy")
        locRegistro = locRegistro & Format6(LocDtMovimento, "ddmmyy")
        locRegistro = locRegistro & Format6(mskDtCredito.Text, "ddmmyy")
        locRegistro = locRegistro & Format6(mskDtFimCredito.Text, "ddmmyy")
        ' For example, 1234.56 becomes 000000123456.
        locRegistro = locRegistro & Format6((snpSelecao!vlParcela.Value * 100), "000000000000")
        locTotalModalidade1 += snpSelecao!vlParcela.Value
        locRegistro = locRegistro & Space(63)

        ' TiraEnter works on glbParametro, so the record goes out through that global and is read
        ' back from it.
        glbParametro = locRegistro

        TiraEnter()

        locRegistro = glbParametro

        FilePrintLine6(locNumeroArquivo, locRegistro)

    End Sub

    Private Sub GeraDetalheBANCOOB()

        'Detalhe  Tipo C
        On Error Resume Next
        If Val(Format6(snpSelecao!vlParcela.Value * 100, "000000000000000")) = 0 Then
            Exit Sub
        End If

        If LOF6(locNumeroArquivo) = 0 Then
            GeraHeaderBANCOOB()
        End If

        ' Accumulated before the record is built, so the total covers every row that passed the
        ' zero check.
        locvlTotalParcelas = locvlTotalParcelas + snpSelecao!vlParcela.Value

        locRegistro = "1"
        ' The string "1" converts to the number 1, so this adds one to the count.
        locQtdeRegistro += "1"
        locRegistro = locRegistro & "C"
        ' The account number and check digit are joined and then padded to 10 digits, so 12345
        ' with digit 6 gives 0000123456.
        locRegistro = locRegistro & Format6(snpSelecao!NrContaCorrente.Value & snpSelecao!dgContaCorrente.Value, "0000000000")
        ' The name is cut or padded to exactly 40 characters.
        locRegistro = locRegistro & Left(snpSelecao!NmPessoa.Value, 40) & Space(40 - Len6(Left(snpSelecao!NmPessoa.Value, 40)))
        locRegistro = locRegistro & Format6(snpSelecao!nrCPF.Value, "00000000000000")
        locRegistro = locRegistro & Space(10 + 2)
        locRegistro = locRegistro + "000"
        ' The matrícula in the 000-0 mask, "/", and the two-digit contract are padded to 20
        ' characters; matrícula 1234 with contract 1 gives 123-4/01.
        locRegistro = locRegistro & Format6(snpSelecao!cdMatricula.Value, "000-0") & "/" & Format6(snpSelecao!Sqcontrato.Value, "00") & Space(20 - Len6(Format6(snpSelecao!cdMatricula.Value, "000-0") & "/" & Format6(snpSelecao!Sqcontrato.Value, "00")))
        locRegistro = locRegistro & Space(10)
        ' The value in cents is written in 17 digits.
        locRegistro = locRegistro + Format6(snpSelecao!vlParcela.Value * 100, "00000000000000000")
        locRegistro = locRegistro & Space(72)

        glbParametro = locRegistro

        TiraEnter()

        locRegistro = glbParametro

        FilePrintLine6(locNumeroArquivo, locRegistro)

    End Sub

End Class
