Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.Events
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dados
Partial Public Class frmAtividadeFornecedor

    ''' <summary>
    ''' The constructor only runs the designer setup, wrapped in ObjectIsInitializing by the
    ''' InitializeComponents override.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''==================================================================================================
    ''Funçao/Subrotina: mskCdAtividadeFornecedor_ButtonClick
    ''Descrição: Consulta a tabela de atividades e preenche o código selecionado.
    ''Parametros: Nenhum
    ''Retorno: Nenhum
    ''Data : segunda-feira, 23 de maio de 2005
    ''====================================================================================================
    Private Sub mskCdAtividadeFornecedor_ButtonClick() Handles mskCdAtividadeFornecedor.ButtonClick

        ' funConsultaTabela returns the chosen code in the global glbItemSelect, and an empty
        ' value means nothing was chosen.
        Call funConsultaTabela("AtividadeFornecedor", True)
        If glbItemSelect <> "" Then
            mskCdAtividadeFornecedor.Text = glbItemSelect
            ' Tabbing away raises the Leave event of the code field, so the chosen record is
            ' loaded by mskCdAtividadeFornecedor_Leave.
            Call modRotinas.SendKeys("{TAB}", False)
        Else
            Call supLimpaForm(Me)
        End If


    End Sub

    ''==================================================================================================
    ''Funçao/Subrotina:sbbButtonBar_Exclui
    ''Descrição: Exclui um registro da tabela AtividadeFornecedor, procedimento utilizado para excluir um registro
    '           cadastrado na tabela de AtividadeFornecedor.
    ''Parametros: Nenhum
    ''Retorno: Nenhum
    ''Data : segunda-feira, 23 de maio de 2005
    ''====================================================================================================
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim rstRecordSet As DAORecordset

        Try

            If Not supPermiteExclusao(Me, False, True) Then Exit Sub

            If Not supConfirmaExclusao() Then Exit Sub

            ' The Reinf rule runs before sugBeginTrans, so anything raised from it reaches the
            ' Catch before any transaction is opened.
            If Not FunValidaTipoReinfUgDescentralizada() Then Exit Sub

            ' The record is queried again because it may have been removed after Leave loaded it.
            ' That case is handled in the Else branch.
            glbSQL = "Select * From AtividadeFornecedor Where cdAtividade = " & Val(mskCdAtividadeFornecedor.Text)

            If Not supConsultaSQL(glbSQL, 512, glbDataBaseCPODBC, rstRecordSet) Then Exit Sub

            If Not rstRecordSet.EOF Then

                rstRecordSet.Close()

                'Verificando se existe algum fornecedor com esta atividade
                If funIntegridadeFornecedor(mskCdAtividadeFornecedor.Text) Then
                    supSMsgBox("Existe(m) Credor(es) com esta Atividade, não poderá ser excluído.", vbInformation)
                    Exit Sub
                End If

                ' Authorization is checked against the button being pressed, after the data checks
                ' have passed.
                If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then Exit Sub

                Call sugBeginTrans()

                'Bloquear uso simultâneo
                SugBloqueiaAcessoMultiUsuario()
                'Exclui a Atividade
                If Not supExecutaSQL("DELETE FROM AtividadeFornecedor WHERE cdAtividade = " & Val(mskCdAtividadeFornecedor.Text), 512, glbDataBaseCPODBC) Then Exit Sub

                glbFuncao = Me.Caption
                glbServico = "Exclusão: código " & mskCdAtividadeFornecedor.Text

                'Escrevendo log
                If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Sub

                Call sugCommitTrans()

                'Limpando form
                Call supLimpaForm(Me)
            Else
                rstRecordSet.Close()
                MsgBox6("Atividade não encontrada. A mesma foi excluída por outro usuário.", MsgBoxStyle.Information, "Exclusão")
                Call supLimpaForm(Me)
            End If

        Catch ex As Exception
            Call sugRollback()
            Call sugTrataMensagensSistema(ex)
        End Try

    End Sub

    ''==================================================================================================
    ''Funçao/Subrotina: sbbButtonBar_Grava
    ''Descrição: Grava um registro da tabela AtividadeFornecedor, procedimento utilizado para gravar ou incluir
    '           um novo registro na tabela de AtividadeFornecedor.
    ''Parametros: Nenhum
    ''Retorno: Nenhum
    ''Data : segunda-feira, 23 de maio de 2005
    ''====================================================================================================
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim strSQL As AutoStringBuilder = String.Empty
        Dim rstRecordSet As DAORecordset

        ' Pending window messages are processed before the field values are read.
        Call DoEvents6()

        Try

            If Not supPermiteGravacao(Me, False, True) Then Exit Sub

            If Not supCampoPreenchido(txtDsAtividadeFornecedor) Then Exit Sub

            If Not supCampoPreenchido(cbTipoAtividade) Then Exit Sub

            If Not FunValidaTipoReinfUgDescentralizada() Then Exit Sub


            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call sugBeginTrans()

            'Bloquear uso simultâneo
            SugBloqueiaAcessoMultiUsuario()


            ' Existence is checked again inside the transaction and after the lock, not taken from
            ' what Leave loaded. The choice between INSERT and UPDATE therefore reflects the row
            ' as it is now.
            strSQL = "SELECT TOP 1 cdAtividade FROM AtividadeFornecedor WHERE cdAtividade = " & Val(mskCdAtividadeFornecedor.Text)

            If Not supConsultaSQL(strSQL, 512, glbDataBaseCPODBC, rstRecordSet) Then Exit Sub

            If rstRecordSet.EOF Then

                strSQL = "INSERT INTO AtividadeFornecedor ("
                strSQL += "cdAtividade, "
                strSQL += "dsAtividade, "
                strSQL += "CD_TIPO_ATIVIDADE )"
                strSQL += "VALUES ("
                ' The code mask is "###", so Val gives a whole number from 0 to 999.
                strSQL += Val(mskCdAtividadeFornecedor.Text)
                strSQL += ", '" & supDuplicaAspas(txtDsAtividadeFornecedor.Text) & "',"
                ' The combo item value is the TipoAtividadeFornecedor value inserted in Form_Load.
                strSQL += fugRetornaValorCombo(cbTipoAtividade)
                strSQL += ")"

                glbServico = "Inclusão"
            Else

                strSQL = "UPDATE AtividadeFornecedor SET "
                strSQL += " dsAtividade = '" & supDuplicaAspas(txtDsAtividadeFornecedor.Text) & "',"
                strSQL += " CD_TIPO_ATIVIDADE" & " = " & fugRetornaValorCombo(cbTipoAtividade)
                strSQL += " WHERE cdAtividade = " & Val(mskCdAtividadeFornecedor.Text)

                glbServico = "Alteração"

            End If

            rstRecordSet.Close()

            If Not supExecutaSQL(strSQL, 0, glbDataBaseCPODBC) Then Exit Sub

            glbFuncao = Me.Caption
            glbServico = glbServico & ": código " & mskCdAtividadeFornecedor.Text

            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Sub

            Call sugCommitTrans()

            'Limpando form
            Call supLimpaForm(Me)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call sugRollback()
            Call sugTrataMensagensSistema(ex)
        End Try

    End Sub

    ''==================================================================================================
    ''Funçao/Subrotina: sbbButtonBar_Limpa
    ''Descrição: Limpa a tela da AtividadeFornecedor, procedimento utilizado para limpar a tela da AtividadeFornecedor.
    ''Parametros: Nenhum
    ''Retorno: Nenhum
    ''Data : segunda-feira, 23 de maio de 2005
    ''====================================================================================================
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        'Limpando o form
        Call limpa_form()
        Call supVoltaCampo(mskCdAtividadeFornecedor)

    End Sub


    ''==================================================================================================
    ''Funçao/Subrotina: Form_Load
    ''Descrição: Carrega o formulário.
    ''Parametros: Nenhum
    ''Retorno: Nenhum
    ''Data : segunda-feira, 23 de maio de 2005
    ''====================================================================================================
    Private Sub Form_Load() Handles MyBase.Load

        'Associando identificadores de Help aos objetos
        Call subPoeHelpContexIdObjetos(Me)

        'Atribui permissões de acesso aos botões
        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        'Popula cbTipoAtividade
        For Each enu As TipoAtividadeFornecedor In [Enum].GetValues(GetType(TipoAtividadeFornecedor))

            ' Each item shows the enum description and carries the enum value. The items follow
            ' the numeric order of the enum values.
            sugInsereRegistroCombo(Me.cbTipoAtividade, FuncoesGerais.FugObterDescricaoEnumerador(CType(enu, [Enum])), enu)

        Next

        'Limpando form
        Me.Tag = "#LIMPAR#"


    End Sub

    ''==================================================================================================
    ''Funçao/Subrotina: Form_Paint
    ''Descrição: Pinta o formulário.
    ''Parametros: Nenhum
    ''Retorno: Nenhum
    ''Data : segunda-feira, 23 de maio de 2005
    ''====================================================================================================
    Private Sub Form_Paint() Handles MyBase.Paint


        'Limpando form
        If Me.Tag = "#LIMPAR#" Then

            ' Tag is cleared first, so the form is cleared only on the first Paint after Load, not
            ' on every repaint.
            Me.Tag = ""

            Call supLimpaForm(Me)

            'Setando a propriedade KeyPreview em true, pois ao abrir o relatório este torna falsa
            Me.KeyPreview = True

        End If

    End Sub

    ''==================================================================================================
    ''Funçao/Subrotina: funIntegridadeFornecedor
    ''Descrição: Verifica se existe fornecedor cadastrado com a atividade informada.
    ''Parametros: parIntegridadeAtividadeFornecedor - código da atividade
    ''Retorno: True se existir fornecedor com a atividade
    ''Data : segunda-feira, 23 de maio de 2005
    ''====================================================================================================
    Private Function funIntegridadeFornecedor(ByVal parIntegridadeAtividadeFornecedor) As Boolean

        ' Rotina executada para verificar se existe o cdAtividade da tabela de AtividadeFornecedor com o codigo da tabela de Fornecedor
        funIntegridadeFornecedor = supExisteSQL(String.Format("Select cdFornecedor from Fornecedor where cdAtividade = {0}", Val(parIntegridadeAtividadeFornecedor)), 512, glbDataBaseCPODBC)


    End Function

    ''==================================================================================================
    ''Funçao/Subrotina: limpa_form
    ''Descrição: Limpa o formulário.
    ''Parametros: Nenhum
    ''Retorno: Nenhum
    ''Data : segunda-feira, 23 de maio de 2005
    ''====================================================================================================
    Private Sub limpa_form()

        'Limpando os Textbox e Combos
        mskCdAtividadeFornecedor.Text = ""
        ' The type combo is not emptied here but reset to Material below. That is the same default
        ' used for a record whose CD_TIPO_ATIVIDADE is null.
        txtDsAtividadeFornecedor.Text = ""

        'Desabilitando Botões
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        mskCdAtividadeFornecedor.Enabled = True

        'Posicionando o tipo de atividade
        SugPosicionaCombo(cbTipoAtividade, TipoAtividadeFornecedor.Material)

        ' This is reapplied after the reset, so the type stays locked for a UG descentralizada.
        SubDesabilitaTipo()
    End Sub

    ''==================================================================================================
    ''Funçao/Subrotina:mskCdAtividadeFornecedor_Leave
    ''Descrição: Verifica o codigo digitado e carrega a atividade do banco de dados.
    ''Parametros: Nenhum
    ''Retorno: Nenhum
    ''Data : segunda-feira, 23 de maio de 2005
    ''====================================================================================================
    Private Sub mskCdAtividadeFornecedor_Leave() Handles mskCdAtividadeFornecedor.Leave
        Dim rstRecordSet As DAORecordset

        If Not supValidaCampo(mskCdAtividadeFornecedor) Then Exit Sub

        If Not supCampoPreenchido(mskCdAtividadeFornecedor) Then Exit Sub

        'Habilitando botões
        sbbButtonBar.ButtonEnabled("Grava") = True

        ' The code is frozen so Grava and Exclui act on the loaded key. limpa_form enables it
        ' again.
        mskCdAtividadeFornecedor.Enabled = False

        If Not supConsultaSQL("SELECT * FROM AtividadeFornecedor WHERE cdAtividade = " & Val(mskCdAtividadeFornecedor.Text), 512, glbDataBaseCPODBC, rstRecordSet) Then Exit Sub

        If Not rstRecordSet.EOF Then

            txtDsAtividadeFornecedor.Text = rstRecordSet("dsAtividade").Value

            ' A null CD_TIPO_ATIVIDADE is shown as Material.
            SugPosicionaCombo(cbTipoAtividade, If(IsNull(rstRecordSet("CD_TIPO_ATIVIDADE").Value), TipoAtividadeFornecedor.Material, rstRecordSet("CD_TIPO_ATIVIDADE").Value))

            sbbButtonBar.ButtonEnabled("Exclui") = True

        End If

        rstRecordSet.Close()

        SubDesabilitaTipo()
    End Sub

    ''==================================================================================================
    ''Funçao/Subrotina:txtDsAtividadeFornecedor_Leave
    ''Descrição: Verifica a opção e faz um tratamento para acertar a String com a primeira Maiuscula.
    ''Parametros: Nenhum
    ''Retorno: Nenhum
    ''Data : segunda-feira, 23 de maio de 2005
    ''====================================================================================================
    Private Sub txtDsAtividadeFornecedor_Leave() Handles txtDsAtividadeFornecedor.Leave

        If Not supValidaCampo(txtDsAtividadeFornecedor) Then Exit Sub

        If Not supCampoPreenchido(txtDsAtividadeFornecedor) Then Exit Sub

        ' Only the first character of the trimmed text is upper-cased and the rest is kept. For
        ' example, "  serviços gerais " becomes "Serviços gerais".
        txtDsAtividadeFornecedor.Text = UCase(Strings.Left(Trim(txtDsAtividadeFornecedor.Text), 1)) & Mid(Trim(txtDsAtividadeFornecedor.Text), 2)

    End Sub

    Private Sub cbTipoAtividade_Leave(sender As Object, e As EventArgs) Handles cbTipoAtividade.Leave

        If Not supValidaCampo(cbTipoAtividade) Then Exit Sub

        If Not supCampoPreenchido(cbTipoAtividade) Then Exit Sub

    End Sub


    Private Sub SubDesabilitaTipo()
        ' When idFormaContabilizacao is UGDescentralizada, the type cannot be changed by the user.
        Me.cbTipoAtividade.Enabled = Not (glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.UGDescentralizada)
    End Sub

    Private Function FunValidaTipoReinfUgDescentralizada() As Boolean
        ' The type is read from the combo. For a UG descentralizada the combo is disabled, so this
        ' is the type loaded from the record, or Material for a code not found.
        Dim TP As TipoAtividadeFornecedor = CType(fugRetornaValorCombo(cbTipoAtividade), TipoAtividadeFornecedor)
        If glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.UGDescentralizada Then
            If TP = TipoAtividadeFornecedor.Servicos OrElse TP = TipoAtividadeFornecedor.Obras Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido alterar/excluir atividade utilizada no Reinf pela UG descentralizada.")
            End If
        End If
        ' Every path that returns here returns True. The callers stop only if
        ' sugRepassaMensagemExcecao leaves this function by an exception.
        Return True
    End Function
End Class
