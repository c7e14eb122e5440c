' Drives a screen for government action types, moving Id, Codigo and Descricao between the view
' and TipoAcaoGovernoDAO. Construtor must be called with the view before any method that reads or
' writes it. Save and delete each run inside a database transaction and write an audit log entry.
' They commit only when both the DAO call and the log succeed, and otherwise roll back and return
' a message. Lookup uses a shared table-search routine configured through global variables. An Id
' of 0 marks a record not yet stored.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Public Class TipoAcaoGovernoPresenter

    Private glfView As ITipoAcaoGovernoView
    Private glfTipoAcaoGovernoDAO As TipoAcaoGovernoDAO

    Public Sub New()
        glfTipoAcaoGovernoDAO = New TipoAcaoGovernoDAO()
    End Sub

    Public Sub Construtor(ByVal view As ITipoAcaoGovernoView)
        glfView = view
    End Sub

    Public Sub ObterProximaNumeracao()
        glfView.Codigo = glfTipoAcaoGovernoDAO.ObterProximaNumeracao()
    End Sub

    ''' <summary>
    ''' Looks up the code typed in the view. A returned ID above zero counts as found and fills the
    ''' view. Otherwise the form is reset to a new record with the next number from the DAO.
    ''' </summary>
    Public Sub ObterTipoAcaoPorCodigo()
        Dim vdtoTipoAcaoGoverno As New TipoAcaoGovernoDTO
        vdtoTipoAcaoGoverno = glfTipoAcaoGovernoDAO.ObterTipoAcaoPorCodigo(glfView.Codigo)
        If vdtoTipoAcaoGoverno.ID > 0 Then
            glfView.Id = vdtoTipoAcaoGoverno.ID
            glfView.Codigo = vdtoTipoAcaoGoverno.CODIGO
            glfView.Descricao = vdtoTipoAcaoGoverno.DESCRICAO
        Else
            Limpar()
        End If
    End Sub

    Public Function SalvarTipoAcao(ByRef parMensagemErro As String) As Boolean
        Dim vTipoAcaoIncluir As Boolean

        ' Any runtime error from here on jumps to TRATAR_ERRO and rolls back. This includes a
        ' CShort overflow when the view's Id or Codigo fall outside the Short range, for example
        ' 40000.
        On Error GoTo TRATAR_ERRO
        'iniciando transacao
        Call sugBeginTrans()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Dim vdtoTipoAcao As New TipoAcaoGovernoDTO

        vdtoTipoAcao.ID = CShort(glfView.Id)
        vdtoTipoAcao.CODIGO = CShort(glfView.Codigo)
        vdtoTipoAcao.DESCRICAO = glfView.Descricao

        ' Captured before the write, so the audit text reads as an inclusion whenever the view's
        ' Id was 0, whatever ID the DAO leaves on the DTO afterwards.
        vTipoAcaoIncluir = (glfView.Id = 0)
        If glfTipoAcaoGovernoDAO.GravaTipoAcao(vdtoTipoAcao) Then
            'gravando logs de auditoria
            glbFuncao = "Cadastro de Tipo de Ação de Governo"
            glbServico = If(vTipoAcaoIncluir, "Inclusão", "Alteração") & ": Código " & vdtoTipoAcao.CODIGO & " - Descrição:" & vdtoTipoAcao.DESCRICAO

            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                Call sugCommitTrans()

                ' Copies the DTO's ID back to the view after the commit. If the DAO assigned an ID
                ' on insert, the next save of this record is therefore logged as an alteration.
                glfView.Id = vdtoTipoAcao.ID

                SalvarTipoAcao = True
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                Exit Function
            End If
        End If

' Reached both by a raised error and by falling through when GravaTipoAcao or funIncluiLog returns
' False. The function then returns False with a generic message.
TRATAR_ERRO:
        Call sugRollback()
        parMensagemErro = "Não foi possível gravar as alterações."
    End Function

    Public Function ConsultaTipoAcao(ByRef parCodigo As Short) As Boolean
        Dim vSqlConsult As String

        ConsultaTipoAcao = False

        ' These globals configure supConsultaTabela2: connection, window title, table, search
        ' fields, returned column, column headers and column widths.
        glbNomeDatabase = ""
        glbConnect = glbDataBasePAODBC.Connect

        glbTituloConsulta = "Tipo de Ação de Governo"
        glbNomeTabela = "TIPO_ACAO_GOVERNO"
        glbCampo = "@CODIGO DESCRICAO"
        glbRetorno = "CODIGO"
        glbNomeColunas = "[Código] [Descrição]"

        glbTamanhoColunas = "8 30"
        vSqlConsult = ""
        vSqlConsult = vSqlConsult & " SELECT ID"
        vSqlConsult = vSqlConsult & "       ,CODIGO"
        vSqlConsult = vSqlConsult & "       ,DESCRICAO"
        vSqlConsult = vSqlConsult & " FROM TIPO_ACAO_GOVERNO "
        vSqlConsult = vSqlConsult & " ORDER BY CODIGO"

        Call supConsultaTabela2("SOMENTEPADRAO", vSqlConsult, 0, Nothing)

        ' supConsultaTabela2 leaves the chosen CODIGO in glbItemSelect. Resetting it to Null
        ' afterwards keeps a later cancelled search from reusing this selection.
        If IsNull(glbItemSelect) = False Then
            parCodigo = CShort(glbItemSelect)

            ConsultaTipoAcao = True

            glbItemSelect = CType(VBLibrary.VB6VariantMethods.Null6, VBLibrary.VB6Variant)
        End If
    End Function

    Public Function ExcluirTipoAcao(ByRef parMensagemErro As String) As Boolean
        'iniciando transacao
        Call sugBeginTrans()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' PodeExcluir runs inside the transaction and may set the message. When it refuses, no
        ' delete is attempted and control falls through to the rollback.
        If PodeExcluir(parMensagemErro) Then
            If glfTipoAcaoGovernoDAO.ExcluirTipoAcao(glfView.Id) Then
                'gravando logs de auditoria
                glbFuncao = "Cadastro de Tipo de Ação de Governo"
                glbServico = "Exclusão: Código " & glfView.Codigo & " - Descrição:" & glfView.Descricao

                If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                    Call sugCommitTrans()

                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                    ' Id 0 marks the view as holding no stored record, so PodeExcluir refuses
                    ' another delete until a record is loaded.
                    glfView.Id = 0
                    ExcluirTipoAcao = True
                    Exit Function
                End If
            End If
        End If

        ExcluirTipoAcao = False
        Call sugRollback()

        ' Keeps a reason already set by PodeExcluir and adds the generic one only when none was
        ' given.
        If parMensagemErro = "" Then
            parMensagemErro = "Não foi possível excluir o tipo de ação."
        End If
    End Function

    ''' <summary>
    ''' Resets the view to an unsaved record: Id 0, the DAO's next code and an empty description.
    ''' </summary>
    Public Sub NovoTipoAcao()
        glfView.Id = 0
        ObterProximaNumeracao()
        glfView.Descricao = ""
    End Sub

    Public Sub Limpar()
        NovoTipoAcao()
    End Sub

    ''' <summary>
    ''' Refuses when no record is loaded (Id 0) or when the DAO reports the type in use by a project
    ''' activity. Each case sets its own message.
    ''' </summary>
    Public Function PodeExcluir(ByRef parMensagem As String) As Boolean
        PodeExcluir = False

        If glfView.Id = 0 Then
            parMensagem = "É necessário selecionar um Tipo de Ação de Governo."
        ElseIf glfTipoAcaoGovernoDAO.ExisteTipoAcaoRelacionadoComProjetoAtividade(glfView.Id) Then
            parMensagem = "Não é possível excluir o Tipo de Ação pois o mesmo está sendo usado em uma Ação de Governo."
        Else
            PodeExcluir = True
        End If
    End Function
End Class
