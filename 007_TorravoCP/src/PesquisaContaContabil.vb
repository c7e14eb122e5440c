' Adds a bank account number field to the bank and agency search. It restricts accounts to the
' selected bank and agency and to a list of UG codes. The search button builds a SQL query,
' configures the shared search dialog through global variables and puts the chosen account in the
' field. Leaving the field checks that the account exists and shows it as "number-digit". Both
' paths read the Banco and Agencia models selected by the base class, so the bank and agency must
' be resolved first.
Option Explicit On
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary

''' <summary>
''' Classe que engloba o código e validações necessárias para a pesquisa de Conta Contábil
''' </summary>
Public Class PesquisaContaContabil
    Inherits PesquisaBancoAgencia

#Region "/// Campos de tela"
    Private WithEvents glfMskNumeroConta As SUControls.SUMask
#End Region

#Region "/// Atributos"
    ''' <summary>
    ''' Inserted verbatim after "in" in both queries, so it must already be a parenthesized SQL
    ''' list. For example, "(10, 20)" yields "AND (cdUGVinculada in (10, 20) OR cdUGVinculada =
    ''' 9999)".
    ''' </summary>
    Private glfListaUGs As String
#End Region

#Region "/// Entidades"
    ''' <summary>
    ''' Reset to an empty model by Limpar and exposed through ContaContabil.
    ''' </summary>
    Private glfContaContabilSelecionada As ContaContabilViewModel
#End Region

#Region "/// Construtor"

    Public Sub New(parMskCodigoBanco As SUControls.SUMask, parMskCodigoAgencia As SUControls.SUMask, parMskNumeroConta As SUControls.SUMask, parListaUGs As String)
        ' Nothing is passed as the digit mask, so every digit-field branch in the base class is
        ' skipped.
        MyBase.New(parMskCodigoBanco, parMskCodigoAgencia, Nothing)
        glfMskNumeroConta = parMskNumeroConta

        glfListaUGs = parListaUGs
    End Sub

#End Region



#Region "/// Métodos Públicos"
    Public Overrides Sub Limpar()
        ' The base reset runs first, clearing and enabling the bank and agency fields and
        ' resetting their models before the account field is reset.
        MyBase.Limpar()

        glfMskNumeroConta.Clear()
        glfMskNumeroConta.Enabled = True
        glfContaContabilSelecionada = New ContaContabilViewModel
    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Retorna a Conta Contábil selecionada/pesquisada.
    ''' </summary>
    Public ReadOnly Property ContaContabil As ContaContabilViewModel
        Get
            Return Me.glfContaContabilSelecionada
        End Get
    End Property

#End Region


#Region "/// Consultas"

    Private Function ConsultarContaContabil() As String

        Dim lstrSQL As String

        'Valida Banco e Agência
        If Not ValidarCampoBanco() Then
            ' Nothing and "" both mean no selection, and the button handler ignores either through
            ' IsNullOrWhiteSpace.
            Return Nothing
        End If
        If Not ValidarCampoAgencia() Then
            Return Nothing
        End If

        lstrSQL = "SELECT cstr(cdContaCorrente) As ContaCorrente, dgContaCorrente, cdUGVinculada, cdContaContabil FROM ContaCorrente "
        ' The filter uses the selected models, not the field texts, so it reflects the last
        ' successful Leave lookup or PreencherCampos. Accounts whose UG is 9999 are listed along
        ' with the given UGs.
        lstrSQL = lstrSQL & String.Format(" WHERE cdBanco = {0}", Banco.CodigoBacen)
        lstrSQL = lstrSQL & String.Format("   AND cdAgencia = {0}", Agencia.Codigo)
        lstrSQL = lstrSQL & String.Format("   AND (cdUGVinculada in {0} OR cdUGVinculada = 9999)", glfListaUGs)
        lstrSQL = lstrSQL & " ORDER BY cstr(cdContaCorrente)"

        'ROTINA PARA CHAMAR FUNÇÃO PADRÃO DE PESQUISA DO SULIBRARY
        glbConnect = glbDataBaseCPODBC.Connect
        ' These globals parameterize the shared search dialog opened by supConsultaTabela2. The
        ' four column names match the four widths and the four fields in glbCampo.
        glbNomeDatabase = ""
        glbTituloConsulta = "Conta Bancária"
        glbNomeTabela = "ContaCorrente"
        glbCampo = "@ContaCorrente dgContaCorrente cdUGVinculada cdContaContabil"
        glbRetorno = "ContaCorrente dgContaCorrente"
        glbNomeColunas = "[Conta Bancária] [Dg.] [ UG ] [Conta Contábil]"
        glbTamanhoColunas = "15 5 6 14"

        supConsultaTabela2(String.Empty, lstrSQL, 0, Nothing)

        ' A non-empty glbItemSelect means the user picked a row. supRetiraRetorno extracts the
        ' returned value, and glbItemSelect is then reset so a later search does not see a stale
        ' pick. The result is returned by assigning to the function name.
        If glbItemSelect <> "" Then
            lstrSQL = supRetiraRetorno()
            glbItemSelect = Nothing
            ConsultarContaContabil = lstrSQL
        Else
            ConsultarContaContabil = ""
        End If

    End Function

#End Region

#Region "/// Métodos Privados"

    ''' <summary>
    ''' Obtém conta bancaria com base no codigo banco, agencia e conta contabil
    ''' </summary>
    ''' <param name="parContaCorrente">
    ''' Codigo de conta corrente
    ''' </param>
    ''' <returns>
    ''' Retorna a Conta Bancária do Fornecedor
    ''' </returns>
    Private Function ObterContaBancaria(parContaCorrente As String) As String
        Return ObterContaBancariaContaContabil(parContaCorrente)
    End Function

    Private Function MontarDescricaoContaBancaria(parNumeroConta As String, parDigito As String) As String
        ' Example: ("12345", "6") gives "12345-6", while a blank digit gives "12345" with no dash.
        Return parNumeroConta + If(Not String.IsNullOrWhiteSpace(parDigito), "-" + parDigito, "")
    End Function

    Private Function ObterContaBancariaContaContabil(parContaCorrente As String) As String

        Dim lrstRegistros As VBLibrary.DAORecordset
        Dim lstrNumeroConta As String = ""
        Dim lstrSql As String

        lstrSql = "SELECT cdContaCorrente, dgContaCorrente FROM ContaCorrente "
        lstrSql = lstrSql & String.Format(" WHERE cdBanco = {0}", banco.CodigoBacen)
        lstrSql = lstrSql & String.Format("   AND cdAgencia = {0}", agencia.Codigo)
        ' The account text goes through fugAjustaConsultaSQLComString before being embedded. Bank,
        ' agency and UG use the same filters as the search, so an account is found only if it
        ' could also be picked there.
        lstrSql = lstrSql & String.Format("   AND cdContaCorrente = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parContaCorrente))
        lstrSql = lstrSql & String.Format("   AND (cdUGVinculada in {0} OR cdUGVinculada = 9999)", glfListaUGs)

        ' A failed query and a query with no rows both return "", which the Leave handler reports
        ' as an account that is not registered. Only the first row is used, and the recordset is
        ' closed before returning.
        If Not supConsultaSQL(lstrSql, 512, glbDataBaseCPODBC, lrstRegistros) Then
            Return ""
        End If

        If Not lrstRegistros.EOF Then
            lstrNumeroConta = MontarDescricaoContaBancaria(lrstRegistros("cdContaCorrente").Value.ToString(), lrstRegistros("dgContaCorrente").Value.ToString())
        End If

        lrstRegistros.Close()

        Return lstrNumeroConta
    End Function
#End Region

#Region "/// Conta Contábil"

    ''' <summary>
    ''' Pesquisa a Conta Bancária e preenche o campo Número da Conta
    ''' </summary>
    Private Sub glfMskNumeroConta_ButtonClick() Handles glfMskNumeroConta.ButtonClick

        Dim contaBancaria As String
        contaBancaria = ConsultarContaContabil()
        If Not String.IsNullOrWhiteSpace(contaBancaria) Then
            glfMskNumeroConta.Text = contaBancaria
            sendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Valida o campo Número da Conta.
    ''' </summary>
    ''' <param name="sender">Objeto que disparou o evento.</param>
    ''' <param name="e">Argumentos do evento.</param>
    Private Sub glfMskNumeroConta_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles glfMskNumeroConta.Leave

        'Valida Banco e Agência
        If String.IsNullOrWhiteSpace(glfMskNumeroConta.Text) Then
            ' A blank account is accepted as is, without clearing the description or checking bank
            ' and agency.
            Exit Sub
        End If

        ' Without a bank or agency the account cannot be resolved, so its text is blanked instead
        ' of reporting an error.
        If Not ValidarCampoBanco() Then
            glfMskNumeroConta.Text = ""
            Exit Sub
        End If
        If Not ValidarCampoAgencia() Then
            glfMskNumeroConta.Text = ""
            Exit Sub
        End If

        If Not supValidaCampo(glfMskNumeroConta) Then
            Exit Sub
        End If
        ' Stops when supNumericoPreenchido rejects the field, so the lookup runs only after both
        ' SULibrary checks pass.
        If Not supNumericoPreenchido(glfMskNumeroConta, False) Then
            Exit Sub 'Sair caso o número da conta não esteja preenchido.
        End If

        Dim numeroConta As String
        numeroConta = ObterContaBancaria(glfMskNumeroConta.Text)
        ' A missing account shows a message and sends focus back. A found one only updates the
        ' description, and the stored ContaContabil model is left unchanged.
        If String.IsNullOrWhiteSpace(numeroConta) Then
            supSMsgBox("Conta Bancária não cadastrada.", 48)
            supVoltaCampo(glfMskNumeroConta)
            Exit Sub
        Else
            glfMskNumeroConta.Description = numeroConta
        End If

    End Sub

#End Region

End Class
