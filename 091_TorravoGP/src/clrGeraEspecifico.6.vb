' Drives a form that picks employees and builds the data behind bank credit files for
' beneficiaries' net payments. Form_Load fills the combos and sets the selection defaults;
' cmdSeleciona_Click lets the user refine them and moves the movement month to the chosen end
' date. funMontaSQLBeneficiario turns the shared dadosSelecaoFuncionario settings and the form
' fields into one query. CriaTabelaTemp and DestroiTabelaTemp create and drop the work table that
' holds those rows. The procedures share global state: glbSQL and glbSnapShot are overwritten by
' each query, and LocDtMovimento links the selection step to the query.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modRotinasForms
Imports GARMETIX.Framework.Febraban
Imports GARMETIX.Framework.Febraban.Arquivo400
Imports Torravo.Core
Imports Torravo.BH
Imports VBLibrary

Partial Public Class clrGeraEspecifico
    Inherits SULibrary.SUControlador

#Region " Declara作es "
    'Referente a sele誽o de funcion嫫ios                                    

    Private SnpInstalacaoCredito As DAORecordset

    ''' <summary>
    ''' Short flag that is set True in Form_Load and cleared on the first paint, so the form is
    ''' cleared only once.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Length of the lotação code prefix at the deepest totalization or page-break level; 0 means
    ''' the query is not grouped by lotação.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    Dim locCancela As Short
    Dim LocMantemFormAberto As Boolean

    ''' <summary>
    ''' Container of filiais for the BANESTES per-filial run; funMontaSQLBeneficiario reads the
    ''' cdFilial of its current row.
    ''' </summary>
    Dim glfListaFiliaisBanestes As SULibrary.clsContainer
#End Region

    ''' <summary>
    ''' Reopens the employee selection dialog with situation and dismissal options visible, then
    ''' syncs the movement month and the blocked-credit controls with the new choice.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The movement month comes from the selection's end date, and LocDtMovimento is pinned
            ' to day 01 so the query can match dtCompetencia on the first of the month.
            mskdtMovimento.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            LocDtMovimento = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            ' Both dates are reduced to year and month before comparing, so a payment range in
            ' another month is cleared. Days within the same month do not matter.
            If VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
                If VB6Methods.CDate6(VB6Methods.Format6(LocDtMovimento, "yyyy/mm", 0, 0)) <> VB6Methods.CDate6(VB6Methods.Format6(mskDataPagamentoDe.Text, "yyyy/mm", 0, 0)) Then
                    mskDataPagamentoDe.Clear()
                    mskDataPagamentoAte.Clear()
                End If
            End If
            ' Blocked-credit options start disabled and are enabled only if the history table
            ' holds at least one row.
            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            ' A True result ends the routine before the snapshot is read, so the blocked-credit
            ' controls stay disabled.
            If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
                chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
            End If
            ' Closes the shared snapshot so the next query can reuse glbSnapShot.
            glbSnapShot.Close()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the DDL for the work table in the work database. The column names match the aliases
    ''' selected in funMontaSQLBeneficiario, such as nmfuncionario, NmPessoa, nrAgenciaContaCorrente
    ''' and cdTipoContaCorrente.
    ''' </summary>
    Private Sub CriaTabelaTemp()
        glbSQL = "CREATE TABLE " & LocTabelaLiquidoTemp & " ("

        glbSQL = glbSQL & "CdPessoa FLOAT,"
        ' Name columns are 60 characters wide, so longer names from the source tables would not
        ' fit.
        glbSQL = glbSQL & "Nmfuncionario VARCHAR(" & 60 & ") NULL, "
        glbSQL = glbSQL & "nrCpf FLOAT, "
        glbSQL = glbSQL & "dtNascimento DATETIME, "
        glbSQL = glbSQL & "cdLotacao VARCHAR(30),"
        glbSQL = glbSQL & "cdLocal SMALLINT NULL, "
        glbSQL = glbSQL & "vlParcela FLOAT, "
        glbSQL = glbSQL & "inPago VARCHAR(1), "
        glbSQL = glbSQL & "dtCompetencia DATETIME , "
        glbSQL = glbSQL & "dtPagamento DATETIME, "
        glbSQL = glbSQL & "tpPensao SMALLINT, "
        glbSQL = glbSQL & "cdBeneficiario SMALLINT, "
        glbSQL = glbSQL & "inLiquido SMALLINT, "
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
        glbSQL = glbSQL & "cdUf SMALLINT, "
        glbSQL = glbSQL & "cdPais SMALLINT, "
        ' These four address columns are taken from Beneficiario in the query; the comment marks
        ' them as added for SIACC.
        glbSQL = glbSQL & "cdLogradouro SMALLINT, " 'adicionei para SIACC 
        glbSQL = glbSQL & "nrSegmento SMALLINT, " 'adicionei para SIACC 
        glbSQL = glbSQL & "DsComplLogradouro VARCHAR(50)," 'adicionei para SIACC 
        glbSQL = glbSQL & "nrEndereco FLOAT," 'adicionei para SIACC 
        glbSQL = glbSQL & "nrInscricao FLOAT, "
        glbSQL = glbSQL & "nmFilial VARCHAR(50), "
        glbSQL = glbSQL & "nmBanco VARCHAR(50), "
        glbSQL = glbSQL & "nmAgencia VARCHAR(50), "
        glbSQL = glbSQL & "dgAgencia VARCHAR(1),"
        glbSQL = glbSQL & "cdPaisNascimento SMALLINT,"
        glbSQL = glbSQL & "CdCidadeNascimento FLOAT,"
        glbSQL = glbSQL & "SgEstadoNascimento VARCHAR(2),"
        glbSQL = glbSQL & "NmPessoa VARCHAR(" & 60 & "),"
        glbSQL = glbSQL & "NrCarteiraProf VARCHAR(10),"
        glbSQL = glbSQL & "tpSexo VARCHAR(1),"
        glbSQL = glbSQL & "nmMae VARCHAR(" & 60 & "),"
        glbSQL = glbSQL & "CdEstadoCivil SMALLINT,"
        glbSQL = glbSQL & "CdRegimeCasamento SMALLINT,"
        glbSQL = glbSQL & "DsComplemento VARCHAR(50),"
        glbSQL = glbSQL & "NrDDD VARCHAR(5),"
        glbSQL = glbSQL & "NrFone VARCHAR(9),"
        glbSQL = glbSQL & "NrIdentidade VARCHAR(14), "
        glbSQL = glbSQL & "NmOrgaoIdentidade VARCHAR(15),"
        glbSQL = glbSQL & "SgEstadoIdentidade VARCHAR(2),"
        glbSQL = glbSQL & "DtExpedicaoIdentidade DATETIME,"
        glbSQL = glbSQL & "NrSerieCarteiraProf VARCHAR(5),"
        glbSQL = glbSQL & "DtExpedicaoCartProf DATETIME,"
        glbSQL = glbSQL & "cdPaisCarteira FLOAT, "
        glbSQL = glbSQL & "SgEstadoCarteira VARCHAR(2),"
        glbSQL = glbSQL & "dsEndereco VARCHAR(50),"
        glbSQL = glbSQL & "cdBairro SMALLINT, "
        glbSQL = glbSQL & "cdCEP FLOAT) "
        ' Runs in adExecute mode because the statement returns no rows. If the table already
        ' exists, the failure goes through supCreateRecordset and the routine exits.
        If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDatabaseWork, glbDataBaseWorkODBC, adExecute, glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Drops the same table named by LocTabelaLiquidoTemp, so it must run after CriaTabelaTemp with
    ''' that name unchanged.
    ''' </summary>
    Private Sub DestroiTabelaTemp()
        glbSQL = "Drop Table " & LocTabelaLiquidoTemp
        If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDatabaseWork, glbDataBaseWorkODBC, adExecute, glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Sets up the form: tabs, combos, selection defaults, dates and the blocked-credit frame. The
    ''' order of items added to cboInBanco matters, because the query tests index 5 for BANESTES.
    ''' </summary>
    Public Sub Form_Load()
        Dim Cancel As Short
        Try
            modGPLIB.ajustaPropriedadesPadrao(MyBase.Form)
            locPrimeiraVez = True
            ' Tabs 1 to 8 are hidden and tab 0 is shown, so the form opens on its first page.
            For i As Short = 1 To 8
                picTabs.TabVisible(i) = False
            Next i
            TrocaTab(CType(picTabs, SUControls.ISUSSTab), 0)
            Call TpCalculoCarregarTabela(CType(cboTpCalculo, VBLibrary.VB6ComboBox), locTpCalculo, Cancel)

            ' Cancel, as it stands after TpCalculoCarregarTabela, becomes the selected calculation
            ' type index.
            cboTpCalculo.ListIndex = Cancel
            Call modGPLIB.cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0))

            cboInBanco.Clear()
            cboInBanco.AddItem("BANESTADO", -1)
            cboInBanco.AddItem("BB-OBN600", -1)
            cboInBanco.AddItem("CEF", -1)
            cboInBanco.AddItem("SICREDI", -1)
            cboInBanco.AddItem("BANDEPE", -1)
            cboInBanco.AddItem("BANESTES", -1)
            cboInBanco.AddItem("BANCOOB", -1)
            cboInBanco.AddItem("BANESTES OBM", -1)

            cboEmissao.AddItem("Pago", -1)
            cboEmissao.AddItem("A Pagar", -1)
            cboEmissao.AddItem("Ambos", -1)

            cbocdOperacao.AddItem("11-DOC", -1)
            cbocdOperacao.AddItem("12-Crédito em CC no BB", -1)
            cbocdOperacao.AddItem("13-Crédito CC interna no BB", -1)

            cboTpFavorecido.AddItem("Número do CPF", -1)
            cboTpFavorecido.AddItem("Código da Matrícula", -1)
            cboTpBeneficiario.AddItem("Nenhum", -1)
            cboTpBeneficiario.AddItem("Número do CPF", -1)
            cboTpBeneficiario.AddItem("Código da Matrícula", -1)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            ' Situation options are hidden here but all four situations are preselected.
            ' Form_Unload sets the flag back to "S".
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "N"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = True

            dadosSelecaoFuncionario.inSituacaoFuncional(4) = True

            ' Net-payment kinds 0, 1 and 2 are selected by default.
            dadosSelecaoFuncionario.dsLiquido = "0,1,2"

            dadosSelecaoFuncionario.dtDe = glbDtRef

            ' Day 31 is tried first. In a shorter month the string is not a valid date, and the
            ' fallback below replaces it.
            dadosSelecaoFuncionario.dtDe = "31/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            dadosSelecaoFuncionario.dtAte = "31/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            ' The fallback adds one month to glbDtRef and subtracts a day. For a reference of
            ' April 1st this gives April 30th; it is the month's last day only when glbDtRef falls
            ' on day 1.
            If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
            If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            LocDtMovimento = glbDtRef

            mskdtMovimento.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)

            cboAmbienteCliente.AddItem("Testes", -1)
            cboAmbienteCliente.AddItem("Produção", -1)
            ' Both environment combos default to index 1, which is Produção.
            cboAmbienteCliente.ListIndex = 1

            cboAmbienteCaixa.AddItem("Testes", -1)
            cboAmbienteCaixa.AddItem("Produção", -1)
            cboAmbienteCaixa.ListIndex = 1

            cbocdMovimento.AddItem("Débito/Crédito Normal", -1)
            cbocdMovimento.AddItem("Cancelamento", -1)
            cbocdMovimento.AddItem("Cadastro de Optantes", -1)
            cbocdMovimento.ListIndex = 0

            ' A bank, agency or filial of "0" means no filter; the query adds a bank or agency
            ' condition only for values above 0.
            mskcdBanco.Text = "0"
            mskcdAgencia.Text = "0"
            MskCdFilial.Text = "0"

            mskCNPJBanestes.ThousandDelimiter = False
            mskCNPJBanestes.Mask = "000.000.000/0000-00"
            glfListaFiliaisBanestes = New SULibrary.clsContainer

            locCancela = 0
            locPrimeiraVez = True
            LocMantemFormAberto = False

            cboEmissaoBloq.AddItem("Enviado", -1)
            cboEmissaoBloq.AddItem("A Enviar", -1)
            cboEmissaoBloq.AddItem("Ambos", -1)
            ' Index -1 leaves the sent/unsent choice for blocked credits unselected.
            cboEmissaoBloq.ListIndex = -1

            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            ' If this query fails the routine exits here, which skips the SIACC button state, the
            ' snapshot close and the default directory below.
            If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
                chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
            End If

            ' The Febraban configuration button is available only when the SIACC option is
            ' selected.
            cmdConfigCCFenabran.Enabled = optSIACC.Value
            glbSnapShot.Close()

            ' The output directory defaults to the current directory, with no file name yet.
            locnmDir = VB6VariantMethods.CurDir6("")
            locNmArquivo = ""

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' Clears the controls only on the first paint after Form_Load; later repaints leave
            ' the user's input alone.
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(MyBase.Form)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Sets back the shared selection flag that Form_Load switched to "N", so other screens
        ' using dadosSelecaoFuncionario show situations again.
        dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
        ' Libera a memoria utilizada pelas colecoes
        On Error Resume Next
        ' Errors are ignored here, so unload goes ahead even if the recordset was never opened.
        SnpInstalacaoCredito.Close()
    End Sub

    ''' <summary>
    ''' Builds and returns the beneficiary net-payment query and also leaves it in glbSQL. It has no
    ''' declared return type, so callers receive an Object holding the string.
    ''' </summary>
    Private Function funMontaSQLBeneficiario()
        Dim MaxTotalizacao As Short

        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        ' An organograma of 0 is replaced by the main one before the lotação mask is looked up.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The larger of the totalization and page-break levels sets how much of cdLotacao is used
        ' for grouping. For example, levels 2 and 3 give 3, and the mask length is that of the
        ' code built for level 3.
        MaxTotalizacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0
        If MaxTotalizacao > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, MaxTotalizacao))
        End If

        ' Beneficiario supplies the name, CPF, address and bank account under the employee-style
        ' aliases, so the rows fit the columns of the work table.
        glbSQL = "SELECT Pessoa.CdPessoa, Beneficiario.nmBeneficiario as nmfuncionario, Beneficiario.nrCPF, Pessoa.dtNascimento,"
        glbSQL = glbSQL & "Beneficiario.CdPais, Beneficiario.CdUf, Beneficiario.CdMunicipio, Beneficiario.CdLogradouro, Beneficiario.NrSegmento, Beneficiario.DsComplemento as DsComplLogradouro, Beneficiario.NrEndereco, "
        glbSQL = glbSQL & "Lotacao.cdLotacao, Lotacao.cdLocal, Funcionario.cdFilial, Funcionario.dtAdmissao, Funcionario.dtRescisao, "
        glbSQL = glbSQL & "Liquido.vlParcela, Liquido.inPago, Liquido.dtCompetencia, cdBairro, cdCEP,"

        glbSQL = glbSQL & "Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido, Liquido.dtPagamento, Liquido.tpcalculo, "
        glbSQL = glbSQL & "Funcionario.CdMatricula, Funcionario.SqContrato, nrIdentidade, NmOrgaoIdentidade, SgEstadoIdentidade, DtExpedicaoIdentidade,"
        glbSQL = glbSQL & "Filial.nrInscricao, Filial.nmFilial, cdPaisNascimento,CdCidadeNascimento,SgEstadoNascimento, dsEndereco, "
        glbSQL = glbSQL & "Filial.nrInscricao, Filial.nmFilial, Beneficiario.nmBeneficiario as NmPessoa,NrCarteiraProf,Beneficiario.tpSexo,nmMae,CdEstadoCivil,CdRegimeCasamento,Beneficiario.NrDDD,Beneficiario.NrFone,"
        glbSQL = glbSQL & "Beneficiario.nrAgencia as nrAgenciaContaCorrente, Beneficiario.nrBanco as nrBancoContaCorrente, NrSerieCarteiraProf, DtExpedicaoCartProf,cdPaisCarteira,SgEstadoCarteira,"
        glbSQL = glbSQL & "Beneficiario.nrConta as nrContaCorrente, Beneficiario.nrDigito as dgContaCorrente, Funcionario.cdCargo, "
        glbSQL = glbSQL & "Beneficiario.tpConta as cdTipoContaCorrente, Banco.nmBanco, Agencia.nmAgencia, Agencia.dgAgencia  "

        ' Old-style comma joins. Every link between the tables is a WHERE condition below, so
        ' removing one would multiply rows.
        glbSQL = glbSQL & "FROM Pessoa, Funcionario, Filial, Liquido, Lotacao, Agencia, Banco, Beneficiario "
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
        ' The competence date is written as a #mm/01/yyyy# literal from LocDtMovimento, so it
        ' matches only the first day of the movement month.
        glbSQL = glbSQL & " AND   Liquido.dtCompetencia = #"
        glbSQL = glbSQL & VB6Methods.Format6(LocDtMovimento, "mm", 0, 0)
        glbSQL = glbSQL & "/01/"
        glbSQL = glbSQL & VB6Methods.Format6(LocDtMovimento, "yyyy", 0, 0)
        glbSQL = glbSQL & "#"

        'verifica se o tp de calculo vai ser feito pagamento de direito
        If locTpCalculo = 9 Then
            ' Type 9 also picks up rows of type 1; every other type matches exactly.
            glbSQL = glbSQL & " AND  Liquido.tpCalculo in(9,1) "
        Else
            glbSQL = glbSQL & " AND  Liquido.tpCalculo = " & locTpCalculo
        End If

        ' somente funcion嫫ios que forem admitidos na data de refer沚cia
        If OpAbCad.Value = True Then
            glbSQL = glbSQL & " AND Beneficiario.dtInclusao = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        End If

        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            ' Types 8, 9 and 10 are further limited to the sequence chosen in cboSqCalculo.
            glbSQL = glbSQL & " AND   Liquido.sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        ' Both payment dates are turned into month/day/year literals. An empty or invalid field
        ' would make the between clause invalid.
        glbSQL = glbSQL & " AND   Liquido.dtPagamento between #" & VB6Methods.Format6(mskDataPagamentoDe.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND  #" & VB6Methods.Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#"

        ' Adds the filters from the selection dialog, based on locTabelaWork and
        ' dadosSelecaoFuncionario.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' The bank condition is added only when a bank code above 0 is typed. The Banco join on
        ' the next line is always applied.
        If Val(mskcdBanco.Text) > 0 Then
            glbSQL = glbSQL & " AND Beneficiario.nrBanco = " & Val(mskcdBanco.Text)
        End If
        glbSQL = glbSQL & " AND Banco.nrBanco = Beneficiario.nrBanco"
        If Val(mskcdAgencia.Text) > 0 Then
            glbSQL = glbSQL & " AND Beneficiario.nrAgencia = " & Val(mskcdAgencia.Text)
        End If

        glbSQL = glbSQL & " AND (Agencia.nrBanco = Beneficiario.nrBanco"
        glbSQL = glbSQL & " AND Agencia.nrAgencia = Beneficiario.nrAgencia)"
        ' PARA OBTER SOMENTE OS FUNCIONARIOS CONTA SALARIO.
        glbSQL = glbSQL & " AND Funcionario.inPagamentoLiquido in ('B','D')"

        ' Only pension type 1 and payment modes 0 and 2 are kept, for employees whose net payment
        ' indicator is B or D.
        glbSQL = glbSQL & " AND Liquido.tpPensao = 1"
        glbSQL = glbSQL & " AND Beneficiario.CdModopagto IN (0, 2) "

        ' Index 5 is BANESTES in cboInBanco. With per-filial emission, only the filial in the
        ' container's current row is included, so the caller must position that row first.
        If cboInBanco.ListIndex = 5 And chkEmitirPorFilial.Value = 1 Then
            glbSQL = glbSQL & " AND Funcionario.CdFilial = " & Val(glfListaFiliaisBanestes.Fields("cdFilial").AsInteger)
        End If

        ' Rows are ordered by lotação prefix first when grouping applies, then by bank and agency,
        ' so a file can be cut by bank and agency.
        glbSQL = glbSQL & " ORDER BY "
        If MaxTotalizacao > 0 Then
            glbSQL = glbSQL & "substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & "), "
        End If
        glbSQL = glbSQL & " Beneficiario.nrBanco, Beneficiario.nrAgencia, "

        ' Alphabetical order puts the beneficiary name before the keys. Both branches end with
        ' inLiquido descending, so each beneficiary's highest kind comes first.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Beneficiario.nmBeneficiario, "
            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido DESC"
        Else
            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido DESC"
        End If

        ' The same string stays in glbSQL, so any later query overwrites it.
        Return glbSQL

    End Function


End Class
