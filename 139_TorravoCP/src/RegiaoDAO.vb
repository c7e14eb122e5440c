' Persists Regiao objects in table REGIAO and their neighbourhood links in REGIAO_BAIRRO, and
' answers questions about links that REGIAO_BAIRRO_PROJETOATIVIDADE references. Inserts and
' updates go through two clsContainerDB objects: New binds them to their tables and key columns,
' and each call then sets Servico, fills fields and runs Executar. Deletes and lookups build SQL
' text by concatenation and run it through supExecutaSQL, supConsultaSQL or
' clsContainer.LoadFromSQL. Criar chains three steps: insert the region, read back its identity,
' then write its neighbourhood list under that id. The write and delete methods catch exceptions,
' show the translated error in a message box and return False.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class RegiaoDAO

    ''' <summary>
    ''' Both containers live as long as the DAO and are reused by every call, so settings and
    ''' buffered rows from one call remain unless the next call overwrites or clears them.
    ''' </summary>
    Private cDadosRegiao As clsContainerDB
    Private cDadosRegiaoBairros As clsContainerDB

    ''' <summary>
    ''' Called from New only after both containers exist. It binds each container to its table, to
    ''' the main financial database and to ID as the key column.
    ''' </summary>
    Private Sub Class_Initialize_vb6()

        cDadosRegiao.Inicializar("REGIAO", enuBancoFinanceira.pgfPrincipal, TipoParametro.tpEspecifico)
        cDadosRegiao.CamposChave = "ID"

        cDadosRegiaoBairros.Inicializar("REGIAO_BAIRRO", enuBancoFinanceira.pgfPrincipal, TipoParametro.tpEspecifico)
        cDadosRegiaoBairros.CamposChave = "ID"

    End Sub

    ''' <summary>
    ''' Returns False when the object is Nothing or Executar fails, and also after an exception,
    ''' because the return value is then never set. The ID field matches the row through
    ''' CamposChave. Neighbourhood links are not touched here.
    ''' </summary>
    Function Editar(ByVal parObjRegiao As Regiao) As Boolean

        Try

            If parObjRegiao Is Nothing Then
                Editar = False
                Exit Function
            End If

            'preenche objeto
            cDadosRegiao.Servico = enumContainerDBServico.contUPDATE
            cDadosRegiao.CamposUpdate = "CODIGO,VIGENCIA,NOME,DESCRICAO,SITUACAO"
            cDadosRegiao.Data.FieldByName("ID").AsInteger = parObjRegiao.Id
            cDadosRegiao.Data.FieldByName("CODIGO").AsInteger = parObjRegiao.Codigo
            cDadosRegiao.Data.FieldByName("VIGENCIA").AsDate = parObjRegiao.DataVigencia
            cDadosRegiao.Data.FieldByName("NOME").AsString = parObjRegiao.Nome
            cDadosRegiao.Data.FieldByName("DESCRICAO").AsString = parObjRegiao.Descricao
            cDadosRegiao.Data.FieldByName("SITUACAO").AsInteger = parObjRegiao.Situacao
            cDadosRegiao.Data.FieldByName("ID_PPAMUNICIPIOIBGE").AsInteger = parObjRegiao.IdMunicipio

            If Not cDadosRegiao.Executar Then
                Editar = False
                Exit Function
            End If

            Editar = True

        Catch ex As Exception
            MsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        End Try

    End Function

    ''' <summary>
    ''' Returns False, the default, when the object is Nothing, the insert fails or an exception
    ''' occurs. ID is not filled because the database assigns it.
    ''' </summary>
    Public Function Criar(ByVal parObjRegiao As Regiao) As Boolean

        Try

            If parObjRegiao Is Nothing Then
                Exit Function
            End If

            'preenche objeto
            cDadosRegiao.Servico = enumContainerDBServico.contINSERT
            cDadosRegiao.Data.FieldByName("CODIGO").AsInteger = parObjRegiao.Codigo
            cDadosRegiao.Data.FieldByName("VIGENCIA").AsDate = parObjRegiao.DataVigencia
            cDadosRegiao.Data.FieldByName("NOME").AsString = parObjRegiao.Nome
            cDadosRegiao.Data.FieldByName("DESCRICAO").AsString = parObjRegiao.Descricao
            cDadosRegiao.Data.FieldByName("SITUACAO").AsInteger = parObjRegiao.Situacao
            cDadosRegiao.Data.FieldByName("ID_PPAMUNICIPIOIBGE").AsInteger = parObjRegiao.IdMunicipio

            If Not cDadosRegiao.Executar Then
                Exit Function
            End If

            ' The identity is read back right after the insert. ObterUltimoID returns a Short, so
            ' an identity above 32767 raises an overflow that the Catch below reports, and Criar
            ' returns False even though the REGIAO row was inserted.
            parObjRegiao.Id = Me.ObterUltimoID

            ' The Boolean result is not checked, so Criar's True reflects only the region insert,
            ' and a failure writing the links is reported only by CriarRegiaoBairro's own message
            ' box.
            Me.CriarRegiaoBairro(parObjRegiao)

            Criar = True

        Catch ex As Exception
            MsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        End Try


    End Function

    Public Function CriarRegiaoBairro(ByVal parObjRegiao As Regiao) As Boolean

        Try

            If parObjRegiao Is Nothing Then
                Exit Function
            End If

            'preenche objeto
            cDadosRegiaoBairros.Servico = enumContainerDBServico.contINSERT
            ' Clears rows buffered by an earlier call on the shared container, so Executar inserts
            ' only this region's links.
            cDadosRegiaoBairros.Data.DeleteAll()

            With parObjRegiao.ListaBairros
                .MoveFirst()
                While Not .EOF

                    ' The Integer is converted to Boolean, so rows whose cdBairro is 0 are
                    ' skipped. A row with cdBairro 15 becomes a link with ID_REGIAO set to the
                    ' region's Id and ID_BAIRRO 15.
                    If .FieldByName("cdBairro").AsInteger Then

                        cDadosRegiaoBairros.Data.Insert()

                        cDadosRegiaoBairros.Data.FieldByName("ID_REGIAO").AsInteger = parObjRegiao.Id
                        cDadosRegiaoBairros.Data.FieldByName("ID_BAIRRO").AsInteger = .FieldByName("cdBairro").AsInteger

                    End If

                    .MoveNext()

                End While
            End With

            If Not cDadosRegiaoBairros.Executar Then
                Exit Function
            End If

            CriarRegiaoBairro = True

        Catch ex As Exception
            MsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        End Try


    End Function

    Public Function CriarRegiaoBairroPorID(ByVal parRegiaoID As Integer, ByVal parBairroID As Integer) As Boolean

        Try

            ' A zero region or neighbourhood id counts as nothing to link and returns True without
            ' writing anything.
            If parRegiaoID = 0 Or parBairroID = 0 Then
                CriarRegiaoBairroPorID = True
                Exit Function
            End If

            'preenche objeto
            cDadosRegiaoBairros.Servico = enumContainerDBServico.contINSERT
            ' Clears leftover rows on the shared container so only the single pair below is
            ' inserted.
            cDadosRegiaoBairros.Data.DeleteAll()

            cDadosRegiaoBairros.Data.Insert()
            cDadosRegiaoBairros.Data.FieldByName("ID_REGIAO").AsInteger = parRegiaoID
            cDadosRegiaoBairros.Data.FieldByName("ID_BAIRRO").AsInteger = parBairroID

            If Not cDadosRegiaoBairros.Executar Then
                Exit Function
            End If

            CriarRegiaoBairroPorID = True

        Catch ex As Exception
            MsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        End Try


    End Function

    ''' <summary>
    ''' Links are deleted before the region row. ExcluirRegiaoBairros still returns True when it
    ''' keeps links that projects use, so ExisteRegiaoEmProjetoAtividade is the way to find out
    ''' beforehand whether such links exist.
    ''' </summary>
    Public Function ExcluirRegiao(ByVal parIdRegiao As Integer) As Boolean

        Try

            'Exclui bairros
            If Not ExcluirRegiaoBairros(parIdRegiao) Then
                Exit Function
            End If

            'Exclui Região
            If Not supExecutaSQL("DELETE FROM REGIAO WHERE ID = " & parIdRegiao, 0, glbDataBasePAODBC) Then
                Exit Function
            End If

            ExcluirRegiao = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try


    End Function

    Public Function ExcluirRegiaoBairros(ByVal parIdRegiao As Integer) As Boolean

        Try

            ' The NOT EXISTS clause keeps every link row that REGIAO_BAIRRO_PROJETOATIVIDADE still
            ' references. Only unreferenced links are removed, and the statement succeeds either
            ' way.
            If Not supExecutaSQL("DELETE FROM REGIAO_BAIRRO " & _
                                 "WHERE ID_REGIAO = " & parIdRegiao & _
                                 " AND NOT EXISTS (SELECT TOP 1 1 FROM REGIAO_BAIRRO_PROJETOATIVIDADE PROJ WHERE PROJ.ID_REGIAO_BAIRRO = REGIAO_BAIRRO.ID)", 0, glbDataBasePAODBC) Then
                Exit Function
            End If

            ExcluirRegiaoBairros = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try


    End Function

    ''' <summary>
    ''' Takes the REGIAO_BAIRRO row id (the ID_REGIAO_BAIRRO column returned by
    ''' ObterBairrosPorRegiao), not a neighbourhood id. It does not check for project references;
    ''' ExisteRegiaoRelacionadoComProjetoAtividade does that for the same id.
    ''' </summary>
    Public Function ExcluirRegiaoBairrosPorID(ByVal parRegiaoBairroID As Integer) As Boolean

        Try

            If Not supExecutaSQL("DELETE FROM REGIAO_BAIRRO WHERE ID = " & parRegiaoBairroID, 0, glbDataBasePAODBC) Then
                Exit Function
            End If

            ExcluirRegiaoBairrosPorID = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try


    End Function

    Function ObterUltimoID() As Short

        Dim strSQL As String
        Dim rs As DAORecordset
        Dim intRetorno As Short : intRetorno = -1

        strSQL = "SELECT @@IDENTITY as ID"

        If supConsultaSQL(strSQL, enuBancoFinanceira.pgfPrincipal, rs) Then
            If Not rs.EOF Then
                intRetorno = rs.Item("Id").Value
            End If

            ObterUltimoID = intRetorno

        End If

    End Function

    ''' <summary>
    ''' Returns Nothing when the query fails, and a blank Regiao with Id 0 when no row matches. On a
    ''' match, it also loads the region's neighbourhoods using the default project id.
    ''' </summary>
    Function ObterRegiaoPorCodigoEVigencia(ByVal parCodigo As Integer, ByVal parDataVigencia As Date) As Regiao

        Dim strSQL As String : strSQL = ""
        Dim rs As DAORecordset
        Dim parObjRegiao As New Regiao()

        strSQL &= " SELECT * FROM REGIAO"
        strSQL &= " WHERE CODIGO = " & parCodigo
        ' funSQLAjustaData turns the date into literal SQL text, so the match is on that exact
        ' value.
        strSQL &= "   AND VIGENCIA = " & funSQLAjustaData(parDataVigencia)

        If supConsultaSQL(strSQL, enuBancoFinanceira.pgfPrincipal, rs) Then
            If Not rs.EOF Then
                parObjRegiao.Id = rs.Item("Id").Value
                parObjRegiao.Codigo = rs.Item("Codigo").Value
                parObjRegiao.DataVigencia = rs.Item("VIGENCIA").Value
                parObjRegiao.Nome = rs.Item("Nome").Value
                parObjRegiao.Descricao = rs.Item("Descricao").Value
                parObjRegiao.Situacao = rs.Item("Situacao").Value
                parObjRegiao.IdMunicipio = rs.Item("ID_PPAMUNICIPIOIBGE").Value
                parObjRegiao.ListaBairros = Me.ObterBairrosPorRegiao(parObjRegiao.Id)
            End If

            ObterRegiaoPorCodigoEVigencia = parObjRegiao

        End If

    End Function

    ''' <summary>
    ''' Lists every neighbourhood linked to the region. The LEFT JOIN keeps links with no project
    ''' row, and SELECIONADO is 1 only where a REGIAO_BAIRRO_PROJETOATIVIDADE row for that link has
    ''' ID equal to parProjetoAtividadeID.
    ''' </summary>
    Function ObterBairrosPorRegiao(ByVal parIdRegiao As Integer, Optional ByVal parProjetoAtividadeID As Integer = 0) As clsContainer

        Dim strSQL As String
        Dim lstRetorno As clsContainer

        strSQL = ""

        strSQL &= " SELECT B.* "
        strSQL &= "       ,RB.ID AS ID_REGIAO_BAIRRO"
        strSQL &= "       ,CASE WHEN PROJ.ID IS NOT NULL THEN 1 ELSE 0 END AS SELECIONADO"
        strSQL &= " FROM REGIAO_BAIRRO RB"
        strSQL &= " INNER JOIN PPABAIRRO B ON B.cdBairro = RB.ID_BAIRRO"
        strSQL &= " LEFT JOIN REGIAO_BAIRRO_PROJETOATIVIDADE PROJ ON PROJ.ID_REGIAO_BAIRRO = RB.ID AND PROJ.ID = " & parProjetoAtividadeID
        strSQL &= " WHERE RB.ID_REGIAO = " & parIdRegiao

        lstRetorno = New clsContainer
        lstRetorno.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)
        ObterBairrosPorRegiao = lstRetorno

    End Function

    ''' <summary>
    ''' Unlike ObterBairrosPorRegiao, this returns only the neighbourhoods whose link is referenced
    ''' by a project row with ID_PROJETOATIVIDADE equal to the parameter, and it joins PPABAIRRO on
    ''' its ID column.
    ''' </summary>
    Function ObterBairrosSelecionadosPorRegiao(ByVal parIdRegiao As Integer, Optional ByVal parProjetoAtividadeID As Integer = 0) As clsContainer

        Dim strSQL As String
        Dim lstRetorno As clsContainer

        strSQL = ""
        strSQL &= "SELECT PPABairro.*"
        strSQL &= "  FROM REGIAO_BAIRRO_PROJETOATIVIDADE"
        strSQL &= " INNER JOIN REGIAO_BAIRRO"
        strSQL &= "    ON REGIAO_BAIRRO_PROJETOATIVIDADE.ID_REGIAO_BAIRRO = REGIAO_BAIRRO.id"
        strSQL &= " INNER JOIN PPABAIRRO"
        strSQL &= "    ON REGIAO_BAIRRO.ID_BAIRRO = PPABAIRRO.ID"
        strSQL &= " WHERE ID_PROJETOATIVIDADE = " & parProjetoAtividadeID
        strSQL &= "   AND REGIAO_BAIRRO.ID_REGIAO = " & parIdRegiao

        lstRetorno = New clsContainer
        lstRetorno.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)
        ObterBairrosSelecionadosPorRegiao = lstRetorno

    End Function

    ''' <summary>
    ''' For each CODIGO, only the row with the latest VIGENCIA whose year is at most glbExercicio
    ''' qualifies, and it is kept only if its Situacao is 1. If a code has an older active row and a
    ''' newer inactive row within that year, the code is left out instead of falling back to the
    ''' older row.
    ''' </summary>
    Function ObterTodasRegioes() As clsContainer

        Dim strSQL As String
        Dim lstRetorno As clsContainer

        strSQL = ""

        strSQL &= " SELECT ID"
        strSQL &= "       ,CODIGO"
        strSQL &= "       ,NOME"
        strSQL &= "       ,DESCRICAO"
        strSQL &= " FROM REGIAO R"
        strSQL &= " WHERE R.Situacao = 1"
        strSQL &= "    AND R.VIGENCIA = ("
        strSQL &= "       SELECT Max(VIGENCIA)"
        strSQL &= "       FROM REGIAO B"
        strSQL &= "       WHERE B.CODIGO = R.CODIGO"
        strSQL &= "          AND Year(B.VIGENCIA) <= " & glbExercicio
        strSQL &= "       )"

        lstRetorno = New clsContainer
        lstRetorno.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)

        ObterTodasRegioes = lstRetorno

    End Function

    ''' <summary>
    ''' True when the region–neighbourhood pair has a link row that a project references. False when
    ''' there is none and also when the query fails.
    ''' </summary>
    Function ExisteBairroRelacionadoComProjetoAtividade(ByVal parRegiaoID As Integer, ByVal parBairroID As Integer) As Boolean

        Dim strSQL As String
        Dim rs As DAORecordset

        strSQL = ""

        strSQL &= " SELECT TOP 1 1"
        strSQL &= " FROM REGIAO_BAIRRO RB"
        strSQL &= " WHERE RB.ID_REGIAO = " & parRegiaoID
        strSQL &= "   AND RB.ID_BAIRRO = " & parBairroID
        strSQL &= "   AND EXISTS ("
        strSQL &= "       SELECT TOP 1 1"
        strSQL &= "       FROM REGIAO_BAIRRO_PROJETOATIVIDADE PROJ"
        strSQL &= "       Where PROJ.ID_REGIAO_BAIRRO = RB.Id"
        strSQL &= "       )"

        If supConsultaSQL(strSQL, enuBancoFinanceira.pgfPrincipal, rs) Then
            ExisteBairroRelacionadoComProjetoAtividade = Not rs.EOF
        End If

    End Function

    ''' <summary>
    ''' True as soon as any link of the region is referenced by a project row. Returns False, the
    ''' default, if the query fails.
    ''' </summary>
    Function ExisteRegiaoEmProjetoAtividade(ByVal parRegiaoID As Integer) As Boolean

        Dim strSQL As String
        Dim rs As DAORecordset

        strSQL = ""

        strSQL &= " SELECT TOP 1 1 FROM REGIAO_BAIRRO RB"
        strSQL &= " INNER JOIN REGIAO_BAIRRO_PROJETOATIVIDADE RBP ON RBP.ID_REGIAO_BAIRRO = RB.ID"
        strSQL &= " WHERE RB.ID_REGIAO = " & parRegiaoID

        If supConsultaSQL(strSQL, enuBancoFinanceira.pgfPrincipal, rs) Then
            ExisteRegiaoEmProjetoAtividade = Not rs.EOF
        End If

    End Function

    ''' <summary>
    ''' Checks one link row by its REGIAO_BAIRRO id, which is the id ExcluirRegiaoBairrosPorID
    ''' deletes by.
    ''' </summary>
    Function ExisteRegiaoRelacionadoComProjetoAtividade(ByVal parRegiaoBairroID As Integer) As Boolean

        Dim strSQL As String
        Dim rs As DAORecordset

        strSQL = ""

        strSQL &= " SELECT TOP 1 1 FROM REGIAO_BAIRRO_PROJETOATIVIDADE PROJ"
        strSQL &= " WHERE PROJ.ID_REGIAO_BAIRRO = " & parRegiaoBairroID

        If supConsultaSQL(strSQL, enuBancoFinanceira.pgfPrincipal, rs) Then
            ExisteRegiaoRelacionadoComProjetoAtividade = Not rs.EOF
        End If

    End Function


    ''' <summary>
    ''' The containers must be created before Class_Initialize_vb6, which calls Inicializar on them.
    ''' In the other order, those calls would run on Nothing.
    ''' </summary>
    Public Sub New()

        cDadosRegiao = New clsContainerDB
        cDadosRegiaoBairros = New clsContainerDB

        Class_Initialize_vb6()

    End Sub

End Class
