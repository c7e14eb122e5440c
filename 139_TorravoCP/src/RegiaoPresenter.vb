' Drives a region maintenance screen by moving the fields of an IRegiaoView between that view, a
' RegiaoDAO and direct SQL on the global PAODBC database. Construtor must be called with the view
' before any other method, since nearly every method reads or writes glfView. Loading fills the
' view's scalar fields first and then its neighborhood list, which is queried by the view's Id.
' Saving picks insert or update by Id and wraps the DAO work in a global transaction, reporting
' through a ByRef message. Deletion is refused while the DAO finds the region used by a projeto
' atividade.
Imports SULibrary
Imports VBLibrary

Public Class RegiaoPresenter

    ''' <summary>
    ''' Assigned only by Construtor; until then it is Nothing and every method that touches the view
    ''' fails.
    ''' </summary>
    Private glfView As Torravo.CP.IRegiaoView
    Private glfRegiaoDAO As RegiaoDAO

    Public Sub New()
        glfRegiaoDAO = New RegiaoDAO
    End Sub

    Public Sub Construtor(ByVal view As IRegiaoView)
        glfView = view
    End Sub

    ''' <summary>
    ''' Opens the shared table lookup over every vigência of the given region code and returns the
    ''' VIGENCIA of the chosen row. The lookup is configured entirely through globals set before
    ''' sugConsultaTabela runs; glbCampo, glbNomeColunas and glbTamanhoColunas each list four
    ''' entries in the same order (Código, Vigência, Nome, Situação).
    ''' </summary>
    Public Function ConsultarVigenciaPorCodigoRegiao(ByVal parCodigo As Integer) As Date
        Dim sql As String = ""
        glbNomeDatabase = ""
        glbConnect = glbDataBasePAODBC.Connect
        glbTituloConsulta = "Vigências"
        glbNomeTabela = "REGIAO"
        glbCampo = "CODIGO @VIGENCIA NOME SITUACAO"
        glbRetorno = "VIGENCIA"
        glbNomeColunas = "[Código] [Vigência] [Nome] [Situação]"
        glbTamanhoColunas = "8 15 25 10"

        sql = sql & " SELECT ID"
        sql = sql & "       ,CODIGO"
        sql = sql & "       ,VIGENCIA"
        sql = sql & "       ,NOME"
        ' SITUACAO 1 is shown as Ativada; any other value, NULL included, falls to the ELSE and is
        ' shown as Desativada.
        sql = sql & "       ,CASE"
        sql = sql & "        WHEN SITUACAO = 1"
        sql = sql & "           THEN 'Ativada'"
        sql = sql & "           ELSE 'Desativada'"
        sql = sql & "        END As SITUACAO"

        sql = sql & " FROM REGIAO"
        sql = sql & " WHERE CODIGO = " & parCodigo
        sql = sql & " ORDER BY VIGENCIA"

        glbSQL = sql

        sugConsultaTabela(glbSQL)

        ' When nothing was selected, the result falls back to 1 January of glbExercicio, the same
        ' default NovaRegiao gives a new region.
        If IsNull(glbItemSelect) Then
            glbItemSelect = "01/01/" & glbExercicio
        End If

        Return glbItemSelect

    End Function

    ''' <summary>
    ''' Counts REGIAO rows with the view's Codigo across all of its vigências; the value is narrowed
    ''' to Short on return.
    ''' </summary>
    Public Function CountRegiaoPorCodigo() As Short
        Dim sql As String = ""

        sql = sql & "SELECT COUNT(*) AS COUNT FROM REGIAO WHERE CODIGO = " & glfView.Codigo

        CountRegiaoPorCodigo = supValorSQL(sql, 512, glbDataBasePAODBC, "COUNT", 0)

    End Function
    ''' <summary>
    ''' Looks up the region by the view's code and vigência through the DAO; an Id of 0 or less in
    ''' the result means no match, and the view is then reset to a fresh region with a new code.
    ''' </summary>
    Public Sub ObterRegiaoPorCodigoEVigencia()
        Dim mdtRegiao As Torravo.CP.Regiao

        mdtRegiao = glfRegiaoDAO.ObterRegiaoPorCodigoEVigencia(glfView.Codigo, glfView.DataVigencia)

        If mdtRegiao.Id > 0 Then
            glfView.Id = mdtRegiao.Id
            glfView.Codigo = mdtRegiao.Codigo
            glfView.DataVigencia = mdtRegiao.DataVigencia
            glfView.Nome = mdtRegiao.Nome
            glfView.Descricao = mdtRegiao.Descricao
            glfView.Situacao = mdtRegiao.Situacao
            glfView.IdMunicipio = mdtRegiao.IdMunicipio
            ' Must come after Id is assigned above, because ObterBairrosPorRegiao filters by
            ' glfView.Id.
            glfView.ListaBairros = ObterBairrosPorRegiao()
        Else
            Limpar()
        End If
    End Sub

    ''' <summary>
    ''' True when at least one row has the view's code and vigência; if supConsultaSQL reports
    ''' failure the function result stays False.
    ''' </summary>
    Public Function ExisteRegiaoPorCodigoEVigencia() As Boolean
        Dim sql As String = ""
        Dim rs As DAORecordset

        sql = sql & " SELECT TOP 1 1 FROM REGIAO"
        sql = sql & " WHERE CODIGO = " & glfView.Codigo
        sql = sql & "   AND VIGENCIA = " & funSQLAjustaData(glfView.DataVigencia)

        If supConsultaSQL(sql, 0, glbDataBasePAODBC, rs) Then
            ExisteRegiaoPorCodigoEVigencia = Not (rs.EOF)
        End If
    End Function

    ''' <summary>
    ''' Fills the view from the first row returned for the code, whatever its vigência. With no row
    ''' the view is reset by NovaRegiao; if the query fails the view is left as it was.
    ''' </summary>
    Public Sub ObterRegiaoPorCodigo()
        Dim sql As String = ""
        Dim rs As DAORecordset

        sql = sql & " SELECT * FROM REGIAO"
        sql = sql & " WHERE CODIGO = " & glfView.Codigo

        If supConsultaSQL(sql, 0, glbDataBasePAODBC, rs) Then
            If Not rs.EOF Then
                glfView.Id = rs("Id").Value
                glfView.Codigo = rs("Codigo").Value
                glfView.DataVigencia = rs("VIGENCIA").Value
                glfView.Nome = rs("Nome").Value.ToString
                glfView.Descricao = rs("Descricao").Value.ToString
                glfView.Situacao = rs("Situacao").Value
                glfView.IdMunicipio = rs("ID_PPAMUNICIPIOIBGE").Value
                ' Called after Id is set so the neighborhood query uses the loaded region.
                glfView.ListaBairros = ObterBairrosPorRegiao()
            Else
                NovaRegiao()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Joins the region's REGIAO_BAIRRO links to PPABAIRRO for the view's Id. Each row carries the
    ''' PPABAIRRO columns plus the link row's own ID as ID_REGIAO_BAIRRO; AtualizarRegiao reads
    ''' ID_REGIAO_BAIRRO and cdBairro from this list.
    ''' </summary>
    Public Function ObterBairrosPorRegiao() As clsContainer
        Dim mSql As String = ""
        Dim mdtBairros As New clsContainer

        mSql = ""
        mSql &= " SELECT B.*, "
        mSql &= " RB.ID AS ID_REGIAO_BAIRRO "
        mSql &= " FROM REGIAO_BAIRRO RB"
        mSql &= " INNER JOIN PPABAIRRO B ON B.cdBairro = RB.ID_BAIRRO"
        mSql &= " WHERE RB.ID_REGIAO = " & glfView.Id

        mdtBairros.LoadFromSQL(mSql, glbDataBasePAODBC, 0, False)

        Return mdtBairros

    End Function

    Public Sub ObterProximoCodigo()
        Dim msql As String

        ' COALESCE turns an empty table into 0, so the first code is 1; with a highest code of 7
        ' the view gets 8.
        msql = "SELECT COALESCE(MAX(CODIGO),0) AS CODIGO FROM REGIAO"
        glfView.Codigo = CInt(supValorSQL(msql, 512, glbDataBasePAODBC, "CODIGO", 0)) + 1
    End Sub

    ''' <summary>
    ''' Updates when the view already has an Id, inserts otherwise. On either failure the result
    ''' stays False and the reason is left in parMensagem.
    ''' </summary>
    Public Function SalvarRegiao(ByRef parMensagem As String) As Boolean
        If glfView.Id > 0 Then
            If Not AtualizarRegiao(parMensagem) Then
                Exit Function
            End If
        Else
            If Not CriarNovaRegiao(parMensagem) Then
                Exit Function
            End If
        End If
        SalvarRegiao = True
    End Function

    Public Sub ExcluirRegiao()
        If glfView.Id = 0 Then
            supSMsgBox("É necessário selecionar uma região.", vbInformation)
            Exit Sub
        End If

        If Not PodeExcluir() Then
            supSMsgBox("Exclusão não permitida. A região está vinculada a uma Ação do Governo.", vbExclamation)
            Exit Sub
        End If

        ' The DAO delete runs in a global transaction; on failure it is rolled back only if still
        ' open, and an error is shown only when Err holds a positive number.
        sugBeginTrans()

        If glfRegiaoDAO.ExcluirRegiao(glfView.Id) Then
            sugCommitTrans()
            supSMsgBox("Região excluída com sucesso.", vbInformation)
        Else
            If glbInTransacao Then sugRollback()
            If Err.Number > 0 Then
                supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies every view field, the neighborhood list included, into a new Regiao and inserts it
    ''' inside a transaction; the result stays False on failure.
    ''' </summary>
    Private Function CriarNovaRegiao(ByRef parMensagemRetorno As String) As Boolean
        Dim mdtRegiao As New Torravo.CP.Regiao

        mdtRegiao.Id = glfView.Id
        mdtRegiao.Codigo = glfView.Codigo
        mdtRegiao.DataVigencia = glfView.DataVigencia
        mdtRegiao.Nome = glfView.Nome
        mdtRegiao.Descricao = glfView.Descricao
        mdtRegiao.Situacao = glfView.Situacao
        mdtRegiao.IdMunicipio = glfView.IdMunicipio
        mdtRegiao.ListaBairros = glfView.ListaBairros

        sugBeginTrans()

        If glfRegiaoDAO.Criar(mdtRegiao) Then
            ' Writing the generated Id back makes a later SalvarRegiao on the same screen take the
            ' update path instead of inserting again.
            glfView.Id = mdtRegiao.Id
            sugCommitTrans()

            parMensagemRetorno = "Região cadastrada com sucesso."

            Return True
        Else
            If glbInTransacao Then sugRollback()

            parMensagemRetorno = "Não foi possível cadastrar a região."

        End If
    End Function

    ''' <summary>
    ''' Updates the region row, then rebuilds its neighborhood links: every REGIAO_BAIRRO row of the
    ''' region is deleted and one is inserted per ListaBairros row. A row is not inserted when the
    ''' DAO reports its ID_REGIAO_BAIRRO as related to a projeto atividade. A False from Editar
    ''' falls through past End If to Erro, like every other failing step, which rolls back and sets
    ''' the failure message.
    ''' </summary>
    Private Function AtualizarRegiao(ByRef parMensagemRetorno As String) As Boolean
        Dim mdtRegiao As New Torravo.CP.Regiao

        mdtRegiao.Id = glfView.Id
        mdtRegiao.Codigo = glfView.Codigo
        mdtRegiao.DataVigencia = glfView.DataVigencia
        mdtRegiao.Nome = glfView.Nome
        mdtRegiao.Descricao = glfView.Descricao
        mdtRegiao.Situacao = glfView.Situacao
        mdtRegiao.IdMunicipio = glfView.IdMunicipio
        mdtRegiao.ListaBairros = glfView.ListaBairros

        sugBeginTrans()

        If glfRegiaoDAO.Editar(mdtRegiao) Then
            If glfRegiaoDAO.ExcluirRegiaoBairros(mdtRegiao.Id) Then

                ' Starts from the first neighborhood wherever the container's cursor was left.
                mdtRegiao.ListaBairros.MoveFirst()

                While Not mdtRegiao.ListaBairros.EOF

                    If Not glfRegiaoDAO.ExisteRegiaoRelacionadoComProjetoAtividade(mdtRegiao.ListaBairros.FieldByName("ID_REGIAO_BAIRRO").AsInteger) Then
                        If Not glfRegiaoDAO.CriarRegiaoBairroPorID(mdtRegiao.Id, mdtRegiao.ListaBairros.FieldByName("cdBairro").AsInteger) Then
                            GoTo Erro
                        End If
                    End If

                    mdtRegiao.ListaBairros.MoveNext()
                End While
            Else
                GoTo Erro
            End If

            sugCommitTrans()

            parMensagemRetorno = "Região alterada com sucesso."

            Return True

        End If

Erro:
        If glbInTransacao Then sugRollback()

        parMensagemRetorno = "Não foi possível alterar a região."

    End Function

    ''' <summary>
    ''' Prepares the view for a new vigência of the same region: Codigo and DataVigencia are kept,
    ''' Id goes to 0 so the next save inserts, and the other fields get defaults.
    ''' </summary>
    Public Sub NovaVigencia()
        Dim mBairros As New clsContainer
        Dim mobjMunicipioServico As GARMETIX.Financeira.Aplicacao.IMunicipioServico = New GARMETIX.Financeira.Aplicacao.MunicipioServico(False)
        With glfView
            .Id = 0
            .Nome = ""
            .Descricao = ""
            .Situacao = 1
            .IdMunicipio = 0

            ' The municipality Id is looked up only when a full IBGE municipality code is
            ' configured; otherwise it stays at the 0 set above.
            If glbParametroDTO.cdMunicipioIBGECompleto > 0 Then
                .IdMunicipio = mobjMunicipioServico.ObterCodigo(glbParametroDTO.cdMunicipioIBGECompleto, glbDataBasePAODBC).ID
            End If

            ' The empty neighborhood list is given the ID, cdBairro and nmBairro fields so rows
            ' can be added before anything is loaded.
            mBairros.AddField("ID", CType(4, enuContainerDataType))
            mBairros.AddField("cdBairro", CType(4, enuContainerDataType))
            mBairros.AddField("nmBairro", CType(5, enuContainerDataType))
            .ListaBairros = mBairros


        End With

    End Sub

    ''' <summary>
    ''' Sets the view up for a brand-new region: next free code, vigência on 1 January of
    ''' glbExercicio, Situacao 1, empty texts and an empty neighborhood list. Unlike NovaVigencia,
    ''' IdMunicipio keeps its previous value when no IBGE code is configured.
    ''' </summary>
    Public Sub NovaRegiao()
        Dim mBairros As New clsContainer
        Dim mobjMunicipioServico As GARMETIX.Financeira.Aplicacao.IMunicipioServico = New GARMETIX.Financeira.Aplicacao.MunicipioServico(False)

        With glfView
            .Id = 0
            ObterProximoCodigo()
            .DataVigencia = "01/01/" & glbExercicio
            .Nome = ""
            .Descricao = ""
            .Situacao = 1

            If glbParametroDTO.cdMunicipioIBGECompleto > 0 Then
                .IdMunicipio = mobjMunicipioServico.ObterCodigo(glbParametroDTO.cdMunicipioIBGECompleto, glbDataBasePAODBC).ID
            End If

            mBairros.AddField("ID", CType(4, enuContainerDataType))
            mBairros.AddField("cdBairro", CType(4, enuContainerDataType))
            mBairros.AddField("nmBairro", CType(5, enuContainerDataType))
            .ListaBairros = mBairros

        End With

    End Sub

    ''' <summary>
    ''' Clearing is the same as starting a new region, so it also fetches a new code from the
    ''' database.
    ''' </summary>
    Public Sub Limpar(Optional parLimparCamposChave As Boolean = True)
        NovaRegiao()
    End Sub

    ''' <summary>
    ''' Deletion is allowed only when the DAO finds no projeto atividade using the current region.
    ''' </summary>
    Public Function PodeExcluir() As Boolean
        Return Not (glfRegiaoDAO.ExisteRegiaoEmProjetoAtividade(glfView.Id))
    End Function

    ''' <summary>
    ''' The same check for a single neighborhood within the current region.
    ''' </summary>
    Public Function PodeExcluirBairro(ByVal parBairroID As Integer) As Boolean
        Return Not (glfRegiaoDAO.ExisteBairroRelacionadoComProjetoAtividade(glfView.Id, parBairroID))
    End Function

End Class
