Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao
Partial Public Class frmTipoContaCorrente
    Inherits SUForm

    Dim locInclusao As Boolean 'Indica se é inclusão de um novo registro

    Private Sub mskcdBanco_ButtonClick() Handles mskcdBanco.ButtonClick

        'Função : Mostrar os bancos cadastrados
        'Retorno: Nenhum
        'Parâmetos: Nenhum
        'Funções chamadas: funConsultaBanco

        mskcdBanco.Text = funConsultaBanco()

        'simula um TAB se selecionar o help
        If mskcdBanco.Text <> "" Then
            ' Moving focus off the field fires Leave, which validates the chosen bank.
            modRotinas.SendKeys("{TAB}", False) 'chama o TAB
        End If

    End Sub

    Private Sub mskcdBanco_Leave() Handles mskcdBanco.Leave

        'Função	 : Validar o cadastro do Banco
        'Retorno : Nenhum
        'Parâmetros: Nenhum
        'Funções chamadas: supValidacampo, funProcuraBanco

        'Verifica se o campo foi informado
        If modSULIB.supValidaCampo(mskcdBanco) Then

            If modSULIB.supCampoPreenchido(mskcdBanco) Then

                mskcdBanco.Description = funProcuraBanco(Val(mskcdBanco.Text))

                ' An empty name means the bank was not found or is inactive, as funProcuraBanco
                ' returns "" in both cases.
                If mskcdBanco.Description = "" Then

                    supSMsgBox("Banco não cadastrado!", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskcdBanco)
                    Exit Sub

                End If

                ' The bank is locked once accepted. Only Limpa enables it again.
                mskcdBanco.Enabled = False

            End If

        End If

    End Sub

    Private Function funIntegridade_TipoContaCorrente(ByVal pnmTabela As String, ByVal pcdBanco As Short, ByVal pcdTipoContaCorrente As Short) As Short

        'Função	 : Verifica se existe conta cadastrado para cod do Banco

        funIntegridade_TipoContaCorrente = 0

        glbSQL = "SELECT 1 " & _
        "FROM " & pnmTabela & " WHERE cdBanco= " & pcdBanco & _
        " AND cdTipoContaCorrente = " & pcdTipoContaCorrente

        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supOpenSnapshot, glbPlataforma) = True Then

            ' Any matching row marks the type as in use.
            If glbSnapShot.RecordCount > 0 Then funIntegridade_TipoContaCorrente = True
            glbSnapShot.Close()

        End If

    End Function

    Private Sub Form_Load() Handles Me.Load

        'Função	 :Carregar um novo formulario.
        'Parâmetros: Nenhum

        'Poe helpcontextid
        subPoeHelpContexIdObjetos(Me)

        'Esta funçao permite verificar os botoes que o usuario pode utilizar
        'de acordo com o seu login e senha
        supAtribuiPermissaoBotoes(Me)

        'Centraliza o form
        supCentralizaForm(Me)

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        Me.Tag = ""

        ' Starts the form with empty fields and focus on the bank.
        sbbButtonBar_Limpa()

    End Sub

    Private Sub mskcdTipoContaCorrente_ButtonClick() Handles mskcdTipoContaCorrente.ButtonClick

        'Função	 : Mostrar as Contas
        'Parâmetros: Nenhum
        'Funções chamadas: funConsultaTabela

        If supCampoPreenchido(mskcdBanco) Then
            ' Restricts the lookup list to types of the chosen bank.
            glbWhere = "cdBancoBacen = " & Val(mskcdBanco.Text)
            funConsultaTabela("TipoContaCorrente", True)
            If CBool(glbItemSelect <> "") Then
                mskcdTipoContaCorrente.Text = glbItemSelect
                ' Cleared so a later lookup does not reuse this selection.
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If

    End Sub

    Private Sub mskcdTipoContaCorrente_Enter() Handles mskcdTipoContaCorrente.Enter

        'Função	 : Sugerir próximo código para inclusão
        'Parâmetros: Nenhum

        If Val(mskcdBanco.Text) = 0 Then
            Exit Sub
        End If

        ' The next code is suggested only when the field is empty. For example, if the bank's
        ' highest code is 7, the suggestion is 8. A bank with no types yet gets 1, because MAX
        ' returns Null.
        If (mskcdTipoContaCorrente.Text = vbNullString) Then 'Se a caixa estiver vasia...

            glbSQL = "SELECT MAX(cdTipoContaCorrente) AS Ultimo FROM TipoContaCorrente "
            glbSQL = glbSQL & "WHERE cdBancoBacen = " & Val(mskcdBanco.Text)

            If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supOpenSnapshot, glbPlataforma) = True Then

                If glbSnapShot.EOF Then
                    mskcdTipoContaCorrente.Text = "1"
                Else

                    If IsNull(glbSnapShot!Ultimo.Value) Then
                        mskcdTipoContaCorrente.Text = "1"
                    Else
                        'Se a tabela estiver preenchida..
                        mskcdTipoContaCorrente.Text = glbSnapShot!Ultimo.Value + 1
                    End If

                End If

                glbSnapShot.Close()

            End If

        End If

    End Sub

    Private Sub mskcdTipoContaCorrente_Leave() Handles mskcdTipoContaCorrente.Leave

        'Função	 : Verificar se a Conta já existe
        'Parâmetros: Nenhum

        Dim rs As DAORecordset 'Variavel local que armazena o valor do banco de dados

        If mskcdBanco.Text = vbNullString Then
            Exit Sub
        End If

        If supValidaCampo(mskcdTipoContaCorrente) Then

            If supCampoPreenchido(mskcdTipoContaCorrente) Then
                'Habilita inclusão
                locInclusao = True
                sbbButtonBar.ButtonEnabled("Grava") = True

                'Verifica se já existe
                glbSQL = "SELECT * FROM TipoContaCorrente WHERE cdBancoBacen = " & Val(mskcdBanco.Text) & " AND cdTipoContaCorrente = " & Val(mskcdTipoContaCorrente.Text)

                If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supOpenSnapshot, glbPlataforma, rs) = True Then

                    If Not rs.EOF And rs.RecordCount <> 0 Then

                        sbbButtonBar.ButtonEnabled("Exclui") = True

                        txtdsTipoContaCorrente.Text = rs.Fields("dsTipoContaCorrente").Value

                        locInclusao = False 'Trata campo como alteração

                    End If

                    rs.Close()
                    ' The code stays locked until a save or Limpa enables it again, so the loaded
                    ' row cannot be swapped for another.
                    mskcdTipoContaCorrente.Enabled = False

                End If

            End If

        End If

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        'Função	 : Excluir dados da TipoContaCorrente
        'Parâmetros: Nenhum

        On Error GoTo funerro

        'Não permite excluir caso exista conta do tipo
        If funIntegridade_TipoContaCorrente("ContaCorrenteFornecedor", Val(mskcdBanco.Text), Val(mskcdTipoContaCorrente.Text)) = True Then

            supSMsgBox("Existe conta corrente cadastrada para este tipo." & vbCrLf & _
                          "Exclusão não permitida!", vbExclamation + vbOKOnly)
            supLimpaForm(Me)
            Exit Sub

        End If

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If


        'Inicia uma nova transação com o banco de dados
        sugBeginTrans() 'Começando uma transação com o banco de dados

        ' Called after the transaction begins and before the delete.
        SugBloqueiaAcessoMultiUsuario()

        glbSQL = "DELETE FROM TipoContaCorrente WHERE cdBancoBacen = " & Val(mskcdBanco.Text) & " AND cdTipoContaCorrente = " & Val(mskcdTipoContaCorrente.Text)

        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supOpenRecordSet, glbPlataforma) = True Then

            glbFuncao = MyBase.Caption
            glbServico = "Exclusão: Código " & mskcdTipoContaCorrente.Text

            'Inclui registro em log
            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then

                sugCommitTrans() 'Efetivando as alterações no banco de dados.

                supLimpaForm(Me)
                Exit Sub

            End If

        End If

' Also reached by falling through when the delete or the log fails, not only on errors.
funerro:

        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me)

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        'Função	 : Gravar dados na TipoContaCorrente
        'Parâmetros: Nenhum

        Dim rs As DAORecordset      'Variavel local que armazena o valor do banco de dados
        ' Set only when the typed code had to be bumped, so the user can be shown the code that
        ' was actually saved.
        Dim Inclusao As Short       'Verifica se foi feita a inclusão

        On Error GoTo funerro

        'Verifica se pode submeter o formulario
        If Not supCampoPreenchido(txtdsTipoContaCorrente) Then
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Inicia uma nova transação com o banco de dados
        sugBeginTrans() 'Começando uma transação com o banco de dados
        ' Called after the transaction begins and before the existence check, so the check and the
        ' write share that transaction.
        SugBloqueiaAcessoMultiUsuario()

        Inclusao = False

        ' Retry point for the code bump below. The loop runs inside the open transaction.
        GetLeiauteNovamente:

        'Verifica se o codigo já existe
        glbSQL = "SELECT * FROM TipoContaCorrente WHERE cdBancoBacen = " & Val(mskcdBanco.Text) & _
              " AND cdTipoContaCorrente = " & Val(mskcdTipoContaCorrente.Text)

        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supOpenSnapshot, glbPlataforma, rs) = True Then

            ' A new code that another user has already saved is bumped by one and checked again.
            ' For example, if 5 is taken, 6 is tried, and so on until a free code is found.
            If locInclusao And Not rs.EOF Then
                mskcdTipoContaCorrente.Text = Val(mskcdTipoContaCorrente.Text) + 1
                Inclusao = True
                GoTo GetLeiauteNovamente
            End If

        Else
            Exit Sub
        End If

        ' Rows exist here only when editing an existing type, because an inclusion that hits a
        ' taken code loops above. So EOF means insert and a found row means update.
        If rs.EOF Then

            'Insere registro
            glbServico = "Inclusão"

            glbSQL = "INSERT INTO TipoContaCorrente ("
            glbSQL = glbSQL & "cdBancoBacen, "
            glbSQL = glbSQL & "cdTipoContaCorrente, "
            glbSQL = glbSQL & "dsTipoContaCorrente) "

            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & Val(mskcdBanco.Text)

            glbSQL = glbSQL & ", " & Val(mskcdTipoContaCorrente.Text)

            ' The description is enclosed in double quotes in the SQL, so it goes through
            ' supDuplicaAspas first.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdsTipoContaCorrente.Text) & """"

            glbSQL = glbSQL & ")"

        Else

            'Atualiza  registro
            glbServico = "Alteração"

            glbSQL = "UPDATE TipoContaCorrente SET "

            glbSQL = glbSQL & "dsTipoContaCorrente = """ & supDuplicaAspas(txtdsTipoContaCorrente.Text) & """"

            glbSQL = glbSQL & " WHERE cdBancoBacen = " & Val(mskcdBanco.Text) & " AND cdTipoContaCorrente = " & Val(mskcdTipoContaCorrente.Text)

        End If

        rs.Close()

        'Armazena registro
        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supOpenRecordSet, glbPlataforma) = True Then

            glbFuncao = MyBase.Caption
            glbServico = glbServico & ": Código " & mskcdTipoContaCorrente.Text

            'Inclui registro em log
            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then

                supViabilizaBackup()

                sugCommitTrans() 'Efetivando as alterações no banco de dados.

                If Inclusao Then

                    supSMsgBox("Inclusão do Tipo de Leiaute com código " & mskcdTipoContaCorrente.Text & "!", vbInformation + vbOKOnly)

                End If

                ' The bank stays filled and locked, so another type for the same bank can be
                ' entered next.
                mskcdTipoContaCorrente.Enabled = True

                mskcdTipoContaCorrente.Text = ""
                txtdsTipoContaCorrente.Text = ""
                supVoltaCampo(mskcdTipoContaCorrente)

                sbbButtonBar.ButtonEnabled("Grava") = False
                sbbButtonBar.ButtonEnabled("Exclui") = False

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

        End If

' Also reached by falling through when the write or the log fails.
funerro:

        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        'Função	 : Limpar os controles do form
        'Parâmetros: Nenhum

        mskcdBanco.Text = vbNullString
        mskcdTipoContaCorrente.Text = vbNullString

        txtdsTipoContaCorrente.Text = vbNullString

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        mskcdBanco.Enabled = True
        mskcdTipoContaCorrente.Enabled = True

        subVoltaCampo(mskcdBanco)

    End Sub

    Private Function funConsultaBanco() As String

        Dim banco = CType(New BancoServico(False), IBancoServico).Consultar(True, glbDataBasePAODBC)

        If banco IsNot Nothing Then

            Return CStr(banco.CodigoBacen)

        End If

        Return ""

    End Function

    Private Function funProcuraBanco(parBanco As Int16) As String

        Dim resul As String = ""

        Dim banco = CType(New BancoServico(False), IBancoServico).ObterPorCodigo(parBanco, glbDataBasePAODBC)

        If banco IsNot Nothing Then

            ' Inactive banks return "" and are handled like unregistered ones.
            If banco.Ativo Then

                resul = banco.NomeReduzido

            End If

        End If

        Return resul

    End Function


End Class
