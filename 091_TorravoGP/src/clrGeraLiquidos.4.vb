' Builds the data behind a screen that picks net-pay (Liquido) records for bank payment. Form_Load
' fills the combos, sets the reference date and enables the blocked-credit frame when
' blocked-credit history exists. Form_Paint then clears the form once. Two builders compose
' SELECTs over the same joins: one for pension beneficiaries' bank accounts (tpPensao = 1) and one
' for employees' own accounts (tpPensao <> 1). Their aliases match the work table that
' CriaTabelaTemp creates and DestroiTabelaTemp drops. All methods share the global glbSQL, so each
' call overwrites the previous statement, and they read LocDtMovimento, locTpCalculo and
' dadosSelecaoFuncionario, which must be set first.
Imports Torravo.GP.modComum
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modSELECAO
Imports Torravo.GP.Sistema
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports SUControls.TiposPropriedadesPadrao

Imports VBLibrary
Imports VBLibrary.TiposVB6
Imports VBLibrary.VB6
Imports VBLibrary.VB6Variables
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrGeraLiquidos

    Inherits SULibrary.SUControlador


#Region " Controles do Formulário "

    ''' <summary>
    ''' Filter inputs read by the SQL builders: cboSqCalculo's numeric text becomes the
    ''' sqHabilitacao filter only for calculation types 8, 9 and 10, and the bank and agency masks
    ''' add a filter only when their Val is above zero.
    ''' </summary>
    <SUControl()> Public WithEvents cboSqCalculo As ISUComboBox
    <SUControl()> Public WithEvents mskdtMovimento As ISUMask
    <SUControl()> Public WithEvents mskcdBanco As ISUMask
    <SUControl()> Public WithEvents mskcdAgencia As ISUMask
    ''' <summary>
    ''' The text of both masks is rewritten as mm/dd/yyyy between # delimiters and used in a
    ''' BETWEEN, so both ends of the payment-date range are included.
    ''' </summary>
    <SUControl()> Public WithEvents mskDataPagamentoDe As ISUMask
    <SUControl()> Public WithEvents mskDataPagamentoAte As ISUMask
    <SUControl()> Public WithEvents chkIgnoraBloqueado As ISUCheckBox
    ''' <summary>
    ''' This frame, its label and chkIgnoraBloqueado start disabled and are enabled together only
    ''' when HistoricocreditoBloqueado has at least one row at load.
    ''' </summary>
    <SUControl()> Public WithEvents fraCreditoBloqueado As ISUFrame
    <SUControl()> Public WithEvents cboEmissaoBloq As ISUComboBox
    <SUControl()> Public WithEvents cboEmissao As ISUComboBox
    <SUControl()> Public WithEvents lblSelecao As ISULabel
#End Region


    ''' <summary>
    ''' Creates the work-database table named by LocTabelaLiquidoTemp. Its column names match the
    ''' names and aliases returned by funMontaSQLBeneficiario and funMontaSQLCadastro, so a change
    ''' to either SELECT list needs the same change here.
    ''' </summary>
    Private Sub CriaTabelaTemp()

        glbSQL = "CREATE TABLE " & LocTabelaLiquidoTemp & " ("
        glbSQL = glbSQL & "CdPessoa FLOAT,"
        glbSQL = glbSQL & "Nmfuncionario VARCHAR(50) NULL, "
        glbSQL = glbSQL & "nrCpf FLOAT, "
        glbSQL = glbSQL & "dtNascimento DATETIME, "
        glbSQL = glbSQL & "cdLotacao VARCHAR(30),"
        glbSQL = glbSQL & "cdLocal SMALLINT NULL, "
        glbSQL = glbSQL & "vlParcela DOUBLE, "
        glbSQL = glbSQL & "inPago VARCHAR(1), "
        glbSQL = glbSQL & "dtCompetencia DATETIME , "
        glbSQL = glbSQL & "dtPagamento DATETIME, "
        glbSQL = glbSQL & "tpPensao SMALLINT, "
        glbSQL = glbSQL & "cdBeneficiario SMALLINT, "
        glbSQL = glbSQL & "inLiquido SMALLINT, "
        glbSQL = glbSQL & "tpCalculo SMALLINT, "
        glbSQL = glbSQL & "sqHabilitacao SMALLINT, "
        glbSQL = glbSQL & "cdFilial SMALLINT, "
        glbSQL = glbSQL & "CdMatricula INTEGER, "
        glbSQL = glbSQL & "SqContrato INTEGER, "
        glbSQL = glbSQL & "dtAdmissao DATETIME, "
        glbSQL = glbSQL & "nrAgenciaContaCorrente SMALLINT, "
        glbSQL = glbSQL & "nrBancoContaCorrente SMALLINT, "
        glbSQL = glbSQL & "nrContaCorrente VARCHAR(12), "
        glbSQL = glbSQL & "dgContaCorrente VARCHAR(2), "
        glbSQL = glbSQL & "cdTipoContaCorrente SMALLINT, "
        glbSQL = glbSQL & "cdCargo SMALLINT, "
        glbSQL = glbSQL & "CdMunicipio FLOAT, "
        glbSQL = glbSQL & "nrInscricao FLOAT, "
        glbSQL = glbSQL & "nmFilial VARCHAR(50), "
        glbSQL = glbSQL & "sgEstadoFilial VARCHAR(2), "
        glbSQL = glbSQL & "nmBanco VARCHAR(50), "
        glbSQL = glbSQL & "nmAgencia VARCHAR(50), "
        glbSQL = glbSQL & "dgAgencia VARCHAR(1),"
        glbSQL = glbSQL & "nrGrupoPagamento FLOAT,"
        glbSQL = glbSQL & "NrCarteiraProf varchar (11),"
        glbSQL = glbSQL & "NrSerieCarteiraProf varchar (5),"
        glbSQL = glbSQL & "dtRescisao DATETIME, "
        glbSQL = glbSQL & "NrPis FLOAT)"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Returns the payment date for a branch, the competence month and the calculation type. It
    ''' first searches rows of branch PFilial, then rows stored under cdFilial 0. For example, with
    ''' locTpCalculo 9 and cboSqCalculo "2", both searches also require sqHabilitacao = 2. The
    ''' untyped result is either the DtPagamento value or an empty string.
    ''' </summary>
    Private Function DataDePagamento(ByVal PFilial)


        Dim locsnpTemp As DAORecordset              ' snapshot de consulta temporário


        ' The empty string remains the result when both searches find nothing or when a recordset
        ' cannot be opened.
        DataDePagamento = ""

        glbSQL = "SELECT DataPagamento.DtPagamento"
        glbSQL = glbSQL & " From DataPagamento"
        glbSQL = glbSQL & " where (DataPagamento.cdFilial =" & PFilial & ")"
        ' LocDtMovimento must already be set (Form_Load does it) and is written month-first inside
        ' # delimiters, as in every date comparison in this class.
        glbSQL = glbSQL & "   AND (DataPagamento.dtCompetencia=#" & Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#)"

        glbSQL = glbSQL & "   AND (DataPagamento.tpCalculo=" & CStr(locTpCalculo) & ")"
        ' Only types 8, 9 and 10 narrow by sqHabilitacao; for any other type, rows of every
        ' sequence match.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & "   AND (DataPagamento.sqHabilitacao=" & Val(cboSqCalculo.Text) & ")"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, locsnpTemp) Then
            Exit Function
        End If


        ' With no row for the branch, the same search is repeated against cdFilial = 0, which acts
        ' as the default for all branches.
        If locsnpTemp.EOF Then
            locsnpTemp.Close()

            glbSQL = "SELECT DataPagamento.DtPagamento "
            glbSQL = glbSQL & " FROM DataPagamento"
            glbSQL = glbSQL & " WHERE ((DataPagamento.dtCompetencia=#" & Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " AND (DataPagamento.tpCalculo=" & CStr(locTpCalculo) & ")"
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " AND (DataPagamento.sqHabilitacao=" & Val(cboSqCalculo.Text) & ")"
            End If
            glbSQL = glbSQL & " AND (cdFilial = 0))"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, locsnpTemp) Then
                Exit Function
            End If

        End If

        ' If the fallback also comes back empty, the result stays the empty string set above.
        If Not locsnpTemp.EOF Then
            DataDePagamento = locsnpTemp("DtPagamento").Value
        End If
        locsnpTemp.Close()

    End Function

    ''' <summary>
    ''' Drops the table created by CriaTabelaTemp, so LocTabelaLiquidoTemp must still hold the same
    ''' name when this runs.
    ''' </summary>
    Private Sub DestroiTabelaTemp()

        glbSQL = "Drop Table " & LocTabelaLiquidoTemp

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Initialises the screen. LocDtMovimento is set here before any query uses it, and the
    ''' blocked-credit check runs last because a failed query leaves the Sub early.
    ''' </summary>
    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Me.Form)

            locPrimeiraVez = True

            LocCdOrganogramaContabil = BuscaOrganogramaContabil()

            cboEmissao.AddItem("Pago", -1)
            cboEmissao.AddItem("A Pagar", -1)
            cboEmissao.AddItem("Ambos", -1)
            ' Index 1 makes "A Pagar" the default issue option.
            cboEmissao.ListIndex = 1

            ' A "31/" prefix is tried first. When IsDate6 rejects the result, the code takes the
            ' last day of glbDtRef's month by adding one month and going back one day; for a
            ' reference in April that gives the 30th.
            dadosSelecaoFuncionario.dtDe = "31/" & Format6(glbDtRef, "mmyyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = "31/" & Format6(glbDtRef, "mmyyyy", 0, 0)

            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            ' DataDePagamento and both SQL builders read this competence date.
            LocDtMovimento = glbDtRef
            mskdtMovimento.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)

            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "N"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = True

            dadosSelecaoFuncionario.dsLiquido = "0,1,2"
            ' Runs on every load for report 168, and its result is not checked.
            glbSQL = "update ParametrosRelatorio set inSaidaCriptografada = 0 where cdRelatorio = 168"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            End If

            locCancela = True

            carregaTpCalculo()

            SqCalculoCarregarTabela()

            cboEmissaoBloq.AddItem("Enviado", -1)
            cboEmissaoBloq.AddItem("A Enviar", -1)
            cboEmissaoBloq.AddItem("Ambos", -1)
            ' Index -1 leaves the blocked-credit combo with no selection.
            cboEmissaoBloq.ListIndex = -1
            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            ' "top 1" is enough because the check only needs to know whether any blocked-credit
            ' row exists.
            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                ' Leaving here also skips the assignment of locnmDir at the end of the Sub.
                Exit Sub
            End If
            ' The result is read through glbSnapShot because no recordset argument was passed to
            ' supCreateRecordset above.
            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            End If
            glbSnapShot.Close()
            locnmDir = CurDir6("")


        Catch Ex As Exception
            ' Any exception in the load sequence is passed to supTrataErro with the current Err,
            ' so later steps after the failing one do not run.
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' locPrimeiraVez is set True in Form_Load and cleared on the first paint, so supLimpaForm runs
    ''' once and later repaints do nothing.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Returns nmCampo for the given cdCampo. When no row matches, it shows message style 16 and
    ''' returns an empty string. When the recordset cannot be opened, the function ends without an
    ''' assignment and returns Nothing.
    ''' </summary>
    Private Function funBuscaCampo(ByVal PCampo) As [String]
        Const fiNOME_CHAVE_REGISTRO = "nmCampo"
        Dim locsnpTemp As DAORecordset
        glbSQL = "SELECT * FROM CampoBaseDados WHERE cdCampo = " & PCampo
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, locsnpTemp) Then
            Exit Function
        End If
        With locsnpTemp
            If .EOF = True Then
                supSMsgBox("Campo não encontrado na Tabela CampoBaseDados = " & PCampo, 16)
                funBuscaCampo = ""
            Else
                funBuscaCampo = .Fields(fiNOME_CHAVE_REGISTRO).Value
            End If
            .Close()
        End With
    End Function

    ''' <summary>
    ''' Builds the SELECT for pension beneficiaries paid into their own bank accounts. As side
    ''' effects, it forces inIncluiDemitidos to "S", fills cdOrganograma with the main organogram
    ''' when it is 0, and sets LocMascara and LocTamanhoMascara. Constant columns (0 as NrPis, null
    ''' as dtRescisao) keep the column set aligned with funMontaSQLCadastro.
    ''' </summary>
    Private Function funMontaSQLBeneficiario()

        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        ' *** PROCURA MÁSCARA
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        Dim locNivel As Short

        ' The deeper of the two levels decides the mask length; for example, totalization 3 and
        ' page break 2 give level 3. When both are 0, LocTamanhoMascara stays 0.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNivel = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivel = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If


        LocTamanhoMascara = 0
        If locNivel > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivel))
        End If



        glbSQL = "SELECT Pessoa.CdPessoa, Beneficiario.nmBeneficiario as nmfuncionario, Beneficiario.dtNascimento,"
        glbSQL = glbSQL & "0 as NrPis , 0 as NrSerieCarteiraProf,  0 as NrCarteiraProf, null as dtRescisao, "
        glbSQL = glbSQL & "Lotacao.cdLotacao, Lotacao.cdLocal, Funcionario.cdFilial, Beneficiario.nrCPF,"
        glbSQL = glbSQL & "Liquido.vlParcela, Liquido.inPago, Liquido.dtCompetencia, Liquido.dtPagamento,"
        glbSQL = glbSQL & "Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido, Liquido.tpcalculo, Liquido.sqHabilitacao,"
        glbSQL = glbSQL & "Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.dtAdmissao, Funcionario.nrGrupoPagamento,"
        glbSQL = glbSQL & "Filial.CdMunicipio, Filial.nrInscricao, Filial.nmFilial, Filial.cdPais,Filial.cdUF,"
        glbSQL = glbSQL & "Beneficiario.nrAgencia as nrAgenciaContaCorrente, Beneficiario.nrBanco as nrBancoContaCorrente, "
        glbSQL = glbSQL & "Beneficiario.nrConta as nrContaCorrente, Beneficiario.nrDigito as dgContaCorrente, Funcionario.cdCargo, "
        glbSQL = glbSQL & "Beneficiario.tpConta as cdTipoContaCorrente, Banco.nmBanco, Agencia.nmAgencia, Agencia.dgAgencia  "
        glbSQL = glbSQL & "FROM Pessoa, Funcionario, Beneficiario, Filial, Liquido, Lotacao, Agencia, Banco "
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = Liquido.cdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.SqContrato = Liquido.SqContrato)"
        glbSQL = glbSQL & " AND  (Beneficiario.TpPensao = Liquido.TpPensao"
        glbSQL = glbSQL & " AND   Beneficiario.CdBeneficiario = Liquido.CdBeneficiario)"
        glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = Beneficiario.cdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.SqContrato = Beneficiario.SqContrato)"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   Funcionario.CdFilial = Filial.CdFilial"
        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' Competence is always the first day of LocDtMovimento's month, written as month/01/year.
        glbSQL = glbSQL & " AND   Liquido.dtCompetencia = #" & Format6(LocDtMovimento, "mm", 0, 0) & "/01/" & Format6(LocDtMovimento, "yyyy", 0, 0) & "#"

        ' Type 9 also brings in type 1 rows; every other type matches exactly.
        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " AND  Liquido.tpCalculo in(9,1) "
        Else
            glbSQL = glbSQL & " AND  Liquido.tpCalculo = " & CStr(locTpCalculo)
        End If

        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND   Liquido.sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        glbSQL = glbSQL & " AND   Liquido.dtPagamento between #" & Format6(mskDataPagamentoDe.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND #" & Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#"

        ' The selection text is appended right after the previous condition, so it continues the
        ' WHERE clause.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' Only the bank filter is optional. The join to Banco is always applied, so a beneficiary
        ' whose bank has no Banco row is left out.
        If Val(mskcdBanco.Text) > 0 Then
            glbSQL = glbSQL & " AND Beneficiario.nrBanco = " & Val(mskcdBanco.Text)
        End If
        glbSQL = glbSQL & " AND Banco.nrBanco = Beneficiario.nrBanco"
        If Val(mskcdAgencia.Text) > 0 Then
            glbSQL = glbSQL & " AND Beneficiario.nrAgencia = " & Val(mskcdAgencia.Text)
        End If
        ' Agencia is matched on the bank and agency pair together, since agency numbers alone are
        ' not used as the key.
        glbSQL = glbSQL & " AND (Agencia.nrBanco = Beneficiario.nrBanco"
        glbSQL = glbSQL & " AND Agencia.nrAgencia = Beneficiario.nrAgencia)"

        ' Restricts the query to tpPensao 1 and to payment modes 0 and 2.
        glbSQL = glbSQL & " AND Beneficiario.tpPensao = 1"
        glbSQL = glbSQL & " AND Beneficiario.CdModopagto = 0 "
        glbSQL = glbSQL & " AND Beneficiario.CdModopagto IN (0, 2) "

        ' glbSQL is returned, and the next statement any method builds overwrites it.
        Return glbSQL

    End Function

    ''' <summary>
    ''' Builds the SELECT for employees paid into their own accounts. It applies the same
    ''' organogram, competence, calculation-type and payment-date rules as funMontaSQLBeneficiario,
    ''' with the same side effects on dadosSelecaoFuncionario, LocMascara and LocTamanhoMascara.
    ''' </summary>
    Private Function funMontaSQLCadastro() As [String]

        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        ' *** PROCURA MÁSCARA
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        Dim locNivel As Short

        ' The same level choice as in the beneficiary query applies, so the two queries report
        ' lotação codes of the same length.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNivel = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivel = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If


        LocTamanhoMascara = 0
        If locNivel > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivel))
        End If


        glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & "Pessoa.NrPis, Pessoa.NrSerieCarteiraProf, Pessoa.NrCarteiraProf, Funcionario.dtRescisao, "
        glbSQL = glbSQL & "Lotacao.cdLotacao, Lotacao.cdLocal, Funcionario.cdFilial, "
        glbSQL = glbSQL & "Liquido.vlParcela, Liquido.inPago, Liquido.dtCompetencia, Liquido.dtPagamento,"
        glbSQL = glbSQL & "Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido, Liquido.tpcalculo, Liquido.sqHabilitacao,"
        glbSQL = glbSQL & "Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.dtAdmissao,Pessoa.nrCpf,Pessoa.dtNascimento,"
        glbSQL = glbSQL & "Filial.CdMunicipio, Filial.nrInscricao, Filial.nmFilial,Filial.cdPais,Filial.cdUF,"
        glbSQL = glbSQL & "Funcionario.nrAgenciaContaCorrente, Funcionario.nrBancoContaCorrente, Funcionario.nrGrupoPagamento,"
        glbSQL = glbSQL & "Funcionario.nrContaCorrente, Funcionario.dgContaCorrente, Funcionario.cdCargo, "
        ' cdTipoContaCorrente is left unqualified, so it resolves to whichever table in the FROM
        ' list holds that column.
        glbSQL = glbSQL & "cdTipoContaCorrente, Banco.nmBanco, Agencia.nmAgencia, Agencia.dgAgencia  "
        glbSQL = glbSQL & "FROM Pessoa, Funcionario, Filial, Liquido, Lotacao, Agencia, Banco "
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND (Funcionario.CdMatricula = Liquido.cdMatricula"
        glbSQL = glbSQL & " AND  Funcionario.SqContrato = Liquido.SqContrato)"
        glbSQL = glbSQL & " AND  Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND  Funcionario.CdFilial = Filial.CdFilial"
        glbSQL = glbSQL & " AND  Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & " AND  Liquido.dtCompetencia = #" & Format6(LocDtMovimento, "mm", 0, 0) & "/01/" & Format6(LocDtMovimento, "yyyy", 0, 0) & "#"


        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " AND  Liquido.tpCalculo in(9,1) "
        Else
            glbSQL = glbSQL & " AND  Liquido.tpCalculo = " & CStr(locTpCalculo)
        End If

        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND  Liquido.sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If
        glbSQL = glbSQL & " AND   Liquido.dtPagamento between #" & Format6(mskDataPagamentoDe.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND #" & Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#"


        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' Only employees whose inPagamentoLiquido is 'B' or 'D' are included.
        glbSQL = glbSQL & " AND Funcionario.inPagamentoLiquido in ('B','D')"


        If Val(mskcdBanco.Text) > 0 Then
            glbSQL = glbSQL & " AND Funcionario.nrBancoContaCorrente = " & Val(mskcdBanco.Text)
        End If
        ' As in the beneficiary query, the Banco and Agencia joins always apply; only the numeric
        ' bank and agency filters depend on the masks.
        glbSQL = glbSQL & " AND Banco.nrBanco = Funcionario.nrBancoContaCorrente"
        If Val(mskcdAgencia.Text) > 0 Then
            glbSQL = glbSQL & " AND Funcionario.nrAgenciaContaCorrente = " & Val(mskcdAgencia.Text)
        End If
        glbSQL = glbSQL & " AND (Agencia.nrBanco = Funcionario.nrBancoContaCorrente"
        glbSQL = glbSQL & " AND Agencia.nrAgencia = Funcionario.nrAgenciaContaCorrente)"

        ' Excludes tpPensao 1 rows, which funMontaSQLBeneficiario selects, so a Liquido row falls
        ' to at most one of the two queries.
        glbSQL = glbSQL & " AND Liquido.tpPensao <> 1"

        Return glbSQL

    End Function

End Class
