' Implements a creditor search dialog over the Fornecedor table. The user picks a person type, a
' document number, a name or a trade name, and subConsultaCredor turns each filled filter into an
' AND clause. It then adds a management-unit restriction, fills the shared glb* globals with the
' query, column list and headers, and calls supConsultaTabela2. Callers may set cdGrupoUG,
' CondicaoWhere and MostraSomentePessoaJuridica before the search runs. If glbItemSelect comes
' back non-empty, the form closes.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports Torravo.CP.Aplicacao
Imports Torravo.CP.Aplicacao.Services.UnidadeGestora
Imports TORRAVO.Financeira.Aplicacao.Repositorio.Servicos

Public Class frmArgPesqCredor
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Paint, so supLimpaForm runs once, after the form
    ''' is first drawn.
    ''' </summary>
    Private glfInPrimeiraVez As Boolean
    ''' <summary>
    ''' When positive, the search covers every unit of this group; otherwise it covers only
    ''' glbCdUgCriacao.
    ''' </summary>
    Private glfGrupoUg As Integer
    ''' <summary>
    ''' Extra condition from the caller, appended verbatim after " AND "; empty adds nothing.
    ''' </summary>
    Private glfWhere As String = ""
    ''' <summary>
    ''' When True, Limpa locks the type combo on value 2 (Jurídica).
    ''' </summary>
    Private glfSomentePessoaJuridica As Boolean
    ''' <summary>
    ''' Index 0 filters nmFornecedor and index 1 filters nmFantasia.
    ''' </summary>
    Public msknmCredor As VBLibrary.VB6ControlArray(Of SUControls.SUMask)

    Public WriteOnly Property cdGrupoUG() As Integer
        Set(ByVal Value As Integer)
            glfGrupoUg = Value
        End Set
    End Property


    Public WriteOnly Property CondicaoWhere() As String
        Set(ByVal Value As String)
            glfWhere = Value
        End Set
    End Property

    Public WriteOnly Property MostraSomentePessoaJuridica() As Boolean
        Set(ByVal Value As Boolean)
            glfSomentePessoaJuridica = Value
        End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        msknmCredor = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {msknmCredor_000, msknmCredor_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Try

            'Define o form transparente para label(Nomes)
            Call supTornaLabelTransparente(Me)

            'Ativar permissao dos botões
            supAtribuiPermissaoBotoes(Me)

            'Centraliza Form
            supCentralizaForm(Me)

            'Adicionar registro ao combo das contas a pagar
            Call sugInsereRegistroCombo(cbotpFornecedor, "1 - Física", 1)
            ' The ItemData values 1 and 2 are what cbotpFornecedor_Click and the idTipoFornecedor
            ' filter compare against.
            Call sugInsereRegistroCombo(cbotpFornecedor, "2 - Jurídica", 2)

            Me.glfInPrimeiraVez = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint

        If Me.glfInPrimeiraVez Then
            Me.glfInPrimeiraVez = False
            Call supLimpaForm(Me)
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    Private Sub cbotpFornecedor_Click() Handles cbotpFornecedor.Click

        ' Text and mask are cleared first so a number typed under the previous type's mask does
        ' not carry over; with no selection, the field is left empty and unmasked.
        msknrDocumento.Text = ""
        msknrDocumento.Mask = ""

        If cbotpFornecedor.ListIndex <> -1 Then
            If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 1 Then
                msknrDocumento.Visible = True
                msknrDocumento.Caption = "CPF:"
                msknrDocumento.DataType = SUControls.SUMaskDataType.Number
                ' The mask holds 11 digits for CPF; the CNPJ mask below holds 14, matching the str
                ' widths used in the query's Numero column.
                msknrDocumento.Mask = "000000000-00"
            ElseIf cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 2 Then
                msknrDocumento.Visible = True
                msknrDocumento.Caption = "CNPJ:"
                msknrDocumento.DataType = SUControls.SUMaskDataType.Number
                msknrDocumento.Mask = "00000000/0000-00"
            End If
        End If
    End Sub

    Private Sub cbotpFornecedor_Leave() Handles cbotpFornecedor.Leave

        Call supValidaCampo(cbotpFornecedor)

    End Sub

    Private Sub msknmCredor_Leave(ByRef Index As Short)

        If supValidaCampo(msknmCredor(Index)) Then
            msknmCredor(Index).Text = UCase(Strings.Left(Trim(msknmCredor(Index).Text), 1)) & Mid(Trim(msknmCredor(Index).Text), 2)
        End If

    End Sub

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        Try
            Call subConsultaCredor()

            If glbItemSelect <> "" Then 'se não for nulo, selecionou registro
                Call supFechaForm2(Me)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Resets all filters; the name checkbox goes back to Checked, so name searches match
        ' anywhere by default.
        msknmCredor(0).Text = ""
        msknmCredor(1).Text = ""
        cbotpFornecedor.ListIndex = -1
        msknrDocumento.Visible = False
        If glfSomentePessoaJuridica = True Then
            sugPosicionaCombo(Me.cbotpFornecedor, 2)
            ' Called directly so the CNPJ caption and mask are applied, then the combo is disabled
            ' to keep the type fixed.
            Call cbotpFornecedor_Click()
            Me.cbotpFornecedor.Enabled = False
        End If
        chkInteriorPalavras.Value = System.Windows.Forms.CheckState.Checked

    End Sub


    Private Sub subConsultaCredor()
        Dim lbEmp As New objGrupoUnidadeGestora
        Dim lsEmpresas As String = ""

        Try

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            'consulta tabela

            'Monta SQL
            Dim lfInTodosRegistros As Boolean
            Dim lcSQL As String = ""

            lcSQL = ""
            ' Only a positive combo value adds a type filter.
            If fugRetornaValorCombo(cbotpFornecedor) > 0 Then
                lcSQL = lcSQL & " AND idTipoFornecedor = " & fugRetornaValorCombo(cbotpFornecedor)
            End If

            If msknrDocumento.Text <> "" Then
                lcSQL = lcSQL & " AND nrCGCCPF = " & Val(msknrDocumento.Text)
            End If

            If Trim(msknmCredor(0).Text) <> "" Then
                ' With the checkbox checked, typing " silva " produces LIKE '%SILVA%'; unchecked,
                ' it produces 'SILVA%', a prefix match. Both sides are upper-cased so the match
                ' ignores case.
                lcSQL = lcSQL & " AND " & "UCASE(nmFornecedor) LIKE " & funSQLAjustaString((If(chkInteriorPalavras.Value = System.Windows.Forms.CheckState.Checked, "%", "")) & UCase(Trim(Me.msknmCredor(0).Text)) & "%")
            End If

            If Trim(msknmCredor(1).Text) <> "" Then
                lcSQL = lcSQL & " AND " & "UCASE(nmFantasia) LIKE " & funSQLAjustaString((If(chkInteriorPalavras.Value = System.Windows.Forms.CheckState.Checked, "%", "")) & UCase(Trim(Me.msknmCredor(1).Text)) & "%")
            End If

            ' Taken before the unit clause below, which is always added, so it is True only when
            ' the user filled nothing and the caller gave no condition.
            lfInTodosRegistros = Trim(lcSQL) = "" And Trim(glfWhere) = ""

            If glfGrupoUg > 0 Then

                lbEmp.cdGrupoUnidadeGestora = glfGrupoUg
                lbEmp.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
                lsEmpresas = lbEmp.inGrupoUnidadeGestora
                lsEmpresas = Replace(lsEmpresas, "(", "")
                lsEmpresas = Replace(lsEmpresas, ")", "")
                ' Parentheses are stripped so the list fits the in( ) added here; e.g. "(3,5)"
                ' becomes " AND cdUnidadeGestora in( 3,5)".
                lcSQL = lcSQL & " AND cdUnidadeGestora in( " & lsEmpresas & ")"
            Else
                lcSQL = lcSQL & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            End If

            glbConnect = glbDataBaseCPODBC.Connect
            glbTituloConsulta = "Credor"
            glbNomeTabela = "Fornecedor"
            glbCampo = "cdFornecedor @nmFornecedor nmFantasia Tipo Numero "

            glbRetorno = "cdFornecedor nmFornecedor"
            glbSQL = "Select Fornecedor.cdUnidadeGestora, nmFornecedor, cdFornecedor, nmFantasia, "
            ' O campo tipo pode aceitar origens diferentes de acordo com o valor do tipo de fornecedor
            glbSQL = glbSQL & "IIF(IdTipoFornecedor = 1,'CPF',IIF(IdTipoFornecedor = 2,'CNPJ',IIF(IdTipoFornecedor = 3,'CTPS',IIF(IdTipoFornecedor = 4,'RG',IIF(IdTipoFornecedor = 6, 'Id.Int',IIF(IdTipoFornecedor = 7,'PF.Est', IIF(idTipoFornecedor > 13, 'Insc.G.','Outros'))))))) AS Tipo, "
            ' Foi necessário realizar este tratamento para exibir pessoas físicas corretamente, uma vez que ao converter pra string
            ' o CNPJ a affinity faz as seguintes alterações: 111.111.111/1111-11 para 1111111111111 e 11.111.111/1111-11 para 11111111111111 (sem o primeiro zero)
            ' sendo assim, não é possível unir os dois números com segurança
            ' Conversão se Pessoa Física (1)
            glbSQL = glbSQL & "CAST(CASE WHEN IdTipoFornecedor = 1 THEN "
            ' str pads the number to 11 characters with leading spaces, which are turned into
            ' zeros; e.g. 1234567890 → "01234567890" → "012.345.678-90".
            glbSQL = glbSQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'),1,3) + '.' + "
            glbSQL = glbSQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 4,3) + '.' + "
            glbSQL = glbSQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 7,3) + '-' + "
            glbSQL = glbSQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 10,2) "
            ' Conversão se Pessoa Jurídica (2)
            glbSQL = glbSQL & "ELSE CASE WHEN IdTipoFornecedor = 2 THEN "
            ' Same padding to 14 characters, split 2.3.3/4-2; e.g. 12345678000199 →
            ' "12.345.678/0001-99".
            glbSQL = glbSQL & "SUBSTRING(REPLACE(str(nrCGCCPF,14,0),' ', '0'),1,2) + '.' + "
            glbSQL = glbSQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 3,3) + '.' + "
            glbSQL = glbSQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 6,3) + '/' + "
            glbSQL = glbSQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 9,4) + '-' + "
            glbSQL = glbSQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 13,2)"
            ' Conversão se Inscr Est Contr (3)
            glbSQL = glbSQL & "ELSE CASE WHEN IdTipoFornecedor = 3 THEN nrInscricaoEstadual "
            ' Conversão se RCM (4)
            glbSQL = glbSQL & "ELSE CASE WHEN IdTipoFornecedor = 4 THEN nrInscricaoEstadual "
            'Conversão se RCM (14 em diante)
            glbSQL = glbSQL & "ELSE CASE WHEN IdTipoFornecedor > 13 THEN nrInscricaoEstadual "
            ' For the remaining types, a zero number shows as a blank and any other number as its
            ' unpadded digits.
            glbSQL = glbSQL & "ELSE CASE WHEN nrCGCCPF = 0 THEN ' ' "
            glbSQL = glbSQL & "ELSE REPLACE ( str ( nrCGCCPF , 14 , 0 ) , ' ' , '' ) "
            ' Each nested CASE needs its own END, six in all, closed before the CAST to
            ' Varchar(50).
            glbSQL = glbSQL & "END END END END END END AS Varchar(50)) As Numero "
            glbSQL = glbSQL & " FROM Fornecedor "
            ' Makes every filter fragment start uniformly with " AND ".
            glbSQL = glbSQL & " WHERE 1 = 1"

            If lcSQL <> "" Then
                glbSQL = glbSQL & lcSQL
            End If

            If glfWhere <> "" Then
                glbSQL = glbSQL & " AND " & glfWhere
            End If

            If lfInTodosRegistros Then
                glbSQL = glbSQL & " AND NmFornecedor @"
            End If
            glbSQL = glbSQL & " ORDER BY NmFornecedor"
            ' Five headers and five widths, in the same order as the five fields in glbCampo.
            glbNomeColunas = "[Código] [Nome] [Fantasia] [Docto.] [Número]"
            glbTamanhoColunas = "7 55 45 7 20"
            ' The query text, headers and widths reach the lookup both as this argument and
            ' through the globals set above.
            Call supConsultaTabela2("SOMENTEPADRAO", glbSQL, 13000, Nothing)

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

End Class
