' Collects the parameters for a bank credit remittance file, checks them, and passes them to
' clsSelecaoCNAB240BLL.Inicializa, which produces the file and a summary whose path is locnmDir
' plus CNABRES.txt. Form_Load fills the combos and the employee-selection defaults. Choosing a
' bank in cboInBanco reloads that bank's saved debit-account setup through
' clsInstalacaoCredBancBLL and proposes a file name built from the bank attribute and the sequence
' number. Gera validates every field in screen order, confirms that Liquido holds a calculation
' for the competence month, copies the fields into the locParametrosSelecao container, and on
' success saves the setup back. Many handlers share the module globals glbSQL, glbSnapShot and
' glbItemSelect, so each result must be read before the next query or lookup overwrites it. The
' blocked-credit frame is enabled only while HistoricocreditoBloqueado has at least one row, and
' that check is rerun after load, clear, selection, date edits and generation.
Imports System.ComponentModel
Imports GARMETIX.Febraban
Imports GARMETIX.Febraban.AtributosCustomizados
Imports GARMETIX.Febraban.Enums
Imports GARMETIX.Febraban.Helpers
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Support

Public Class clrGeraCNABNOVO
    Inherits SULibrary.SUControlador

#Region "Variaveis"
    ''' <summary>
    ''' Employee-selection settings. Form_Load sets their defaults and cmdSeleciona_Click adjusts
    ''' them before showing frmSeleciona. Afterwards dtAte supplies the movement month, and Gera
    ''' passes the whole object to Inicializa.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    Private SnpInstalacaoCredito As VBLibrary.DAORecordset
    Private snpEmpresa As VBLibrary.DAORecordset
    ''' <summary>
    ''' Scratch recordset shared by Gera and the payment-date handlers. Each supCreateRecordset call
    ''' that receives it replaces its contents, so a caller must finish reading before another
    ''' lookup runs.
    ''' </summary>
    Private snpWork As VBLibrary.DAORecordset
    ''' <summary>
    ''' Untyped. Form_Load sets it to glbDtRef and cmdSeleciona_Click sets it to "01/" plus the
    ''' selected month. It feeds the month-distance check in Gera, the DtMovimento parameter and the
    ''' reload of the sequential combo.
    ''' </summary>
    Private locDtMovimento                  ' Data Pagto escolhida.
    ''' <summary>
    ''' Holds the formatted text of whichever date mask Gera or mskDtCredito_Leave is currently
    ''' checking with IsDate6.
    ''' </summary>
    Private locData                         ' Variavel Local
    ''' <summary>
    ''' Form_Load sets it to True so the first Form_Paint clears the form once. Form_Paint then sets
    ''' it to 0, so later repaints leave the fields alone.
    ''' </summary>
    Private locPrimeiraVez As Short           ' Controle para impressão da tela.
    Private locQtdeRegistro As Short          ' Para Efeito de Mensagem se encontrou Arquivo.
    Private locTpCalculo As Short             ' Código do Tipo de Cálculo.
    ''' <summary>
    ''' The Cancela button sets it to -1, and Gera, Form_Load and sbbButtonBar_Limpa reset it to 0.
    ''' </summary>
    Private locCancela As Short               ' Controle para cancelamento de tela.
    ''' <summary>
    ''' Filled from the container's ValorRegistros after a successful run. CInt rounds to the
    ''' nearest whole number, so 1234.56 becomes 1235.
    ''' </summary>
    Private locVlrRegistros As Integer        ' variavel contadora de registros gravados
    ''' <summary>
    ''' Filled from the container's QtdRegistro3 after a successful run, converted with CInt.
    ''' </summary>
    Private locQtdRegistros As Integer        ' variavel contadora de registros gravados
    ''' <summary>
    ''' While True, Form_QueryUnload cancels every close request. Form_Load starts it as False.
    ''' </summary>
    Private LocMantemFormAberto As Boolean
    ''' <summary>
    ''' File number taken from FreeFile6. Gera uses it to create the output file and
    ''' txtNmArquivo1_Leave uses it to test whether the file exists; both close it before finishing.
    ''' </summary>
    Private locNumeroArquivo As Short         ' Número do Arquivo a ser gerado.
    Private locLinhaErro As String
    ''' <summary>
    ''' Output directory. Form_Load takes it from CurDir6 and the Save As dialog replaces it. The
    ''' summary file path is built from it in Gera.
    ''' </summary>
    Private locnmDir As String
    ''' <summary>
    ''' File name without directory. The Save As dialog uses it as its starting name, and
    ''' DefineNomeArquivo and the dialog handler rewrite it.
    ''' </summary>
    Private locNmArquivo As String
    Private locnmResumo As String
    ''' <summary>
    ''' List index of the "Folha Mensal" row, returned by TpCalculoCarregarTabela and applied to
    ''' cboTpCalculo at load.
    ''' </summary>
    Private locGuia As Short
    Private locSQL As String
    Private locParametrosSelecao_lazy As SULibrary.clsContainer
    Private glfInstalacaoCredBancBLL_lazy As clsInstalacaoCredBancBLL
    ''' <summary>
    ''' Declared WithEvents so its Notifica events reach the progress window. Gera creates a new
    ''' instance on each run and sets it to Nothing at the end.
    ''' </summary>
    Private WithEvents glfSelecaoCNAB240BLL As clsSelecaoCNAB240BLL
#End Region
#Region "Controles"
    Public WithEvents txtNrAgenciadebito As SUControls.ISUMask
    Public WithEvents txtDigitoAgencia As SUControls.ISUMask
    Public WithEvents txtNrContaDebito As SUControls.ISUMask
    Public WithEvents txtDigitoConta As SUControls.ISUMask
    Public WithEvents txtDigitoAgenciaConta As SUControls.ISUMask
    Public WithEvents mskdtMovimento As SUControls.ISUMask
    Public WithEvents cboInBanco As SUControls.ISUComboBox
    Public WithEvents mskDataPagamentoDe As SUControls.ISUMask
    Public WithEvents mskCdConvenio As SUControls.ISUMask
    Public WithEvents mskcdSequencial As SUControls.ISUMask
    Public WithEvents mskDtCredito As SUControls.ISUMask
    Public WithEvents mskDataPagamentoAte As SUControls.ISUMask
    Public WithEvents mskcdTipoContaCorrente0 As SUControls.ISUMask
    Public WithEvents SSChkContaCorrente As SUControls.ISUCheckBox
    Public WithEvents mskcdTipoContaCorrente1 As SUControls.ISUMask
    Public WithEvents SSChkContaPoupanca As SUControls.ISUCheckBox
    Public WithEvents mskcdTipoContaCorrente2 As SUControls.ISUMask
    Public WithEvents SSChkContaSalario As SUControls.ISUCheckBox
    Public WithEvents mskcdBanco As SUControls.ISUMask
    Public WithEvents cboEmissao As SUControls.ISUComboBox
    Public WithEvents mskcdAgencia As SUControls.ISUMask
    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents chkIgnoraBloqueado As SUControls.ISUCheckBox
    Public WithEvents fraCreditoBloqueado As SUControls.ISUFrame
    Public WithEvents cboEmissaoBloq As SUControls.ISUComboBox
    Public WithEvents txtNmArquivo1 As SUControls.ISUMask
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents chkAtualizaBloq As SUControls.ISUCheckBox
    Public WithEvents chkAtualiza As SUControls.ISUCheckBox
    Public WithEvents cboCodInstrucaoMov As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents lblSelecao As SUControls.ISULabel
    Public WithEvents cmdDataLiquido As SUControls.ISUCommandButton
    Public WithEvents cmdDataLiquidoAte As SUControls.ISUCommandButton
    Public WithEvents cmdConsultaEspecBloq As SUControls.ISUCommandButton
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
#End Region

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Lazily created, so InicializaParametros and Gera always find a container even on the first
    ''' run. The setter can replace it.
    ''' </summary>
    Private Property locParametrosSelecao As SULibrary.clsContainer
        Get
            If locParametrosSelecao_lazy Is Nothing Then
                locParametrosSelecao_lazy = New SULibrary.clsContainer
            End If
            Return locParametrosSelecao_lazy
        End Get
        Set(value As SULibrary.clsContainer)
            locParametrosSelecao_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily created business object that reads and saves the per-bank credit setup, keyed by the
    ''' quoted bank name.
    ''' </summary>
    Private Property glfInstalacaoCredBancBLL As clsInstalacaoCredBancBLL
        Get
            If glfInstalacaoCredBancBLL_lazy Is Nothing Then
                glfInstalacaoCredBancBLL_lazy = New clsInstalacaoCredBancBLL
            End If
            Return glfInstalacaoCredBancBLL_lazy
        End Get
        Set(value As clsInstalacaoCredBancBLL)
            glfInstalacaoCredBancBLL_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Declares the typed fields that Gera fills before calling Inicializa. Each name must match a
    ''' FieldByName lookup in Gera exactly. QtdRegistro3 and ValorRegistros, which Gera reads after
    ''' the run, are not declared here.
    ''' </summary>
    Private Sub InicializaParametros()
        'subroutine is local.

        locParametrosSelecao.Insert()
        locParametrosSelecao.AddField("NmBanco", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("NrConvenio", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("NrSequencia", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("NrBanco", enuContainerDataType.conDataTypeNumeric)
        locParametrosSelecao.AddField("NrAgencia", enuContainerDataType.conDataTypeNumeric)
        locParametrosSelecao.AddField("DtMovimento", enuContainerDataType.conDataTypeDate)
        locParametrosSelecao.AddField("TpCalculo", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("NmTpCalculo", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("SqCalculo", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("DataPagamentoDe", enuContainerDataType.conDataTypeDate)
        locParametrosSelecao.AddField("DataPagamentoAte", enuContainerDataType.conDataTypeDate)
        locParametrosSelecao.AddField("DataCredito", enuContainerDataType.conDataTypeDate)
        locParametrosSelecao.AddField("IdConta1", enuContainerDataType.conDataTypeBoolean)
        locParametrosSelecao.AddField("IdConta2", enuContainerDataType.conDataTypeBoolean)
        locParametrosSelecao.AddField("IdConta3", enuContainerDataType.conDataTypeBoolean)
        locParametrosSelecao.AddField("TpConta1", enuContainerDataType.conDataTypeNumeric)
        locParametrosSelecao.AddField("TpConta2", enuContainerDataType.conDataTypeNumeric)
        locParametrosSelecao.AddField("TpConta3", enuContainerDataType.conDataTypeNumeric)
        locParametrosSelecao.AddField("CreditoBloqueado", enuContainerDataType.conDataTypeBoolean)
        locParametrosSelecao.AddField("IgnoraBloqueado", enuContainerDataType.conDataTypeBoolean)
        locParametrosSelecao.AddField("EmissaoBloqueio", enuContainerDataType.conDataTypeNumeric)
        locParametrosSelecao.AddField("AtualizaBloq", enuContainerDataType.conDataTypeBoolean)
        locParametrosSelecao.AddField("Atualiza", enuContainerDataType.conDataTypeBoolean)
        locParametrosSelecao.AddField("NomeArquivo", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("txtNrAgenciadebito", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("txtDigitoAgencia", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("txtNrContaDebito", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("txtDigitoConta", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("txtDigitoAgenciaConta", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("ArquivoResumo", enuContainerDataType.conDataTypeString)
        locParametrosSelecao.AddField("CodigoInstrucaoMovimento", enuContainerDataType.conDataTypeNumeric)

    End Sub

    ''' <summary>
    ''' Runs when the button bar raises "Gera". Each check that fails shows a message, usually
    ''' returns focus with supVoltaCampo, and exits, so nothing is created until every check passes.
    ''' After the run it shows the generated files and refreshes the blocked-credit frame.
    ''' </summary>
    Private Sub Gera()
        Dim locStatus As Boolean


        ' ***** verifica se foi efetuado o cálculo da competencia informada.
        locLinhaErro = ""
        ' Controle para verificar se foi encontrado algum registro para impressão.
        locQtdeRegistro = 0
        ' Exits without any message when the movement month mask is Null.
        If IsNull(mskdtMovimento.Text) Then
            Exit Sub
        End If

        ' The mask holds month/year, so prefixing "01/" gives the first day of the competence
        ' month before CalculoFechado is called with it and locTpCalculo.
        CalculoFechado("01/" & mskdtMovimento.Text, locTpCalculo)

        ' Compares glbDtRef with locDtMovimento in months. A movement one month after the
        ' reference gives 1 and passes, two months after gives 2 and is rejected, and earlier
        ' months give negative values and pass.
        If DateDiff6("m", CDate6(glbDtRef), CDate6(locDtMovimento), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1 Then
            supSMsgBox("Data do Movimento maior que a Data da Folha (mês seguinte).", 16)
            Exit Sub
        End If
        ' A bank must be chosen, because its ListIndex is also used to pick the Banco enum value
        ' passed to Inicializa.
        If cboInBanco.ListIndex = -1 Then
            supSMsgBox("Informe o Banco que deseja efetuar o crédito.", 48)
            cboInBanco.Enabled = True
            supVoltaCampo(cboInBanco)
            Exit Sub
        End If
        ' Takes the payment-from date first; the IsDate6 check for it comes further down.
        locData = mskDataPagamentoDe.FormattedText

        ' Val returns 0 for blank or non-numeric text, so an empty or alphabetic debit agency
        ' fails here.
        If Val(txtNrAgenciadebito.Text) = 0 Then
            supSMsgBox("Agência de Débito inválida.", 16)
            txtNrAgenciadebito.Enabled = True
            supVoltaCampo(txtNrAgenciadebito)
            Exit Sub
        End If
        If Trim(txtDigitoAgencia.Text) = "" Then
            supSMsgBox("Digito da Agência de Débito inválido.", 16)
            txtDigitoAgencia.Enabled = True
            supVoltaCampo(txtDigitoAgencia)
            Exit Sub
        End If

        If Val(txtNrContaDebito.Text) = 0 Then
            supSMsgBox("Conta de Débito inválida.", 16)
            txtNrContaDebito.Enabled = True
            supVoltaCampo(txtNrContaDebito)
            Exit Sub
        End If


        If Trim(txtDigitoConta.Text) = "" Then
            supSMsgBox("Digito da Conta de Débito inválido.", 16)
            txtDigitoConta.Enabled = True
            supVoltaCampo(txtDigitoConta)
            Exit Sub
        End If

        ' A blank agency/account check digit is not rejected. It is replaced by a single space,
        ' and that space is what reaches the container and the saved setup.
        If Trim(txtDigitoAgenciaConta.Text) = "" Then
            txtDigitoAgenciaConta.Text = " "
        End If

        ' The agreement code is only tested for being empty; any other text is accepted.
        If mskCdConvenio.Text = "" Then
            supSMsgBox("Código do Convênio inválido.", 16)
            mskCdConvenio.Enabled = True
            supVoltaCampo(mskCdConvenio)
            Exit Sub
        End If

        ' The file sequence must be numeric and above zero: "abc" and "0" fail, "12" passes.
        If Not IsNumeric6(mskcdSequencial.Text) Or Val(mskcdSequencial.Text) <= 0 Then
            supSMsgBox("Sequencial do Arquivo inválido.", 16)
            mskcdSequencial.Enabled = True
            supVoltaCampo(mskcdSequencial)
            Exit Sub
        End If

        ' Payment-from date must parse. The next block repeats the test for the payment-to date.
        If Not IsDate6(locData) Then
            supSMsgBox("Data de Pagamento inválida.", 16)
            mskDtCredito.Enabled = True
            supVoltaCampo(mskDtCredito)
            Exit Sub
        End If
        locData = mskDataPagamentoAte.FormattedText

        If Not IsDate6(locData) Then
            supSMsgBox("Data de Pagamento inválida.", 16)
            mskDtCredito.Enabled = True
            supVoltaCampo(mskDtCredito)
            Exit Sub
        End If

        'Conta Logo no frame, é exigida apenas para este banco.
        If SSChkContaCorrente.Value = 1 And Val(mskcdTipoContaCorrente0.Text) = 0 And cboInBanco.ListIndex = 0 Then
            supSMsgBox("Tipo da Conta não Informado para Conta Corrente.", 16)
            mskcdTipoContaCorrente0.Enabled = True
            supVoltaCampo(mskcdTipoContaCorrente0)
            Exit Sub
        End If
        If SSChkContaPoupanca.Value = 1 And Val(mskcdTipoContaCorrente1.Text) = 0 And cboInBanco.ListIndex = 0 Then
            supSMsgBox("Tipo da Conta não Informado para Conta Poupança.", 16)
            mskcdTipoContaCorrente1.Enabled = True
            supVoltaCampo(mskcdTipoContaCorrente1)
            Exit Sub
        End If
        If SSChkContaSalario.Value = 1 And Val(mskcdTipoContaCorrente2.Text) = 0 And cboInBanco.ListIndex = 0 Then
            supSMsgBox("Tipo da Conta não Informado para Conta Salário.", 16)
            mskcdTipoContaCorrente2.Enabled = True
            supVoltaCampo(mskcdTipoContaCorrente2)
            Exit Sub
        End If
        ' This check and the three account-type checks above apply only when cboInBanco.ListIndex
        ' is 0, the first bank in the Banco enum. For any other bank, unchecked boxes and empty
        ' type codes are accepted.
        If SSChkContaCorrente.Value = 0 And SSChkContaPoupanca.Value = 0 And SSChkContaSalario.Value = 0 And cboInBanco.ListIndex = 0 Then
            supSMsgBox("Informe ao menos 1 Tipo de Conta.", 16)
            SSChkContaCorrente.Enabled = True
            supVoltaCampo(SSChkContaCorrente)
            Exit Sub
        End If
        ' The credit date must parse; it is later stored as DataCredito.
        locData = mskDtCredito.FormattedText
        If Not IsDate6(locData) Then
            supSMsgBox("Data de Crédito inválida.", 16)
            mskDtCredito.Enabled = True
            supVoltaCampo(mskDtCredito)
            Exit Sub
        End If

        If Val(mskcdBanco.Text) = 0 Then
            mskcdBanco.Text = "0"
        End If
        If Val(mskcdBanco.Text) > 0 Then
            glbSQL = "Select * from Banco where "
            glbSQL = glbSQL & " nrBanco = " & Val(mskcdBanco.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If snpWork.EOF Then
                supSMsgBox("Código do Banco Inexistente.", 16)
                snpWork.Close()
                mskcdBanco.Enabled = True
                supVoltaCampo(mskcdBanco)
                Exit Sub
            End If
            snpWork.Close()
            ' The Banco row must also have a positive BancoId, otherwise generation stops with the
            ' missing reference-bank message.
            If Not ValidaCodigoDeCompensacaodoBanco() Then
                supSMsgBox("Banco de referência não informado no cadastro do banco.", 16)
                supVoltaCampo(mskcdBanco)
                Exit Sub
            End If
        End If

        ' The emission choice (Pago, A Pagar, Ambos) is required even though it is not copied into
        ' the container below.
        If cboEmissao.ListIndex = -1 Then
            supSMsgBox("Selecione o tipo de Emissão!", 16)
            cboEmissao.Enabled = True
            supVoltaCampo(cboEmissao)
            Exit Sub
        End If

        ' Agency 0 means all agencies ("Todas"). A positive agency must exist for the typed bank
        ' number.
        If Val(mskcdAgencia.Text) = 0 Then
            mskcdAgencia.Text = "0"
        End If
        If Val(mskcdAgencia.Text) > 0 Then
            glbSQL = "Select * from Agencia"
            glbSQL = glbSQL & " where nrBanco = " & Val(mskcdBanco.Text)
            glbSQL = glbSQL & " and nrAgencia = " & Val(mskcdAgencia.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If snpWork.EOF Then
                supSMsgBox("Código da Agência Inexistente.", 16)
                snpWork.Close()
                mskcdAgencia.Enabled = True
                supVoltaCampo(mskcdAgencia)
                Exit Sub
            End If
            snpWork.Close()
        End If

        ' Confirms that Liquido has at least one payment date for the competence month and
        ' calculation type. The date literal is written month-first between # signs, so a screen
        ' month MM/AAAA becomes #MM/01/AAAA# whatever the screen's day-first order.
        glbSQL = "Select DISTINCT dtPagamento from Liquido "
        glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
        ' For calculation types 8, 9 and 10 the query also filters on sqHabilitacao. Val takes the
        ' leading number of the sequential combo text.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If
        glbSQL = glbSQL & " order by dtPagamento"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then
        End If
        If snpWork.EOF Then
            snpWork.Close()
            supSMsgBox("Não existe Cálculo gerado nessa Data de Referência e Tipo de Cáculo.", 48)
            supVoltaCampo(mskDataPagamentoDe)
            Exit Sub
        End If
        snpWork.Close()
        ' When the blocked-credit frame is active and blocked credits are not being ignored, one
        ' of Enviado, A Enviar or Ambos must be chosen.
        If fraCreditoBloqueado.Enabled And chkIgnoraBloqueado.Value = 0 Then
            If cboEmissaoBloq.ListIndex = -1 Then
                supSMsgBox("Informe a seleção do Crédito bloqueado.", 48)
                supVoltaCampo(cboEmissaoBloq)
                Exit Sub
            End If
        End If
        locCancela = 0
        'Seleciona a empresa
        glbSQL = "Select nmEmpresa, naEmpresa, TpInscricao, nrInscricao, cdFilial"
        glbSQL = glbSQL & " from Empresa"

        ' Stops when the query fails or when the Empresa table has no row.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpEmpresa) Then
            Exit Sub
        End If
        If snpEmpresa.EOF Then
            supSMsgBox("Falta Cadastrar dados na Empresa.", 48)
            Exit Sub
        End If

        ' From here to the end of the method, runtime errors no longer stop execution. The
        ' file-creation check below relies on reading Err.Number right after the open.
        Err.Number = 0
        On Error Resume Next
        ' Closes any handle left from a previous run, takes a free number and opens the chosen
        ' name for Output, which creates or empties the file. It is closed again at once, so this
        ' step only proves that the path can be written; the name itself is what Inicializa
        ' receives.
        FileClose6(locNumeroArquivo)
        locNumeroArquivo = FreeFile6(0)
        FileOpen6(locNumeroArquivo, Trim(txtNmArquivo1.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            supSMsgBox("Erro na Criação do Arquivo " & Trim(txtNmArquivo1.Text), 16)
            supVoltaCampo(txtNmArquivo1)
            FileClose6(locNumeroArquivo)
            Exit Sub
        End If

        FileClose6(locNumeroArquivo)

        ' Chama função que inicializa as variáveis de acordo com
        ' O padrão de geração do arquivo.
        InicializaParametros()

        ' The progress window must exist before Inicializa so that Notifica messages have
        ' somewhere to appear. InstanciaProgressoDestroi closes it after the run.
        InstanciaProgressoCria("", 1, False, "", "", "", "", False)

        ' The summary file is named CNABRES.txt inside locnmDir, the directory from load or from
        ' the Save As dialog.
        locnmResumo = locnmDir & "\" & "CNABRES.txt"

        ' Carrega os parâmetros da seleção no objeto Container
        locParametrosSelecao.FieldByName("NrConvenio").AsString = mskCdConvenio.Text
        ' Val turns the text into a number before it is stored as a string, so leading zeros are
        ' dropped: "000007" becomes "7".
        locParametrosSelecao.FieldByName("NrSequencia").AsString = Val(mskcdSequencial.Text)
        locParametrosSelecao.FieldByName("NrBanco").AsInteger = Val(mskcdBanco.Text)
        locParametrosSelecao.FieldByName("NrAgencia").AsInteger = Val(mskcdAgencia.Text)
        locParametrosSelecao.FieldByName("NmBanco").AsString = cboInBanco.Text

        locParametrosSelecao.FieldByName("DtMovimento").AsDate = locDtMovimento
        locParametrosSelecao.FieldByName("TpCalculo").AsInteger = locTpCalculo
        locParametrosSelecao.FieldByName("NmTpCalculo").AsString = cboTpCalculo.Text
        locParametrosSelecao.FieldByName("SqCalculo").AsString = Val(cboSqCalculo.Text)

        locParametrosSelecao.FieldByName("DataPagamentoDe").AsDate = CDate6(mskDataPagamentoDe.Text)
        locParametrosSelecao.FieldByName("DataPagamentoAte").AsDate = CDate6(mskDataPagamentoAte.Text)

        locParametrosSelecao.FieldByName("IdConta1").AsBoolean = (SSChkContaCorrente.Value <> 0)
        locParametrosSelecao.FieldByName("IdConta2").AsBoolean = (SSChkContaPoupanca.Value <> 0)
        locParametrosSelecao.FieldByName("IdConta3").AsBoolean = (SSChkContaSalario.Value <> 0)

        locParametrosSelecao.FieldByName("TpConta1").AsInteger = Val(mskcdTipoContaCorrente0.Text)
        locParametrosSelecao.FieldByName("TpConta2").AsInteger = Val(mskcdTipoContaCorrente1.Text)
        locParametrosSelecao.FieldByName("TpConta3").AsInteger = Val(mskcdTipoContaCorrente2.Text)
        locParametrosSelecao.FieldByName("DataCredito").AsDate = CDate6(mskDtCredito.Text)
        locParametrosSelecao.FieldByName("CreditoBloqueado").AsBoolean = fraCreditoBloqueado.Enabled
        locParametrosSelecao.FieldByName("IgnoraBloqueado").AsBoolean = (chkIgnoraBloqueado.Value <> 0)

        ' Stores the list position: 0 Enviado, 1 A Enviar, 2 Ambos, or -1 when the selection was
        ' cleared by ignoring blocked credits.
        locParametrosSelecao.FieldByName("EmissaoBloqueio").AsInteger = cboEmissaoBloq.ListIndex

        locParametrosSelecao.FieldByName("AtualizaBloq").AsBoolean = (chkAtualizaBloq.Value <> 0)


        'Atualizar o Flag de pagamento Bloqueado
        locParametrosSelecao.FieldByName("Atualiza").AsBoolean = (chkAtualiza.Value <> 0)

        'informações dos parametros do layout

        locParametrosSelecao.FieldByName("NomeArquivo").AsString = txtNmArquivo1.Text

        ' Agency, agency digit and account pass through Val, so leading zeros vanish and a
        ' non-numeric digit such as "X" becomes "0". The account digit and the combined digit keep
        ' their raw text.
        locParametrosSelecao.FieldByName("txtNrAgenciadebito").AsString = Val(txtNrAgenciadebito.Text)
        locParametrosSelecao.FieldByName("txtDigitoAgencia").AsString = Val(txtDigitoAgencia.Text)
        locParametrosSelecao.FieldByName("txtNrContaDebito").AsString = Val(txtNrContaDebito.Text)
        locParametrosSelecao.FieldByName("txtDigitoConta").AsString = txtDigitoConta.Text
        locParametrosSelecao.FieldByName("txtDigitoAgenciaConta").AsString = txtDigitoAgenciaConta.Text
        locParametrosSelecao.FieldByName("ArquivoResumo").AsString = locnmResumo
        ' ItemData holds the CodigoInstrucaoMovimento enum value of the chosen item. This needs
        ' ListIndex to be 0 or more, which CarregarParametrosLayout and sbbButtonBar_Limpa set.
        locParametrosSelecao.FieldByName("CodigoInstrucaoMovimento").AsInteger = cboCodInstrucaoMov.ItemData(cboCodInstrucaoMov.ListIndex)

        glfSelecaoCNAB240BLL = New clsSelecaoCNAB240BLL()
        ' Picks the enum value at the same position as the combo item. This is valid because
        ' CarregaBancos added the items in GetValues order.
        Dim bancoSelecionado As Banco = CInt(System.Enum.GetValues(GetType(Banco))(cboInBanco.ListIndex))
        Dim ExistemRegistrosSelecionados As Boolean = False


        ' Runs the generation. ExistemRegistrosSelecionados is read afterwards to decide whether
        ' the summary is still worth showing when the status is False.
        locStatus = glfSelecaoCNAB240BLL.Inicializa(locParametrosSelecao, bancoSelecionado, ExistemRegistrosSelecionados, dadosSelecaoFuncionario)

        ' On success: keep the totals, save the debit setup so the next bank load proposes the
        ' following sequence, write the log, offer to open the generated file, then open the
        ' summary. On failure the summary opens only when some records were selected.
        If locStatus Then
            locQtdRegistros = CInt(locParametrosSelecao.FieldByName("QtdRegistro3").AsCurrency)
            locVlrRegistros = CInt(locParametrosSelecao.FieldByName("ValorRegistros").AsCurrency)
            GravaInstalacaoCredito()
            ' The audit log line records movement month, bank name, calculation type, bank code
            ' and agency code.
            modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "INC CREDITO(CNAB)-dtMovimento:" & mskdtMovimento.Text & ";Banco:" & cboInBanco.Text & ";tpCalculo:" & cboTpCalculo.Text & ";cdBanco:" & mskcdBanco.Text & ";cdAgencia:" & mskcdAgencia.Text)
            If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", 36, 0) = vbYes Then
                glbNomeArquivoDisco = txtNmArquivo1.Text
                supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
            End If
            glbNomeArquivoDisco = locnmResumo
            supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
        Else
            If ExistemRegistrosSelecionados Then
                glbNomeArquivoDisco = locnmResumo
                supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
            End If
        End If

        InstanciaProgressoDestroi()

        ' Disables the blocked-credit controls, then re-enables them only if
        ' HistoricocreditoBloqueado returns a row. The same block appears in load, clear,
        ' selection and the date handlers.
        fraCreditoBloqueado.Enabled = False
        chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
        lblSelecao.Enabled = fraCreditoBloqueado.Enabled
        chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
        glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            fraCreditoBloqueado.Enabled = True
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
        End If
        glbSnapShot.Close()
        ' Releases the business object so that no further Notifica events arrive.
        glfSelecaoCNAB240BLL = Nothing

        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Returns True when a Banco row with the typed code has a BancoId above zero. Gera calls it
    ''' only after confirming the code is positive.
    ''' </summary>
    Private Function ValidaCodigoDeCompensacaodoBanco()
        If Val(mskcdBanco.Text) > 0 Then
            Dim DadosBanco As VBLibrary.DAORecordset
            modRotinasComExcessao.funConsultaSQLEx(String.Format("SELECT BancoId FROM BANCO WHERE NrBanco = {0} and BancoId > 0", Val(mskcdBanco.Text)), 0, glbDatabaseEmpresaODBC, DadosBanco)
            Return DadosBanco.RecordCount > 0
        End If
    End Function
    ''' <summary>
    ''' The "Atualiza" option makes sense only for index 1, "A Pagar". For the other choices it is
    ''' unchecked and disabled, so Gera stores False.
    ''' </summary>
    Sub cboEmissao_Click()
        Try

            If cboEmissao.ListIndex = 1 Then
                chkAtualiza.Enabled = True
            Else
                chkAtualiza.Enabled = False
                chkAtualiza.Value = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' On entry with nothing selected, defaults to index 1, "A Pagar".
    ''' </summary>
    Sub cboEmissao_Enter()
        Try

            If cboEmissao.ListIndex = -1 Then
                cboEmissao.ListIndex = 1
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards each Notifica message from the business object to the progress window. DoEvents6
    ''' lets the screen repaint during the long run.
    ''' </summary>
    Sub glfSelecaoCNAB240BLL_Notifica(mensagem As String) Handles glfSelecaoCNAB240BLL.Notifica
        Try

            InstanciaProgressoAtualiza(mensagem, "", "", "", 0)
            DoEvents6()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Skips validation when focus moved to either payment-date picker button. Otherwise it
    ''' validates and moves focus to chkAtualiza or, failing that, into the blocked-credit frame.
    ''' </summary>
    Sub cboEmissao_Leave()
        Try

            If Form.ActiveControl6 Is cmdDataLiquido Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdDataLiquidoAte Then
                Exit Sub
            End If

            If Not supValidaCampo(cboEmissao) Then Exit Sub

            If chkAtualiza.Enabled Then
                supVoltaCampo(chkAtualiza)
            ElseIf fraCreditoBloqueado.Enabled Then
                supVoltaCampo(chkIgnoraBloqueado)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Only index 1, "A Enviar", allows updating the blocked-credit flag; any other choice unchecks
    ''' and disables it.
    ''' </summary>
    Sub cboEmissaoBloq_Click()
        Try

            If cboEmissaoBloq.ListIndex = 1 Then
                chkAtualizaBloq.Enabled = True
            Else
                chkAtualizaBloq.Enabled = False
                chkAtualizaBloq.Value = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub cboEmissaoBloq_Enter()
        Try

            If cboEmissaoBloq.ListIndex = -1 Then
                cboEmissaoBloq.ListIndex = 1
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    Sub cboEmissaoBloq_Leave()
        Try

            DoEvents6()
            supValidaCampo(cboEmissaoBloq)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub cboInBanco_Leave()
        Try

            'Verifica Preenchimento do Campo
            If Not supValidaCampo(cboInBanco) Then Exit Sub

            supCampoPreenchido(cboInBanco)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the sequential list on entry, so a stale sequence cannot stay paired with a different
    ''' calculation type.
    ''' </summary>
    Sub cboTpCalculo_Enter()
        Try

            'Limpa combo dos Sequenciais
            cboSqCalculo.Clear()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    ''' <summary>
    ''' Resolves the chosen text into locTpCalculo, which every Liquido query in this class uses. It
    ''' then reloads the sequences for that type in the movement month.
    ''' </summary>
    Sub cboTpCalculo_Leave()
        Try

            cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, Format6(locDtMovimento, "mm/yyyy", 0, 0))

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' No validation runs when focus moved to any of the listed controls, so validation happens
    ''' only when leaving toward other fields. After validating, focus jumps into the blocked-credit
    ''' frame when it is active.
    ''' </summary>
    Sub chkAtualiza_Leave()
        Try

            If Form.ActiveControl6 Is mskDtCredito Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cboTpCalculo Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cboSqCalculo Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cboInBanco Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is txtNmArquivo1 Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is mskcdBanco Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is mskcdAgencia Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is mskDataPagamentoDe Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is mskDataPagamentoAte Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cboEmissao Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is chkIgnoraBloqueado Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cboEmissaoBloq Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdConsultaEspecBloq Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is chkAtualizaBloq Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdDataLiquido Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdDataLiquidoAte Then
                Exit Sub
            End If
            If Not supValidaCampo(chkAtualiza) Then Exit Sub

            If fraCreditoBloqueado.Enabled Then
                supVoltaCampo(chkIgnoraBloqueado)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub chkAtualizaBloq_Leave()
        Try

            DoEvents6()
            supValidaCampo(chkAtualizaBloq)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Checking "ignore" clears and disables the blocked-credit selection and its update flag, and
    ''' also disables the checkbox itself. It becomes usable again only when a later frame refresh
    ''' re-enables it.
    ''' </summary>
    Sub chkIgnoraBloqueado_Click()
        Try

            If chkIgnoraBloqueado.Value = 1 Then
                cboEmissaoBloq.ListIndex = -1
                cboEmissaoBloq.Enabled = False
                lblSelecao.Enabled = False
                chkAtualizaBloq.Value = 0
                chkAtualizaBloq.Enabled = False
                cmdConsultaEspecBloq.Enabled = False
                chkIgnoraBloqueado.Enabled = False
            Else
                cboEmissaoBloq.Enabled = True
                lblSelecao.Enabled = True
                If cboEmissaoBloq.ListIndex = 1 Then
                    chkAtualizaBloq.Enabled = True
                    cboEmissaoBloq.Enabled = True
                    lblSelecao.Enabled = True
                End If
                cmdConsultaEspecBloq.Enabled = True
                chkIgnoraBloqueado.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Applies the same enable and disable rules as the Click handler, after supValidaCampo accepts
    ''' the checkbox.
    ''' </summary>
    Sub chkIgnoraBloqueado_Leave()
        Try

            If Not supValidaCampo(chkIgnoraBloqueado) Then Exit Sub

            If chkIgnoraBloqueado.Value = 1 Then
                cboEmissaoBloq.ListIndex = -1
                cboEmissaoBloq.Enabled = False
                lblSelecao.Enabled = False
                chkAtualizaBloq.Value = 0
                chkAtualizaBloq.Enabled = False
                cmdConsultaEspecBloq.Enabled = False
                chkIgnoraBloqueado.Enabled = False
            Else
                cboEmissaoBloq.Enabled = True
                lblSelecao.Enabled = True
                If cboEmissaoBloq.ListIndex = 1 Then
                    chkAtualizaBloq.Enabled = True
                    cboEmissaoBloq.Enabled = True
                    lblSelecao.Enabled = True
                End If
                cmdConsultaEspecBloq.Enabled = True
                chkIgnoraBloqueado.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the glb* globals read by supConsultaTabela. glbCampo, glbNomeColunas and
    ''' glbTamanhoColunas each list eight entries and must stay in the same order as the columns.
    ''' </summary>
    Sub cmdConsultaEspecBloq_Click()
        Try

            cmdConsultaEspecBloq.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Histórico Crédito Bloqueado a Enviar"
            glbNomeTabela = "HistoricoCreditoBloqueado"
            glbCampo = "nmFuncionario Funcionario.cdMatricula Funcionario.sqContrato dtCompetencia @dtEnvio dtInicioBloqueio dtFimBloqueio dsMotivo "
            glbNomeColunas = "[Nome] [Matr.] [Contr.][Dt. Referencia][Dt. Envio] [Dt. Inicio][Dt. Fim] [Motivo]"
            glbTamanhoColunas = "30 9 5 14 14 14 14 50"
            glbRetorno = ""
            glbSQL = "Select Distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, dtCompetencia, dtEnvio, dtInicioBloqueio, dtFimBloqueio,dsmotivo from Pessoa, Funcionario, HistoricoCreditoBloqueado "
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & "   and Funcionario.cdMatricula = HistoricoCreditoBloqueado.cdMatricula"
            glbSQL = glbSQL & "   and Funcionario.sqContrato = HistoricoCreditoBloqueado.sqContrato"
            ' Year and month come from the movement month. The list shows blocked credits of that
            ' competence whose block has an end date and that have no send date yet.
            glbSQL = glbSQL & "   and year(HistoricoCreditoBloqueado.dtCompetencia) = " & Format6("01/" & mskdtMovimento.FormattedText, "yyyy", 0, 0)
            glbSQL = glbSQL & "   and month(HistoricoCreditoBloqueado.dtCompetencia) = " & Format6("01/" & mskdtMovimento.FormattedText, "mm", 0, 0)
            glbSQL = glbSQL & "   and HistoricoCreditoBloqueado.dtfimbloqueio is not null "
            glbSQL = glbSQL & "   and HistoricoCreditoBloqueado.dtEnvio is  null "
            glbSQL = glbSQL & "   order by Dtcompetencia desc, dtEnvio asc, dtInicioBloqueio Desc,  Funcionario.cdMatricula "
            supConsultaTabela("", Nothing)
            cmdConsultaEspecBloq.Enabled = True
            supVoltaCampo(cboEmissaoBloq)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Cancels the close while LocMantemFormAberto is True.
    ''' </summary>
    Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            If LocMantemFormAberto Then
                Cancel = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The three account-type buttons share one routine and differ only in the mask they pass.
    ''' </summary>
    Sub mskcdTipoContaCorrente0_ButtonClick()
        mskcdTipoContaCorrente_ButtonClick(mskcdTipoContaCorrente0)
    End Sub

    Sub mskcdTipoContaCorrente1_ButtonClick()
        mskcdTipoContaCorrente_ButtonClick(mskcdTipoContaCorrente1)
    End Sub

    Sub mskcdTipoContaCorrente2_ButtonClick()
        mskcdTipoContaCorrente_ButtonClick(mskcdTipoContaCorrente2)
    End Sub

    ''' <summary>
    ''' Opens the account-type lookup. A chosen code fills the mask and its description, and
    ''' glbItemSelect is reset to Null6 so the next lookup does not see a stale value.
    ''' </summary>
    Private Sub mskcdTipoContaCorrente_ButtonClick(ByRef Componente As SUControls.SUMask)
        Try

            ConsultaTabela("Tipo de Conta Corrente", "")

            If glbItemSelect <> "" Then
                Componente.Text = glbItemSelect
                Componente.Description = LeituraTipoContaCorrente(Componente.Text)
                glbItemSelect = Null6
            End If
            supVoltaCampo(Componente)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskcdTipoContaCorrente0_Leave()
        mskcdTipoContaCorrente_Leave(mskcdTipoContaCorrente0)
    End Sub
    Sub mskcdTipoContaCorrente1_Leave()
        mskcdTipoContaCorrente_Leave(mskcdTipoContaCorrente1)
    End Sub
    Sub mskcdTipoContaCorrente2_Leave()
        mskcdTipoContaCorrente_Leave(mskcdTipoContaCorrente2)
    End Sub
    ''' <summary>
    ''' Refreshes the description whenever the mask holds a code, typed or picked.
    ''' </summary>
    Private Sub mskcdTipoContaCorrente_Leave(ByRef Componente As SUControls.SUMask)
        Try

            If Componente.Text <> "" Then
                Componente.Description = LeituraTipoContaCorrente(Componente.Text)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Does nothing while the picker button is disabled. If the to-date is empty, a single matching
    ''' payment date is filled in directly; several dates open the picker, which lists them newest
    ''' first.
    ''' </summary>
    Sub mskDataPagamentoAte_Enter()
        Try
            If Not cmdDataLiquidoAte.Enabled Then Exit Sub
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Seleciona Data de Pagamento de Liquido.
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            If mskDataPagamentoAte.Text = "" Then
                If snpWork.EOF = False Then

                    If snpWork.RecordCount = 1 Then
                        mskDataPagamentoAte.Text = Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
                    Else
                        snpWork.Close()
                        cmdDataLiquidoAte_Click()
                        DoEvents6()
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the button bar returns focus to the credit date.
    ''' </summary>
    Sub sbbButtonBar_Leave()
        Try

            supVoltaCampo(mskDtCredito)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Dispatches the button-bar actions by name; any other name is ignored.
    ''' </summary>
    Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento
                Case "Cancela"
                    cmdCancela_Click()
                Case "Gera"
                    Gera()
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Only records the cancel request in locCancela.
    ''' </summary>
    Private Sub cmdCancela_Click()
        Try

            locCancela = -1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The agency lookup is filtered by the current bank through glbParametro. After a pick,
    ''' SendKeys TAB moves focus onward so mskcdAgencia_Leave loads the agency name.
    ''' </summary>
    Sub mskcdAgencia_ButtonClick()
        Try

            DoEvents6()
            glbParametro = mskcdBanco.Text
            ConsultaTabela("Agência", "")

            If glbItemSelect <> "" Then
                mskcdAgencia.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If
            supVoltaCampo(mskcdAgencia)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' After a pick, SendKeys TAB moves focus onward so mskcdBanco_Leave loads the bank name.
    ''' </summary>
    Sub mskcdBanco_ButtonClick()
        Try

            DoEvents6()

            ConsultaTabela("Banco", "")

            If glbItemSelect <> "" Then
                mskcdBanco.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If
            supVoltaCampo(mskcdBanco)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Seeds the calendar with the typed date or now. On desktop it positions the calendar from the
    ''' form, frmGeraEspecifico and the mask offsets. An empty glbdtCalendario after the modal Show
    ''' leaves the field unchanged.
    ''' </summary>
    Sub mskDtCredito_ButtonClick()
        Try

            glbdtCalendario = If(IsDate6(mskDtCredito.Text), mskDtCredito.Text, Now)


            If supAmbienteDesktop() = True Then
                glbTopCalendario = CObj(Form).Top + CType(LiquidoForms.frmGeraEspecifico, VBLibrary.VB6Form).Top + CObj(mskDtCredito).Top
                glbLeftCalendario = CObj(Form).Left + CType(LiquidoForms.frmGeraEspecifico, VBLibrary.VB6Form).Left + CObj(mskDtCredito).Left
            End If

            CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)

            If glbdtCalendario <> "" Then
                mskDtCredito.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            End If

            supVoltaCampo(mskDtCredito)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Lists the distinct payment dates for the competence month oldest first. The pick goes into
    ''' the from-date.
    ''' </summary>
    Sub cmdDataLiquido_Click()
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "dtPagamento"
            glbNomeColunas = "Data Pagamento"
            glbTamanhoColunas = "15"
            glbRetorno = "dtPagamento"

            ' Seleciona Data de Pagamento de Liquido.

            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskDataPagamentoDe.Text = glbItemSelect
            End If
            supVoltaCampo(mskDataPagamentoDe)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Same list as cmdDataLiquido_Click but newest first, and the pick goes into the to-date.
    ''' </summary>
    Sub cmdDataLiquidoAte_Click()
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "dtPagamento"
            glbTamanhoColunas = "15"
            glbNomeColunas = "[Data Pagamento]"
            glbRetorno = "dtPagamento"

            ' Seleciona Data de Pagamento de Liquido.

            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento Desc"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskDataPagamentoAte.Text = glbItemSelect
            End If
            supVoltaCampo(mskDataPagamentoAte)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Seeds the calendar with the typed date or the payroll reference date. The result is written
    ''' back without checking glbdtCalendario for empty.
    ''' </summary>
    Sub mskDataPagamentoDe_ButtonClick()
        Try

            glbdtCalendario = If(IsDate6(mskDataPagamentoDe.Text), mskDataPagamentoDe.Text, CDate6(glbDtRef))

            If supAmbienteDesktop() = True Then
                glbTopCalendario = CObj(Form).Top + CObj(mskDataPagamentoDe).Top + CObj(mskDataPagamentoDe).Height
                glbLeftCalendario = CObj(Form).Left + CObj(mskDataPagamentoDe).Left + CObj(mskDataPagamentoDe).Width
            End If

            CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)

            DoEvents6()
            mskDataPagamentoDe.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            supVoltaCampo(mskDataPagamentoDe)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Mirrors the from-date calendar handler for the to-date.
    ''' </summary>
    Sub mskDataPagamentoAte_ButtonClick()
        Try

            glbdtCalendario = If(IsDate6(mskDataPagamentoAte.Text), mskDataPagamentoAte.Text, CDate6(glbDtRef))

            If supAmbienteDesktop() = True Then
                glbTopCalendario = CObj(Form).Top + CObj(mskDataPagamentoAte).Top + CObj(mskDataPagamentoAte).Height
                glbLeftCalendario = CObj(Form).Left + CObj(mskDataPagamentoAte).Left + CObj(mskDataPagamentoAte).Width
            End If

            CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)

            mskDataPagamentoAte.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            supVoltaCampo(mskDataPagamentoAte)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Resets the screen. Credit date becomes today, bank and agency become "0", and "ignore
    ''' blocked" is checked. Since cboInBanco is cleared first, the bank-setup reload below does not
    ''' run here.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Enabled = True

            mskDtCredito.Clear()
            mskcdBanco.Clear()
            mskcdAgencia.Clear()
            txtNmArquivo1.Clear()
            locNmArquivo = ""
            SSChkContaSalario.Value = 0
            SSChkContaCorrente.Value = 0
            SSChkContaPoupanca.Value = 0
            mskcdTipoContaCorrente0.Clear()
            mskcdTipoContaCorrente1.Clear()
            mskcdTipoContaCorrente2.Clear()
            mskcdTipoContaCorrente0.Enabled = False
            mskcdTipoContaCorrente1.Enabled = False
            mskcdTipoContaCorrente2.Enabled = False
            cboInBanco.ListIndex = -1
            cboEmissao.ListIndex = -1
            cboEmissaoBloq.ListIndex = -1
            chkIgnoraBloqueado.Value = 1
            mskDataPagamentoDe.Clear()
            mskDataPagamentoAte.Clear()
            chkAtualiza.Value = 0
            chkAtualiza.Enabled = False
            chkAtualizaBloq.Value = 1
            chkAtualizaBloq.Enabled = False
            locQtdeRegistro = 0
            If cboInBanco.ListIndex <> -1 Then
                LeInstalacaoCredito()
            End If
            mskDtCredito.Enabled = True
            locCancela = 0
            mskDtCredito.Text = Format6(Now, "dd/mm/yyyy", 0, 0)
            mskcdBanco.Text = "0"
            mskcdAgencia.Text = "0"
            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
                chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
            End If
            glbSnapShot.Close()
            ' Back to the first movement-instruction code, so Gera can read its ItemData.
            cboCodInstrucaoMov.ListIndex = 0
            supVoltaCampo(mskDtCredito)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Shows the employee selection. Its dtAte sets the movement month, and payment dates in
    ''' another month are cleared. Both sides are reduced to year/month before comparing, so any two
    ''' days of the same month compare equal.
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

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtMovimento.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            locDtMovimento = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            If IsDate6(mskDataPagamentoDe.Text) Then
                If CDate6(Format6(locDtMovimento, "yyyy/mm", 0, 0)) <> CDate6(Format6(mskDataPagamentoDe.Text, "yyyy/mm", 0, 0)) Then
                    mskDataPagamentoDe.Clear()
                    mskDataPagamentoAte.Clear()
                End If
            End If

            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
                chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
            End If
            glbSnapShot.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Load order matters: calculation types first, since sequences need locTpCalculo; then banks,
    ''' emission lists, selection defaults, movement month, blocked-credit state, directory and
    ''' instruction codes.
    ''' </summary>
    Sub Form_Load()
        Try

            ' Inicializa a Orientacao do Formulario.

            ajustaPropriedadesPadrao(Form)

            ' Controles de Posicionamento.

            locPrimeiraVez = True
            'Limpa as Masks que contém a descrição do Tipo da Conta
            mskcdTipoContaCorrente0.Clear()
            mskcdTipoContaCorrente1.Clear()
            mskcdTipoContaCorrente2.Clear()
            mskcdTipoContaCorrente0.Enabled = False
            mskcdTipoContaCorrente1.Enabled = False
            mskcdTipoContaCorrente2.Enabled = False

            ' Chama rotina que apura o Tipo de Cálculo.

            TpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locGuia)
            ' Selects the "Folha Mensal" row found by TpCalculoCarregarTabela.
            cboTpCalculo.ListIndex = locGuia
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, Format6(glbDtRef, "mm/yyyy", 0, 0))
            'Carrega Banco
            CarregaBancos()
            SSChkContaSalario.Value = 0
            SSChkContaCorrente.Value = 0
            SSChkContaPoupanca.Value = 0
            cboEmissao.AddItem("Pago", -1)
            cboEmissao.AddItem("A Pagar", -1)
            cboEmissao.AddItem("Ambos", -1)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "N"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = -1
            dadosSelecaoFuncionario.dsLiquido = "0,1,2"
            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' Day 31 is tried for the reference month. In shorter months IsDate6 fails, and the
            ' date one month after glbDtRef minus one day is used instead; when glbDtRef is the
            ' first of a 30-day month, that gives day 30.
            dadosSelecaoFuncionario.dtDe = "31/" & Format6(glbDtRef, "mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = "31/" & Format6(glbDtRef, "mm/yyyy", 0, 0)

            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            locDtMovimento = glbDtRef
            mskdtMovimento.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)
            mskcdBanco.Text = "0"
            mskcdAgencia.Text = "0"
            locCancela = 0
            locPrimeiraVez = True
            LocMantemFormAberto = False

            'Pagto Bloqueado
            cboEmissaoBloq.AddItem("Enviado", -1)
            cboEmissaoBloq.AddItem("A Enviar", -1)
            cboEmissaoBloq.AddItem("Ambos", -1)
            cboEmissaoBloq.ListIndex = -1
            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
                chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
            End If
            glbSnapShot.Close()

            ' Atribui à locnmDir a Estrutura de diretórios corrente.
            locnmDir = CurDir6("")
            locNmArquivo = ""
            CarregarParametrosLayout()

            supVoltaCampo(mskDtCredito)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the bank combo as "code - name" in Banco enum order. ObtemDadosBanco and Gera depend
    ''' on that order to map a list index back to an enum value.
    ''' </summary>
    Private Sub CarregaBancos()
        cboInBanco.Clear()
        For Each banco As GARMETIX.Febraban.Enums.Banco In System.Enum.GetValues(GetType(GARMETIX.Febraban.Enums.Banco))
            Dim codigoBanco = GARMETIX.Febraban.Helpers.EnumHelper.Atributos(Of BancoAttribute)(banco).Codigo
            Dim nomeBanco = GARMETIX.Febraban.Helpers.EnumHelper.Atributos(Of BancoAttribute)(banco).Nome

            cboInBanco.AddItem(String.Format("{0} - {1}", codigoBanco, nomeBanco), -1)
        Next

    End Sub
    ''' <summary>
    ''' Clears the form on the first paint only.
    ''' </summary>
    Sub Form_Paint()
        Try

            If locPrimeiraVez = True Then
                locPrimeiraVez = 0
                ' Limpa Tela.
                supLimpaForm(Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Restores inMostraSituacaoFuncional to "S" on unload and closes SnpInstalacaoCredito if it
    ''' was opened.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)
        Try

            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"

            If SnpInstalacaoCredito IsNot Nothing Then
                SnpInstalacaoCredito.Close()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Called only after a successful run, when a bank is selected, so DadosBanco is set. The bank
    ''' name is wrapped in single quotes, the same key LeInstalacaoCredito uses to read the record
    ''' back.
    ''' </summary>
    Private Sub GravaInstalacaoCredito()
        Dim DadosBanco = ObtemDadosBanco()
        On Error Resume Next

        glfInstalacaoCredBancBLL.nmBanco = String.Format("'{0}'", DadosBanco.Nome)
        glfInstalacaoCredBancBLL.cdBanco = Val(mskcdBanco.Text)
        glfInstalacaoCredBancBLL.NrAgenciaDebito = Val(txtNrAgenciadebito.Text)
        glfInstalacaoCredBancBLL.DigitoAgencia = txtDigitoAgencia.Text
        glfInstalacaoCredBancBLL.NrConvenioEmpresa = mskCdConvenio.Text
        glfInstalacaoCredBancBLL.NrSequenciaArquivo = Val(mskcdSequencial.Text)
        glfInstalacaoCredBancBLL.NrContaDebito = txtNrContaDebito.Text
        glfInstalacaoCredBancBLL.dgContaDebito = txtDigitoConta.Text
        glfInstalacaoCredBancBLL.dgAgenciaDebito = txtDigitoAgenciaConta.Text
        ' Keeps the first two characters of the instruction text, trimmed: an item "5 - Desc"
        ' gives "5".
        glfInstalacaoCredBancBLL.CodigoInstrucaoMovimento = Trim(Left6(cboCodInstrucaoMov.Text, 2))
        glfInstalacaoCredBancBLL.Salva()

        ' After saving, a blank agreement code or sequence is shown as "0".
        If IsNull(mskCdConvenio.Text) Then
            mskCdConvenio.Text = "0"
        End If
        If IsNull(mskcdSequencial.Text) Then
            mskcdSequencial.Text = "0"
        End If
        If mskCdConvenio.Text = "" Then
            mskCdConvenio.Text = "0"
        End If
        If mskcdSequencial.Text = "" Then
            mskcdSequencial.Text = "0"
        End If

    End Sub

    ''' <summary>
    ''' Loads the saved setup for the selected bank, or clears the fields when there is none. The
    ''' stored sequence is increased by one, so 41 becomes 42, and a null sequence becomes "000001".
    ''' NrConvenioLote fills the bank code mask. The file name is then rebuilt from the bank and the
    ''' new sequence.
    ''' </summary>
    Private Sub LeInstalacaoCredito()
        Dim BDConsulta As New SULibrary.clsContainer
        On Error Resume Next


        Dim DadosBanco = ObtemDadosBanco()
        If DadosBanco Is Nothing Then
            LimpaDadosInstalacaoCredito()
            Return
        End If
        Dim nomeBanco As String = String.Format("'{0}'", DadosBanco.Nome)
        Dim existeinstalacaoDB As Boolean = glfInstalacaoCredBancBLL.Obtem(nomeBanco, BDConsulta)

        If existeinstalacaoDB Then

            If IsNull(BDConsulta.FieldByName("NrSequenciaArquivo").AsInteger) Then
                mskcdSequencial.Text = "000001"
            Else
                mskcdSequencial.Text = BDConsulta.FieldByName("NrSequenciaArquivo").AsInteger + 1
            End If

            If IsNull(BDConsulta.FieldByName("NrConvenioEmpresa").AsString) Then
                mskCdConvenio.Clear()
            Else
                mskCdConvenio.Text = BDConsulta.FieldByName("NrConvenioEmpresa").AsString
            End If

            If IsNull(BDConsulta.FieldByName("NrAgenciaDebito").AsInteger) Then
                txtNrAgenciadebito.Clear()
            Else
                txtNrAgenciadebito.Text = BDConsulta.FieldByName("NrAgenciaDebito").AsInteger
            End If

            If IsNull(BDConsulta.FieldByName("dgAgenciaConta").AsInteger) Then
                txtDigitoAgencia.Clear()
            Else
                txtDigitoAgencia.Text = BDConsulta.FieldByName("dgAgenciaConta").AsInteger
            End If
            If IsNull(BDConsulta.FieldByName("nrContaDebito").AsInteger) Then
                txtNrContaDebito.Clear()
            Else
                txtNrContaDebito.Text = BDConsulta.FieldByName("nrContaDebito").AsInteger
            End If
            If IsNull(BDConsulta.FieldByName("dgContaDebito").AsString) Then
                txtDigitoConta.Clear()
            Else
                txtDigitoConta.Text = BDConsulta.FieldByName("dgContaDebito").AsString
            End If
            If IsNull(BDConsulta.FieldByName("dgAgenciaDebito").AsString) Then
                txtDigitoAgenciaConta.Clear()
            Else
                txtDigitoAgenciaConta.Text = BDConsulta.FieldByName("dgAgenciaDebito").AsString
            End If

            If IsNull(BDConsulta.FieldByName("NrConvenioLote").AsString) Then
                mskcdBanco.Clear()
            Else
                mskcdBanco.Text = BDConsulta.FieldByName("NrConvenioLote").AsString
            End If

            If IsNull(BDConsulta.FieldByName("cdInstrucaoMovimento").AsString) Then
                cboCodInstrucaoMov.ListIndex = 0
            Else
                cboCodInstrucaoMov.ListIndex = RetornaCodInstalacaoMovimento(BDConsulta.FieldByName("cdInstrucaoMovimento").AsString)
            End If
            CarregaNomeBanco()
            CarregaNomeAgencia()
        Else
            LimpaDadosInstalacaoCredito()
        End If

        DefineNomeArquivo(DadosBanco)


    End Sub

    ''' <summary>
    ''' Returns the index of the instruction whose text before " -" equals codigo, or -1 when none
    ''' matches. For "01 - Desc", IndexOf("-") is 3, so the compared prefix is "01".
    ''' </summary>
    Private Function RetornaCodInstalacaoMovimento(codigo As String) As Integer
        Dim Linha As String
        Dim Contador As Integer

        RetornaCodInstalacaoMovimento = -1

        For Contador = 0 To cboCodInstrucaoMov.ListCount - 1
            Linha = cboCodInstrucaoMov.List(Contador)
            If Linha.Substring(0, Linha.IndexOf("-") - 1) = codigo Then
                Return Contador
            End If
        Next
    End Function

    ''' <summary>
    ''' Builds "&lt;bank&gt;_&lt;sequence&gt;.&lt;extension&gt;". Dots and dashes are dropped,
    ''' spaces become underscores, and one pass turns double underscores into single ones: "A - B"
    ''' becomes "A  B", then "A__B", then "A_B". Sequence 42 is written as 000042.
    ''' </summary>
    Private Sub DefineNomeArquivo(DadosBanco As GARMETIX.Febraban.AtributosCustomizados.BancoAttribute)

        Dim nomeBanco As String = DadosBanco.Nome
        Dim extensao = DadosBanco.ExtensaoArquivo

        nomeBanco = nomeBanco.Replace(".", String.Empty)
        nomeBanco = nomeBanco.Replace("-", String.Empty)
        nomeBanco = nomeBanco.Replace(" ", "_")
        nomeBanco = nomeBanco.Replace("__", "_")

        txtNmArquivo1.Text = nomeBanco & "_" & Format6(mskcdSequencial.Text, "000000", 0, 0) & String.Format(".{0}", extensao)

        locNmArquivo = txtNmArquivo1.Text

    End Sub

    ''' <summary>
    ''' Blank codes become "0", and bank 0 forces agency 0, meaning every agency, before the name is
    ''' loaded.
    ''' </summary>
    Sub mskcdAgencia_Leave()
        Try
            If Not supValidaCampo(mskcdAgencia) Then Exit Sub


            If mskcdBanco.Text = "" Then
                mskcdBanco.Text = "0"
            End If
            If mskcdAgencia.Text = "" Then
                mskcdAgencia.Text = "0"
            End If

            If mskcdBanco.Text = "0" Then
                mskcdAgencia.Text = "0"
            End If

            CarregaNomeAgencia()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Agency 0 is shown as "Todas". Otherwise the name is read for the current bank and agency,
    ''' and an unknown pair returns focus to the agency field.
    ''' </summary>
    Private Sub CarregaNomeAgencia()
        Dim snCodAgencia As VBLibrary.DAORecordset
        If Val(mskcdAgencia.Text) = 0 Then
            mskcdAgencia.Text = "0"
            mskcdAgencia.Description = "Todas"
        Else
            glbSQL = "Select * from Agencia"
            glbSQL = glbSQL & " where nrBanco = " & Val(mskcdBanco.Text)
            glbSQL = glbSQL & " and nrAgencia = " & Val(mskcdAgencia.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snCodAgencia) Then
                Exit Sub
            End If

            If snCodAgencia.EOF Then
                supSMsgBox("Agência não cadastrada.", 48)
                snCodAgencia.Close()
                supVoltaCampo(mskcdAgencia)
                Exit Sub
            Else
                mskcdAgencia.Description = snCodAgencia("NmAgencia").Value
                snCodAgencia.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A blank bank code is stored as "0" before the name lookup.
    ''' </summary>
    Sub mskcdBanco_Leave()
        Try
            If Not supValidaCampo(mskcdBanco) Then Exit Sub
            If mskcdBanco.Text = "" Then

                mskcdBanco.Text = "0"
            End If
            CarregaNomeBanco()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub CarregaNomeBanco()

        If mskcdBanco.Text = "0" Then

            mskcdBanco.Description = "Todos"
            mskcdAgencia.Text = "0"
        Else
            glbSQL = "Select * from Banco where "
            glbSQL = glbSQL & " nrBanco = " & Val(mskcdBanco.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                supSMsgBox("Banco não cadastrado.", 48)
                glbSnapShot.Close()
                supVoltaCampo(mskcdBanco)
            Else
                mskcdBanco.Description = glbSnapShot("nmBanco").Value
                glbSnapShot.Close()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Skips checks when focus went to a picker button or the button bar. Otherwise the to-date
    ''' must be filled, valid and not earlier than the from-date. A missing calculation in Liquido
    ''' only produces a warning; focus is not sent back.
    ''' </summary>
    Sub mskDataPagamentoAte_Leave()
        Try

            If Form.ActiveControl6 Is cmdDataLiquido Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdDataLiquidoAte Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If
            If Not supValidaCampo(mskDataPagamentoAte) Then Exit Sub
            If Not supCampoPreenchido(mskDataPagamentoAte) Then Exit Sub

            If mskDataPagamentoAte.Text = "" Then
                supSMsgBox("Data Inválida.", 16)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If

            If IsDate6(mskDataPagamentoAte.Text) = False Then
                supSMsgBox("Data Inválida.", 16)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If

            If CDate6(mskDataPagamentoAte.Text) < CDate6(mskDataPagamentoDe.Text) Then
                supSMsgBox("Data (Até) < que Data (De).", 16)
                supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If
            ' Seleciona Data de Pagamento de Liquido.
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            End If

            If glbSnapShot.EOF Then
                supSMsgBox("Não existe Cálculo gerado nessa Data de Referência e Tipo de Cáculo.", 48)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' When the from-date is not valid, a single matching payment date fills it, and several open
    ''' the picker.
    ''' </summary>
    Sub mskDataPagamentoDe_Enter()
        Try

            ' Seleciona Data de Pagamento de Liquido.
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not IsDate6(mskDataPagamentoDe.Text) Then
                If snpWork.EOF = False Then
                    If snpWork.RecordCount = 1 Then
                        mskDataPagamentoDe.Text = Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
                    Else
                        snpWork.Close()
                        cmdDataLiquido_Click()
                        DoEvents6()
                        ' The recordset was already closed before the picker opened, so the jump
                        ' skips the second Close.
                        GoTo SendKeys
                    End If
                End If
            End If
            snpWork.Close()

SendKeys:
            ' Fallback when no date was found: start at day 1 of the selection month, step forward
            ' until the text parses, and move a weekend day to Monday. Weekday6 with 1 counts
            ' Sunday as 1, so Saturday (7) gets two days and Sunday gets one.
            If IsDate6(mskDataPagamentoDe.Text) = False Then
                mskDataPagamentoDe.Text = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
                Do While True
                    If IsDate6(mskDataPagamentoDe.Text) = True Then Exit Do
                    mskDataPagamentoDe.Text = DateAdd6("d", 1, mskDataPagamentoDe.Text)
                Loop

                If Weekday6(CDate(mskDataPagamentoDe.Text), 1) = 7 Then
                    mskDataPagamentoDe.Text = DateAdd6("d", 2, mskDataPagamentoDe.Text)
                ElseIf Weekday6(CDate(mskDataPagamentoDe.Text), 1) = 1 Then
                    mskDataPagamentoDe.Text = DateAdd6("d", 1, mskDataPagamentoDe.Text)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Same checks as the to-date handler, with the reverse ordering test applied only when the
    ''' to-date is valid. The blocked-credit frame is refreshed afterwards.
    ''' </summary>
    Sub mskDataPagamentoDe_Leave()
        Try

            If Form.ActiveControl6 Is cmdDataLiquido Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdDataLiquidoAte Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If
            If Not supValidaCampo(mskDataPagamentoDe) Then Exit Sub
            If Not supCampoPreenchido(mskDataPagamentoDe) Then Exit Sub

            If mskDataPagamentoDe.Text = "" Then
                supSMsgBox("Data Inválida.", 16)
                supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If

            If IsDate6(mskDataPagamentoDe.Text) = False Then
                supSMsgBox("Data Inválida.", 16)
                supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If

            If IsDate6(mskDataPagamentoAte.Text) Then
                If CDate6(mskDataPagamentoDe.Text) > CDate6(mskDataPagamentoAte.Text) Then
                    supSMsgBox("Data (De) > que Data (Até).", 16)
                    supVoltaCampo(mskDataPagamentoDe)
                    Exit Sub
                End If
            End If

            ' Seleciona Data de Pagamento de Liquido.
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            End If

            If glbSnapShot.EOF Then
                supSMsgBox("Não existe Cálculo gerado nessa Data de Referência e Tipo de Cáculo.", 48)
            End If
            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
                chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' An empty credit date defaults to today.
    ''' </summary>
    Sub mskDtCredito_Enter()
        Try

            If mskDtCredito.Text = "" Or mskDtCredito.Text = "" Then
                mskDtCredito.Text = Format6(Now, "dd/mm/yyyy", 0, 0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns focus when the credit date does not parse; otherwise it refreshes the blocked-credit
    ''' frame.
    ''' </summary>
    Sub mskDtCredito_Leave()
        Try

            If Not supValidaCampo(mskDtCredito) Then Exit Sub

            If mskDtCredito.Text = "" Then
                Exit Sub
            End If
            If mskDtCredito.Text = "" Then
                Exit Sub
            End If
            locData = mskDtCredito.FormattedText

            If Not IsDate6(locData) Then
                supSMsgBox("Data Crédito inválida.", 16)
                supVoltaCampo(mskDtCredito)
                Exit Sub
            End If

            fraCreditoBloqueado.Enabled = False
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled

            glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                fraCreditoBloqueado.Enabled = True
                chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
                lblSelecao.Enabled = fraCreditoBloqueado.Enabled
                chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
            End If
            glbSnapShot.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Reads calculation types from the main database, newest code first and skipping code 11.
    ''' Counting rows gives the list index of "Folha Mensal", which is returned with its code. When
    ''' the table is empty, the code returns as 0 and the index as -1.
    ''' </summary>
    Private Sub TpCalculoCarregarTabela(PCombo As VBLibrary.VB6ComboBox, ByRef RCodTpCalculo As Short, ByRef RListIndex As Short)
        ' Função que carrega as tabelas Tipo de Cálculo e Sequencial do
        ' Tipo de Cálculo

        glbSQL = "SELECT * FROM TipoCalculo WHERE cdtipoCalculo <> 11 ORDER BY cdtipoCalculo DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            RCodTpCalculo = 0
            RListIndex = -1
        End If
        Dim locGuia As Short = -1

        PCombo.Clear()

        Do While glbSnapShot.EOF = False
            locGuia += 1
            PCombo.AddItem(glbSnapShot("dsTipoCalculo").Value, -1)

            If glbSnapShot("dsTipoCalculo").Value = "Folha Mensal" Then
                RCodTpCalculo = glbSnapShot("cdTipoCalculo").Value
                RListIndex = locGuia
            End If
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

    End Sub


    ''' <summary>
    ''' A checked account type enables its type-code mask. Unchecking clears the mask, so Gera
    ''' stores 0 for that TpConta.
    ''' </summary>
    Sub SSChkContaCorrente_Click()
        Try

            If SSChkContaCorrente.Value = 1 Then
                mskcdTipoContaCorrente0.Enabled = True
            Else
                mskcdTipoContaCorrente0.Enabled = False
                mskcdTipoContaCorrente0.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the Click rule on leave, so the mask state matches the checkbox even when no Click
    ''' was raised.
    ''' </summary>
    Sub SSChkContaCorrente_Leave()
        Try

            If SSChkContaCorrente.Value = 1 Then
                mskcdTipoContaCorrente0.Enabled = True
            Else
                mskcdTipoContaCorrente0.Enabled = False
                mskcdTipoContaCorrente0.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same rule for the savings account and mskcdTipoContaCorrente1.
    ''' </summary>
    Sub SSChkContaPoupanca_Click()
        Try

            If SSChkContaPoupanca.Value = 1 Then
                mskcdTipoContaCorrente1.Enabled = True
            Else

                mskcdTipoContaCorrente1.Enabled = False
                mskcdTipoContaCorrente1.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub SSChkContaPoupanca_Leave()
        Try

            If SSChkContaPoupanca.Value = 1 Then
                mskcdTipoContaCorrente1.Enabled = True
            Else

                mskcdTipoContaCorrente1.Enabled = False
                mskcdTipoContaCorrente1.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule for the salary account and mskcdTipoContaCorrente2.
    ''' </summary>
    Sub SSChkContaSalario_Click()
        Try

            If SSChkContaSalario.Value = 1 Then
                mskcdTipoContaCorrente2.Enabled = True
            Else
                mskcdTipoContaCorrente2.Clear()
                mskcdTipoContaCorrente2.Enabled = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub SSChkContaSalario_Leave()
        Try

            If SSChkContaSalario.Value = 1 Then
                mskcdTipoContaCorrente2.Enabled = True
            Else
                mskcdTipoContaCorrente2.Clear()
                mskcdTipoContaCorrente2.Enabled = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Save As dialog. With CancelError set and errors resumed, cancelling leaves Err set
    ''' and the text unchanged.
    ''' </summary>
    Sub txtNmArquivo1_ButtonClick()
        On Error GoTo TrataErro

        On Error Resume Next
        cmdAchaArquivo.FileName = If(locNmArquivo <> "", locNmArquivo, "*.TXT")
        cmdAchaArquivo.Filter = "Arq. créd. Banc. (*.TXT)|*.TXT|Arq. créd. Banc. (*.REM)|*.REM|Todos os arquivos (*.*)|*.*"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = ".txt;.rem"
        cmdAchaArquivo.InitDir = If(locnmDir <> "", locnmDir, CurDir6(""))
        cmdAchaArquivo.FileName = locNmArquivo
        cmdAchaArquivo.DialogTitle = "Salvar Como"
        cmdAchaArquivo.Action = 2
        If Err.Number = 0 Then
            txtNmArquivo1.Text = cmdAchaArquivo.FileName
        End If
        locnmDir = " "
        locNmArquivo = " "
        Dim i As Short

        ' Scanning backward, InStr from position i finds the first backslash at or after i, so the
        ' first hit is the last backslash. For "dir\sub\file.txt" this gives locnmDir "dir\sub\"
        ' and locNmArquivo "file.txt".
        For i = Len6(txtNmArquivo1.Text) To 1 Step -1
            If InStr(i, txtNmArquivo1.Text, "\", CompareMethod.Text) > 0 Then
                locnmDir = Mid(txtNmArquivo1.Text, 1, InStr(i, txtNmArquivo1.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNmArquivo1.Text, Len6(locnmDir) + 1, Len6(txtNmArquivo1.Text))
                Exit For
            End If
        Next i

        If locNmArquivo = "" Then
            locNmArquivo = txtNmArquivo1.Text
        End If

        ' Names beginning with a dot, or with a backslash and a dot, are refused. A path with no
        ' backslash keeps the current directory and takes the whole text as the name.
        If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", 16)
            supVoltaCampo(txtNmArquivo1)
        Else
            If Trim(locnmDir) = "" Then
                locnmDir = CurDir6("")
            End If
            If Trim(locNmArquivo) = "" Then
                locNmArquivo = txtNmArquivo1.Text
            End If
            supVoltaCampo(txtNmArquivo1)
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Checks the extension length and that the name is not blank, then asks before replacing an
    ''' existing file. The Gera and Seleciona buttons are enabled only when these checks pass.
    ''' </summary>
    Sub txtNmArquivo1_Leave()
        On Error GoTo TrataErro


        If Form.ActiveControl6 Is cboInBanco Then
            Exit Sub
        End If
        If Not supValidaCampo(txtNmArquivo1) Then Exit Sub
        ' Counts characters after the first dot: "a.txt" gives 5-2=3 and passes, "a.text" gives 4
        ' and fails, and a name without a dot fails once it is longer than three characters.
        If Len6(Trim(txtNmArquivo1.Text)) - InStr(txtNmArquivo1.Text, ".") > 3 Then
            supSMsgBox("Extensão do Arquivo inválida", 48)
            supVoltaCampo(txtNmArquivo1)
            Exit Sub
        End If

        If Trim(txtNmArquivo1.Text) = "" Then
            supSMsgBox("Nome do Arquivo inválido", 48)
            supVoltaCampo(txtNmArquivo1)
            Exit Sub
        End If

        'Teste de Existência de Diretório.
        On Error Resume Next
        Err.Number = 0

        locNumeroArquivo = FreeFile6(0)
        FileClose6(locNumeroArquivo)
        ' Opening for Input succeeds only when the file already exists, which is how the replace
        ' prompt is triggered.
        FileOpen6(locNumeroArquivo, Trim(txtNmArquivo1.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 0 Then
            If supFMsgBox("Arquivo: " & Trim(txtNmArquivo1.Text) & " já existe. Deseja substituí-lo?", 36, 0) = vbYes Then
                FileClose6(locNumeroArquivo)
                Kill(Trim(txtNmArquivo1.Text))
                FileOpen6(locNumeroArquivo, Trim(txtNmArquivo1.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Else
                supVoltaCampo(txtNmArquivo1)
                FileClose6(locNumeroArquivo)
                Exit Sub
            End If
        End If
        FileClose6(locNumeroArquivo)

        sbbButtonBar.Buttons("Gera").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Resets the debit fields and the sequence to "000001". When a bank is selected, the file name
    ''' is rebuilt for it.
    ''' </summary>
    Private Sub LimpaDadosInstalacaoCredito()

        Dim DadosBanco = ObtemDadosBanco()

        mskcdSequencial.Text = "000001"
        mskCdConvenio.Clear()
        txtNrAgenciadebito.Clear()
        txtDigitoAgencia.Clear()
        txtNrContaDebito.Clear()
        txtDigitoConta.Clear()
        txtDigitoAgenciaConta.Clear()
        mskcdBanco.Clear()
        mskcdAgencia.Clear()
        If DadosBanco IsNot Nothing Then
            DefineNomeArquivo(DadosBanco)
        End If

    End Sub
    ''' <summary>
    ''' Each bank change reloads that bank's saved setup and file name.
    ''' </summary>
    Public Sub cboInBanco_SelectedIndexChanged(sender As Object, e As EventArgs)
        LeInstalacaoCredito()
    End Sub

    ''' <summary>
    ''' Rebuilds the file name whenever the sequence changes and a bank is selected.
    ''' </summary>
    Public Sub mskcdSequencial_Validate(ByRef cancel As Boolean)
        Dim DadosBanco = ObtemDadosBanco()
        If DadosBanco IsNot Nothing Then
            DefineNomeArquivo(DadosBanco)
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when no bank is selected. Otherwise it returns the BancoAttribute of the
    ''' enum value at the same position as the selected item.
    ''' </summary>
    Private Function ObtemDadosBanco() As GARMETIX.Febraban.AtributosCustomizados.BancoAttribute
        If cboInBanco.ListIndex = -1 Then
            Return Nothing
        Else
            Dim bancoSelecionado As Banco = CInt(System.Enum.GetValues(GetType(Banco))(cboInBanco.ListIndex))
            Return EnumHelper.Atributos(Of BancoAttribute)(bancoSelecionado)
        End If
    End Function
    ''' <summary>
    ''' Lists every CodigoInstrucaoMovimento value that has a Description attribute, as "value -
    ''' description", with the enum value kept in ItemData. RetornaCodInstalacaoMovimento and
    ''' GravaInstalacaoCredito read that text layout back.
    ''' </summary>
    Private Sub CarregarParametrosLayout()

        cboCodInstrucaoMov.Clear()

        For Each instrucao As CodigoInstrucaoMovimento In [Enum].GetValues(GetType(CodigoInstrucaoMovimento))
            Dim tipo As Type = instrucao.GetType()
            Dim memInfo() As System.Reflection.MemberInfo = instrucao.GetType().GetMember(tipo.GetEnumName(instrucao))
            Dim descricao = TryCast(memInfo(0).GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False).FirstOrDefault, System.ComponentModel.DescriptionAttribute)
            Dim valor = TryCast(memInfo(0).GetCustomAttributes(GetType(ValorRetornoAttribute), False).FirstOrDefault, ValorRetornoAttribute)
            If descricao IsNot Nothing Then
                cboCodInstrucaoMov.AddItem(valor.Valor & " - " & descricao.Description, -1)
                cboCodInstrucaoMov.ItemData(cboCodInstrucaoMov.ListCount - 1) = instrucao
            End If
        Next
        cboCodInstrucaoMov.ListIndex = 0
    End Sub

End Class
