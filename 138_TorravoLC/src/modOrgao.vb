' Shared support for screens that keep a list of requesting organs ("Órgão"): lookups and SQL text
' against the Orgao, UsuarioOrgao, Despesa and INSCON_ORGAO tables, validation of the
' administrative-process year, month and number, and the handlers behind an unbound SUGrid of
' typOrgao rows. The grid handlers (Fetch, KeyPress, CellValidate) all read and write one 1-based
' typOrgao array passed ByRef, and each turns grid column indices into enuColunasOrgao values
' through the screen layout, which is shifted by one when the year column is absent. When the
' InControlaUsuarioOrgao parameter is on, organ lists and checks are narrowed to organs the user
' has a UsuarioOrgao row for. Several routines return nothing and leave their result in globals
' such as glbSQL, glbConnect, glbParametro and glbIParametroSqlOrgao, which the caller must read
' right after the call. Conversion helpers move the organ and expense arrays into and out of
' clsContainer objects using matching field names.
#If Not TORRAVO_WEB Then
Imports [AS].GridPaginada
#End If
Imports [AS].Comum
Imports LC.Resources.Recursos
Imports LC.Comum
Imports PainelProcesso.Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Public Module modOrgao
    ''' <summary>
    ''' Logical columns of the organ grid in the full layout, numbered from 1. On a
    ''' SemDtAnoExercicio screen the grid has no year column, so every grid index is one less than
    ''' the value here; the two funRetorna...PeloTipoTela functions convert between them.
    ''' </summary>
    Friend Enum enuColunasOrgao
        dtAnoExercicio = 1
        cdOrgao
        NmOrgao
        nrRequisicao
        nrProtocolo
        AnoAdm
        MesAdm
        nrProcessoAdm
        InProcAdmPrincipal
    End Enum

    ''' <summary>
    ''' Same numbering as enuColunasOrgao for the full layout, plus column 10, which has no enum
    ''' member and so matches no Select Case branch in the grid handlers.
    ''' </summary>
    Public Const COLUNA_DT_ANO_EXERCICIO As Short = 1
    Public Const COLUNA_CD_ORGAO As Short = 2
    Public Const COLUNA_NM_ORGAO As Short = 3
    Public Const COLUNA_NR_REQUISICAO As Short = 4
    Public Const COLUNA_NR_PROTOCOLO As Short = 5
    Public Const COLUNA_ANO_ADM As Short = 6
    Public Const COLUNA_MES_ADM As Short = 7
    Public Const COLUNA_NR_PROCESSO_ADM As Short = 8
    Public Const COLUNA_IN_PROC_ADM_PRINCIPAL As Short = 9
    Public Const COLUNA_MODULO_1DOC As Short = 10

    Public glbOrgaoSelecionado As Boolean
    Public glbDtVigenciaOrgaoSelecionado As Date
    Public glbCdOrgaoSelecionado As Integer

    ''' <summary>
    ''' Decides from the state code, process year and modality code whether the
    ''' administrative-process check applies. The process type argument does not affect the result.
    ''' </summary>
    Public Function fugExecutaValidacaoProcAdmin(ByVal parUFTCE As String, ByVal pardtAnoProcesso As Short,
                                                 ByVal parcdtipoProcesso As Short, ByVal parCdTipoModalidade As Short) As Boolean

        Dim bAssunto As Boolean = False
        ' VB evaluates And before Or, so this reads as ES, PR or SC for any year, or RS only
        ' before 2017, or SP only when the modality is not 5, 6 or 7. Example: RS with 2018 gives
        ' False, SP with modality 6 gives False, PR with 2030 gives True.
        If parUFTCE = "ES" Or parUFTCE = "PR" Or parUFTCE = "SC" Or parUFTCE = "RS" And
           pardtAnoProcesso < 2017 Or parUFTCE = "SP" And parCdTipoModalidade <> 5 And
           parCdTipoModalidade <> 6 And parCdTipoModalidade <> 7 Then
            bAssunto = True
        End If
        Return bAssunto
    End Function

    ''' <summary>
    ''' Opens the clsConsultaF2 lookup of organs linked to a given process (through INSCON_ORGAO)
    ''' for one exercise year, and returns cdOrgaoReduzido when the user picks a row.
    ''' </summary>
    Public Sub subConsultaOrgaoRegistroPreco(ByVal parDtAnoExercicio As Short, ByVal pIdProcesso As Integer, ByVal pCdUsuario As Integer)
        ' Read once and used both for the join and for the user filter below, so the two clauses
        ' are always added together.
        Dim bisUsuarioOrgao As Boolean = glbParametrosGerais.RetornaValorParametro("InControlaUsuarioOrgao")

        Dim ObjConsultaF2 As New clsConsultaF2()
        ObjConsultaF2.TituloConsulta = "Consulta Órgão Requerente"
        ObjConsultaF2.NomeTabela = "Orgao"
        ObjConsultaF2.Retorno = "cdOrgaoReduzido"

        ' The first argument of each list field must match a column or alias produced by the
        ' SELECT below, including the computed nrnivel.
        ObjConsultaF2.AdicionaCampoLista("O.cdOrgao", "Código", 10, False, False)
        ObjConsultaF2.AdicionaCampoLista("nrnivel", "Tipo", 4, False, False)
        ObjConsultaF2.AdicionaCampoLista("O.cdOrgaoReduzido", "Reduzido", 8, False, False)
        ObjConsultaF2.AdicionaCampoLista("O.naOrgao", "Órgão", 40, False, False)

        Dim sSql As String
        sSql = " SELECT O.cdOrgao"
        sSql &= " " & vbTab & ",O.cdOrgaoReduzido"
        sSql &= " " & vbTab & ",O.NaOrgao"
        ' nrnivel is 'S' when another organ of the same year has a code that starts with this
        ' code, and 'A' otherwise. Example: with codes 01 and 01.001 in the year, 01 gets 'S' and
        ' 01.001 gets 'A'.
        sSql &= " " & vbTab & ",CASE WHEN (SELECT Count(*) FROM Orgao T1 WHERE T1.DtAno = O.DtAno AND T1.CdOrgao LIKE O.CdOrgao + '%' AND t1.cdorgao <> O.cdorgao ) > 0 THEN 'S' ELSE 'A' END AS nrnivel"
        sSql &= "  FROM Orgao O "
        ' vbTab only adds whitespace between the table name and its alias inside the SQL.
        sSql &= " INNER JOIN INSCON_ORGAO" & vbTab & "IO ON O.ID = IO.ID_ORGAO"

        If bisUsuarioOrgao Then
            ' Inner join, so an organ without a UsuarioOrgao row for that year drops out; the
            ' cdUsuario filter is added after the WHERE.
            sSql &= " INNER JOIN UsuarioOrgao UO ON UO.cdOrgaoReduzido = O.cdOrgaoReduzido AND UO.dtAno = O.dtAno"
        End If

        sSql &= String.Format(" WHERE IO.ID_PROCESSOLICITATORIO = {0}", pIdProcesso)
        sSql &= String.Format("   AND O.dtAno = {0}", parDtAnoExercicio)

        If bisUsuarioOrgao Then
            ' Appended after the WHERE clause because it narrows the joined UsuarioOrgao rows to
            ' the given user.
            sSql &= String.Format(" And UO.cdUsuario = {0}", pCdUsuario)
        End If

        ObjConsultaF2.SQL = sSql

        ' EditaGrid mode; the picked cdOrgaoReduzido goes back through the lookup object rather
        ' than through this Sub.
        ObjConsultaF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.EditaGrid)
    End Sub

    ''' <summary>
    ''' Checks, in order, that the organ exists for the year, that it is a requester in the process,
    ''' and, when user control is on, that the user has permission for it. The organ name is
    ''' returned through pNmOrgao even when a later check fails. Each failure shows its own message
    ''' and returns False.
    ''' </summary>
    Public Function fugValidaOrgaoRegistroPreco(ByVal pDtAnoExercicio As Short, ByVal pcdOrgaoReduzido As Integer, ByRef pNmOrgao As String, ByVal pIdProcesso As Integer, ByVal pCdUsuario As Integer) As Boolean

        Try
            ' An empty name is taken as "organ not registered" and stops before any process query
            ' runs.
            pNmOrgao = ProcuraNmOrgao(pcdOrgaoReduzido, pDtAnoExercicio)

            If pNmOrgao = "" Then
                supSMsgBox("Órgão não cadastrado.", vbExclamation)
                Return False
            End If

            Dim rstOrgaoRegPreco As DAORecordset
            Dim sSql As String

            sSql = "SELECT O.cdOrgaoReduzido"
            ' The LEFT JOIN keeps the organ row even when the user has no UsuarioOrgao row;
            ' COALESCE then yields 0, which the permission test below reads as "no permission".
            sSql &= String.Format(vbTab & "    , COALESCE(UO.cdUsuario,0) AS cdUsuario")
            sSql &= String.Format(" FROM Orgao O ")
            sSql &= String.Format("INNER JOIN INSCON_ORGAO IO ON O.ID = IO.ID_ORGAO")
            sSql &= String.Format(" LEFT JOIN UsuarioOrgao UO ON UO.cdOrgaoReduzido = O.cdOrgaoReduzido AND UO.dtAno = O.dtAno And UO.cdUsuario = {0}", pCdUsuario)
            sSql &= String.Format("WHERE IO.ID_PROCESSOLICITATORIO = {0}", pIdProcesso)
            sSql &= String.Format("  AND O.dtAno = {0}", pDtAnoExercicio)
            sSql &= String.Format("  AND O.cdOrgaoReduzido = {0}", pcdOrgaoReduzido)

            ' A failed query returns False with no message here.
            If Not clsSQL.ConsultaSqlPadrao(sSql, rstOrgaoRegPreco, 0) Then
                Return False
            End If

            ' Inner Finally closes the recordset on every Return inside it, including the failure
            ' branches.
            Try
                ' No row means the organ is not linked to this process through INSCON_ORGAO.
                If rstOrgaoRegPreco.EOF() Then
                    supSMsgBox("Órgão não é requisitante neste processo.", vbExclamation)
                    Return False
                End If

                If CBool(glbParametrosGerais.RetornaValorParametro("InControlaUsuarioOrgao")) Then
                    ' 0 is the COALESCE value for "no UsuarioOrgao row for this user".
                    If rstOrgaoRegPreco.Fields("cdUsuario").Value = 0 Then
                        supSMsgBox("Usuário " & funProcuraNmUsuario() & " sem permissão para uso deste Órgão/Unidade.", vbExclamation)
                        Return False
                    End If
                End If
            Finally
                rstOrgaoRegPreco.Close()
            End Try

            Return True

        Catch ex As Exception
            ' After the message the function ends without a Return, so its result is the default
            ' False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Prepares the expense lookup: stores the exercise year in glbParametro and a quoted,
    ''' comma-separated list of organ codes for that year in glbIParametroSqlOrgao, then opens
    ''' frmConsultaDespesa for the management unit. Returns False without opening the form only when
    ''' organs are required and the list is empty.
    ''' </summary>
    Public Function fugConsultaDespesaOrgaos(ByVal pDtAnoExercicio As Short, ByVal pCdUnidadeGestora As Short,
                                             ByVal parOrgao() As typOrgao, ByVal parFormPai As Object, Optional ByVal pObrigaDigitacaoOrgaos As Boolean = True) As Boolean

        ' Cleared first so a previous call's organ list never leaks into this one.
        glbIParametroSqlOrgao = ""
        glbParametro = pDtAnoExercicio

        ' Only the last row is tested for a code, so an array whose final row is still blank is
        ' treated like an empty list. Slot 0 of the array is never used.
        If UBound(parOrgao) > 0 AndAlso Val(parOrgao(UBound(parOrgao)).cdOrgao) <> 0 Then
            Dim lngLinhaAux As Long
            For lngLinhaAux = 1 To UBound(parOrgao)
                ' Rows from another exercise year or with a zero code are skipped. Example: rows 1
                ' = '10' and 2 = '20' for the same year give '10', '20'.
                If parOrgao(lngLinhaAux).dtAnoExercicio = glbParametro And Val(parOrgao(lngLinhaAux).cdOrgao) <> 0 Then
                    If lngLinhaAux = 1 Then
                        ' Row 1 starts the list; later matching rows are appended after a comma.
                        glbIParametroSqlOrgao = "'" & parOrgao(lngLinhaAux).cdOrgao & "'"
                    ElseIf lngLinhaAux <= UBound(parOrgao) Then
                        glbIParametroSqlOrgao = glbIParametroSqlOrgao & ", '" & parOrgao(lngLinhaAux).cdOrgao & "'"
                    End If
                End If
            Next lngLinhaAux
        ElseIf pObrigaDigitacaoOrgaos Then
            ' Optional input: with pObrigaDigitacaoOrgaos False the form still opens, with an
            ' empty organ list.
            Return False
        End If

        Dim objConsultaDespesa As New frmConsultaDespesa()
        objConsultaDespesa.cdUnidadeGestora = pCdUnidadeGestora
        objConsultaDespesa.ChamaFormulario(parFormPai)

        Return True
    End Function

    ''' <summary>
    ''' Validates the administrative-process year, month and number of one organ row and stops at
    ''' the first failing field, reporting its grid column through parColunaMsg in the indexing of
    ''' the given screen layout. When the municipality's state is SC, no field is checked and the
    ''' result is True.
    ''' </summary>
    Private Function funValidaCamposProcessoAdm(ByRef parOrgao As typOrgao, ByRef parColunaMsg As Short,
                                                Optional ByVal parTipoTela As enuTipoTelaOrgao = enuTipoTelaOrgao.TodosCampos, Optional ByVal parExibirMensagem As Boolean = True) As Boolean

        Try
            ' Set False first so every Exit Function and any exception leave False.
            funValidaCamposProcessoAdm = False

            If glbPrefeitura.sgUF <> "SC" Then
                If Not fugValidaAnoAdm(parOrgao.AnoAdm, parExibirMensagem) Then
                    ' The column index is converted to the screen layout so the caller can move
                    ' the cursor to the failing cell.
                    parColunaMsg = funRetornaIndiceColunaOrgaoPeloTipoTela(parTipoTela, enuColunasOrgao.AnoAdm)
                    Exit Function
                End If

                If Not fugValidaMesAdm(parOrgao.MesAdm, parExibirMensagem) Then
                    parColunaMsg = funRetornaIndiceColunaOrgaoPeloTipoTela(parTipoTela, enuColunasOrgao.MesAdm)
                    Exit Function
                End If

                If Not fugValidaNrProcessoAdm(parOrgao.nrProcessoAdm, parExibirMensagem, True) Then
                    parColunaMsg = funRetornaIndiceColunaOrgaoPeloTipoTela(parTipoTela, enuColunasOrgao.nrProcessoAdm)
                    Exit Function
                End If
            End If

            funValidaCamposProcessoAdm = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Year is required: 0 fails with the "required" message, and any other value is passed to
    ''' fugValidaAno for its own checks and message.
    ''' </summary>
    Public Function fugValidaAnoAdm(ByVal parAnoAdm As Short, Optional ByVal parExibirMensagem As Boolean = True) As Boolean

        Try
            fugValidaAnoAdm = False

            ' Zero is the value of an empty cell after Val, so it is treated as missing.
            If parAnoAdm = 0 Then
                If parExibirMensagem Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                End If
                Exit Function
            End If

            If Not fugValidaAno(parAnoAdm, parExibirMensagem) Then
                Exit Function
            End If

            fugValidaAnoAdm = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Month is required: 0 fails with the "required" message, and any other value is passed to
    ''' fugValidaMes.
    ''' </summary>
    Public Function fugValidaMesAdm(ByVal parMesAdm As Short, Optional ByVal parExibirMensagem As Boolean = True) As Boolean

        Try
            fugValidaMesAdm = False

            If parMesAdm = 0 Then
                If parExibirMensagem Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                End If
                Exit Function
            End If

            If Not fugValidaMes(parMesAdm, parExibirMensagem) Then
                Exit Function
            End If

            fugValidaMesAdm = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Two checks in a row: a required check that fails only on 0, then a range check that fails on
    ''' any value not above 0. So 0 fails even when parValidarObrigatoriedade is False, only with
    ''' the "invalid" message instead. Example: 12 passes, -3 and 0 fail.
    ''' </summary>
    Public Function fugValidaNrProcessoAdm(ByVal parNrProcessoAdm As Integer,
                                            Optional ByVal parValidarObrigatoriedade As Boolean = True,
                                            Optional ByVal parExibirMensagem As Boolean = True) As Boolean

        Try
            fugValidaNrProcessoAdm = False

            If parNrProcessoAdm = 0 And parValidarObrigatoriedade Then
                If parExibirMensagem Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                End If
                Exit Function
            End If

            If parNrProcessoAdm <= 0 Then
                If parExibirMensagem Then
                    supSMsgBox("Número do processo administrativo inválido.", vbExclamation)
                End If
                Exit Function
            End If

            fugValidaNrProcessoAdm = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Toggles the main-process flag of the current grid row when the cursor is in the
    ''' InProcAdmPrincipal column, and keeps at most one flagged row. Turning the flag on first
    ''' validates that row's administrative fields; turning it off needs no check. Returns False
    ''' only when that validation fails or an exception occurs; in any other column it does nothing
    ''' and returns True.
    ''' </summary>
    Public Function fugAtualizainProcAdmPrincipal(ByRef parOrgao() As typOrgao, ByVal parTrgOrgao As SUControls.SUGrid,
                                                  ByRef parColunaMsg As Short,
                                                  Optional ByVal parTipoTela As enuTipoTelaOrgao = enuTipoTelaOrgao.TodosCampos) As Boolean

        Try
            fugAtualizainProcAdmPrincipal = False

            If parTrgOrgao.ColumnIndex = funRetornaIndiceColunaOrgaoPeloTipoTela(parTipoTela, enuColunasOrgao.InProcAdmPrincipal) Then

                Dim parCurrentColumn As Short
                ' The horizontal scroll position is saved because Refresh below resets it; it is
                ' restored right after.
                parCurrentColumn = parTrgOrgao.FirstVisibleColumn

                ' Flags use 0 for off and -1 (VB True) for on.
                If parOrgao(parTrgOrgao.RowIndex).InProcAdmPrincipal = 0 Then

                    ' A row cannot become the main process unless its year, month and number pass;
                    ' the failing column goes back through parColunaMsg.
                    If Not funValidaCamposProcessoAdm(parOrgao(parTrgOrgao.RowIndex), parColunaMsg, parTipoTela, True) Then
                        Exit Function
                    End If

                    parOrgao(parTrgOrgao.RowIndex).InProcAdmPrincipal = -1

                Else
                    parOrgao(parTrgOrgao.RowIndex).InProcAdmPrincipal = 0
                End If

                ' Clears every other row so only one row stays flagged; the loop starts at 1
                ' because slot 0 is not a grid row.
                If parOrgao(parTrgOrgao.RowIndex).InProcAdmPrincipal = -1 Then
                    Dim lngLinhaAux As Short
                    For lngLinhaAux = 1 To UBound(parOrgao)
                        If lngLinhaAux <> parTrgOrgao.RowIndex Then
                            parOrgao(lngLinhaAux).InProcAdmPrincipal = 0
                        End If
                    Next
                End If

                parTrgOrgao.Refresh(0)
                parTrgOrgao.FirstVisibleColumn = parCurrentColumn

            End If

            fugAtualizainProcAdmPrincipal = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' A row counts as filled when its organ code is above 0 and, in the full layout, its year is
    ''' not empty. Any other layout value hits no Case and gives the default False.
    ''' </summary>
    Private Function funOrgaoValido(ByRef parOrgao As typOrgao, Optional ByVal parTipoTela As enuTipoTelaOrgao = enuTipoTelaOrgao.TodosCampos) As Boolean

        Try
            Select Case parTipoTela

                Case enuTipoTelaOrgao.TodosCampos
                    funOrgaoValido = parOrgao.dtAnoExercicio <> String.Empty And Val(parOrgao.cdOrgao) > 0

                Case enuTipoTelaOrgao.SemDtAnoExercicio
                    funOrgaoValido = Val(parOrgao.cdOrgao) > 0

            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Checks before saving that a main process is marked. It returns True when state SC has
    ''' process type 1, when a filled row is already flagged, or when no row is filled. If exactly
    ''' one row is filled and it is row 1, that row is flagged automatically after its fields pass
    ''' validation. In every other case it drops a trailing blank row, shows the "must select"
    ''' message and returns False.
    ''' </summary>
    Public Function fugValidainProcAdmPrincipal(ByRef parOrgao() As typOrgao, ByVal parTrgOrgao As SUControls.SUGrid,
                                                ByRef parColunaMsg As Short, ByVal parcdtipoProcesso As Short,
                                                Optional ByVal parTipoTela As enuTipoTelaOrgao = enuTipoTelaOrgao.TodosCampos) As Boolean

        Try
            fugValidainProcAdmPrincipal = False

            If glbPrefeitura.sgUF = "SC" And parcdtipoProcesso = 1 Then
                fugValidainProcAdmPrincipal = True
                Exit Function
            End If

            Dim lngLinhaAux As Short
            Dim intOrgaoCadastrado As Short = 0
            ' Counts filled rows and stops at the first filled row that is flagged. Example: rows
            ' 1 and 2 filled, neither flagged, gives a count of 2 and the message path below.
            For lngLinhaAux = 1 To UBound(parOrgao)
                If funOrgaoValido(parOrgao(lngLinhaAux), parTipoTela) Then
                    intOrgaoCadastrado += 1
                    If parOrgao(lngLinhaAux).InProcAdmPrincipal = -1 Then
                        fugValidainProcAdmPrincipal = True
                        Exit Function
                    End If
                End If
            Next lngLinhaAux

            If intOrgaoCadastrado > 0 Then
                ' Automatic flagging covers only a single filled row in position 1. A single
                ' filled row elsewhere still gets the message.
                If intOrgaoCadastrado = 1 AndAlso (funOrgaoValido(parOrgao(1), parTipoTela) And parOrgao(1).InProcAdmPrincipal = 0) Then
                    If Not funValidaCamposProcessoAdm(parOrgao(1), parColunaMsg, parTipoTela, True) Then
                        ' The blank trailing row, if any, is removed before leaving so the grid
                        ' does not keep an empty line while the user fixes the fields.
                        subExcluiUltimaLinhaTrgOrgao(parOrgao, parTrgOrgao, parTipoTela)
                        Exit Function
                    End If
                    parOrgao(1).InProcAdmPrincipal = -1
                    fugValidainProcAdmPrincipal = True
                    Exit Function
                End If
                subExcluiUltimaLinhaTrgOrgao(parOrgao, parTrgOrgao, parTipoTela)
                supSMsgBox("Atenção. É obrigatório selecionar qual é o Processo Administrativo Principal.", vbExclamation)
                parColunaMsg = funRetornaIndiceColunaOrgaoPeloTipoTela(parTipoTela, enuColunasOrgao.InProcAdmPrincipal)
                ' Scrolls the grid so the administrative columns, starting at the year, are
                ' visible next to the flag column.
                parTrgOrgao.FirstVisibleColumn = funRetornaIndiceColunaOrgaoPeloTipoTela(parTipoTela, enuColunasOrgao.AnoAdm)
                Exit Function
            End If

            fugValidainProcAdmPrincipal = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Removes the last array element and its grid row when that row is not filled; at most one row
    ''' is removed per call. The grid row count is set to UBound because rows are numbered from 1
    ''' and slot 0 is not shown.
    ''' </summary>
    Private Sub subExcluiUltimaLinhaTrgOrgao(ByRef parOrgao() As typOrgao, ByVal parTrgOrgao As SUControls.SUGrid,
                                             Optional ByVal parTipoTela As enuTipoTelaOrgao = enuTipoTelaOrgao.TodosCampos)

        Try

            If Not funOrgaoValido(parOrgao(UBound(parOrgao)), parTipoTela) Then
                ReDim Preserve parOrgao(UBound(parOrgao) - 1)
                parTrgOrgao.Rows = UBound(parOrgao)
                parTrgOrgao.Refresh(0)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the text of one cell of the unbound organ grid from the typOrgao array.
    ''' parDtAnoExercicio, when given, replaces the row's own year in the organ name lookup, which
    ''' lets screens without a year column still resolve names.
    ''' </summary>
    Public Sub sugTrgOrgao_Fetch(ByVal parRow As Integer, ByVal parCol As Short, ByRef parValue As String, ByRef parOrgao() As typOrgao,
                                 Optional ByVal parTipoTela As enuTipoTelaOrgao = enuTipoTelaOrgao.TodosCampos,
                                 Optional ByVal parDtAnoExercicio As String = Nothing)

        Dim strAnoExercicio As String = ""

        Try
            ' For a String, VB compares Nothing as equal to "", so an empty year argument also
            ' falls back to the row's year.
            If parDtAnoExercicio = Nothing Then
                strAnoExercicio = parOrgao(parRow).dtAnoExercicio
            Else
                strAnoExercicio = parDtAnoExercicio
            End If

            Select Case funRetornaColunaOrgaoPeloTipoTela(parTipoTela, parCol)
                Case enuColunasOrgao.dtAnoExercicio
                    parValue = parOrgao(parRow).dtAnoExercicio

                Case enuColunasOrgao.cdOrgao
                    parValue = parOrgao(parRow).cdOrgao

                Case enuColunasOrgao.NmOrgao
                    If parOrgao(parRow).cdOrgao <> String.Empty Then
                        ' The name is read from the database on every fetch of this cell, not from
                        ' the row's NmOrgao field.
                        parValue = ProcuraNmOrgao(Trim(parOrgao(parRow).cdOrgao), strAnoExercicio)
                    Else
                        parValue = Nothing
                    End If

                Case enuColunasOrgao.nrRequisicao
                    parValue = parOrgao(parRow).nrRequisicao

                Case enuColunasOrgao.nrProtocolo
                    parValue = parOrgao(parRow).nrProtocolo

                Case enuColunasOrgao.AnoAdm
                    parValue = parOrgao(parRow).AnoAdm

                Case enuColunasOrgao.MesAdm
                    parValue = parOrgao(parRow).MesAdm

                Case enuColunasOrgao.nrProcessoAdm
                    parValue = parOrgao(parRow).nrProcessoAdm

                Case enuColunasOrgao.InProcAdmPrincipal
                    ' The flag is shown as its numeric text, "0" or "-1".
                    parValue = parOrgao(parRow).InProcAdmPrincipal

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the shared grid key handling first, then applies per-column rules: the year column
    ''' accepts only digits (48 to 57) and backspace (8), and the space bar (32) in the flag column
    ''' toggles the main process. Returns the toggle's result, or True for any other key.
    ''' </summary>
    Public Function fugTrgOrgao_KeyPress(ByRef KeyAscii As Short, ByRef parOrgao() As typOrgao,
                                         ByVal parTrgOrgao As SUControls.SUGrid,
                                         ByRef parColunaMsg As Short,
                                         Optional ByVal parTipoTela As enuTipoTelaOrgao = enuTipoTelaOrgao.TodosCampos) As Boolean

        Try
            Dim parColumnNo As enuColunasOrgao = funRetornaColunaOrgaoPeloTipoTela(parTipoTela, parTrgOrgao.ColumnIndex)

            fugTrgOrgao_KeyPress = True

            Call supTGKeyPress(parTrgOrgao, KeyAscii)

            Select Case parColumnNo
                Case enuColunasOrgao.dtAnoExercicio
                    If Not ((KeyAscii >= 48 And KeyAscii <= 57) Or KeyAscii = 8) Then
                        ' Setting KeyAscii to 0 cancels the keystroke, since it is passed ByRef
                        ' back to the grid event.
                        KeyAscii = 0
                    End If

                Case enuColunasOrgao.InProcAdmPrincipal
                    If KeyAscii = 32 Then
                        fugTrgOrgao_KeyPress = fugAtualizainProcAdmPrincipal(parOrgao, parTrgOrgao, parColunaMsg, parTipoTela)
                    End If

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Validates an edited cell and copies it into the array. Clearing the year also clears the
    ''' month and the flag, and a newly set year or month copies the next empty field (month,
    ''' process number) from the row above. Setting parCancel keeps the grid in the cell.
    ''' </summary>
    Public Sub sugTrgOrgao_CellValidate(ByVal parRow As Integer, ByVal parCol As Short, ByVal parValue As String, ByRef parCancel As Boolean,
                                        ByRef parOrgao() As typOrgao, ByVal parTrgOrgao As SUControls.SUGrid,
                                        Optional ByVal parTipoTela As enuTipoTelaOrgao = enuTipoTelaOrgao.TodosCampos)

        Try
            Select Case funRetornaColunaOrgaoPeloTipoTela(parTipoTela, parCol)
                Case enuColunasOrgao.AnoAdm
                    ' Only a non-zero year is validated; 0 means the user cleared the cell.
                    If Val(parValue) <> 0 Then
                        If Not fugValidaAnoAdm(Val(parValue), True) Then
                            parCancel = True
                            Exit Sub
                        End If
                    Else
                        ' Without a year the month and the main flag lose meaning, so both are
                        ' reset and the grid is redrawn.
                        parOrgao(parRow).MesAdm = 0
                        parOrgao(parRow).InProcAdmPrincipal = 0

                        parTrgOrgao.Refresh(0)
                    End If

                    parOrgao(parRow).AnoAdm = Val(parValue)
                    If parOrgao(parRow).MesAdm = 0 And parOrgao(parRow).AnoAdm <> 0 Then
                        ' Copies the month from the previous row. Example: row 1 has month 5 and
                        ' the user types 2023 into row 2's empty year, so row 2's month becomes 5.
                        ' For row 1 this reads slot 0.
                        parOrgao(parRow).MesAdm = parOrgao(parRow - 1).MesAdm
                        parTrgOrgao.Refresh(0)
                    End If

                Case enuColunasOrgao.MesAdm
                    If parOrgao(parRow).AnoAdm <> 0 Then
                        If Not fugValidaMesAdm(Val(parValue), True) Then
                            parCancel = True
                            Exit Sub
                        End If
                    Else
                        If Val(parValue) <> 0 Then
                            ' With no year on the row, fugValidaAnoAdm receives 0, which always
                            ' fails with the "required" message, so a month cannot be typed before
                            ' a year.
                            If Not fugValidaAnoAdm(parOrgao(parRow).AnoAdm, True) Then
                                parCancel = True
                                ' The Tag marker and the column jump send the cursor to the year
                                ' column of the same row after the cancel.
                                parTrgOrgao.Tag = "#IGNORAR_VALIDATECELL#"
                                parTrgOrgao.ColumnIndex = funRetornaIndiceColunaOrgaoPeloTipoTela(parTipoTela, enuColunasOrgao.AnoAdm)
                                Exit Sub
                            End If
                        End If
                    End If

                    parOrgao(parRow).MesAdm = Val(parValue)
                    If parOrgao(parRow).nrProcessoAdm = 0 And parOrgao(parRow).MesAdm <> 0 Then
                        ' Same carry-down as for the month, for the process number.
                        parOrgao(parRow).nrProcessoAdm = parOrgao(parRow - 1).nrProcessoAdm
                        parTrgOrgao.Refresh(0)
                    End If

                Case enuColunasOrgao.nrProcessoAdm
                    If parOrgao(parRow).MesAdm <> 0 Then
                        ' The number is validated only once the row has a month, so rows without
                        ' an administrative process can leave it at 0.
                        If Not fugValidaNrProcessoAdm(Val(parValue), True, True) Then
                            parCancel = True
                            Exit Sub
                        End If
                    End If
                    parOrgao(parRow).nrProcessoAdm = Val(parValue)

                Case enuColunasOrgao.InProcAdmPrincipal

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Turns a grid column index into a logical column. In the SemDtAnoExercicio layout grid column
    ''' 1 is the organ code, so 1 maps to cdOrgao (2). Any other layout value gives the default 0,
    ''' which no Case in the handlers matches.
    ''' </summary>
    Private Function funRetornaColunaOrgaoPeloTipoTela(ByVal parTipoTela As enuTipoTelaOrgao, ByVal parCol As Short) As enuColunasOrgao

        Try
            Select Case parTipoTela

                Case enuTipoTelaOrgao.TodosCampos
                    funRetornaColunaOrgaoPeloTipoTela = parCol

                Case enuTipoTelaOrgao.SemDtAnoExercicio
                    funRetornaColunaOrgaoPeloTipoTela = parCol + 1

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Inverse of funRetornaColunaOrgaoPeloTipoTela. Example: AnoAdm (6) is grid column 6 in the
    ''' full layout and 5 without the year column.
    ''' </summary>
    Private Function funRetornaIndiceColunaOrgaoPeloTipoTela(ByVal parTipoTela As enuTipoTelaOrgao, ByVal parColuna As enuColunasOrgao) As Short

        Try
            Select Case parTipoTela

                Case enuTipoTelaOrgao.TodosCampos
                    funRetornaIndiceColunaOrgaoPeloTipoTela = parColuna

                Case enuTipoTelaOrgao.SemDtAnoExercicio
                    funRetornaIndiceColunaOrgaoPeloTipoTela = parColuna - 1

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Builds the 1-based typOrgao array from a container, one element per record, reading the same
    ''' field names that fugCarregaContainerOrgao writes. Slot 0 is created empty and never filled;
    ''' an empty container gives an array with only slot 0, so UBound is 0.
    ''' </summary>
    Public Function fugCarregaOrgaoDoContainer(ByVal parContainer As clsContainer) As typOrgao()

        Dim parOrgao() As typOrgao

        Try

            ReDim parOrgao(0)

            parContainer.MoveFirst()
            Do While Not parContainer.EOF
                ' The array grows by one for each record, so the last index always equals the
                ' number of records read so far.
                ReDim Preserve parOrgao(UBound(parOrgao) + 1)
                Dim lngLinha As Short = UBound(parOrgao)

                parOrgao(lngLinha).cdOrgao = parContainer.FieldByName("cdOrgaoReduzido").AsInteger
                parOrgao(lngLinha).NmOrgao = parContainer.FieldByName("NmOrgao").AsString
                parOrgao(lngLinha).nrRequisicao = parContainer.FieldByName("nrRequisicao").AsString
                parOrgao(lngLinha).nrProtocolo = parContainer.FieldByName("nrProtocolo").AsString
                parOrgao(lngLinha).AnoAdm = parContainer.FieldByName("anProcAdm").AsInteger
                parOrgao(lngLinha).MesAdm = parContainer.FieldByName("msProcAdm").AsInteger
                parOrgao(lngLinha).nrProcessoAdm = parContainer.FieldByName("nrProcAdm").AsInteger
                parOrgao(lngLinha).dtAnoExercicio = parContainer.FieldByName("dtAnoExercicio").AsInteger
                parOrgao(lngLinha).InProcAdmPrincipal = parContainer.FieldByName("InProcAdmPrincipal").AsInteger

                parContainer.MoveNext()
            Loop

            Return parOrgao

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Writes array elements 1 to UBound into a new container with the field names that
    ''' fugCarregaOrgaoDoContainer reads back. Slot 0 is skipped.
    ''' </summary>
    Public Function fugCarregaContainerOrgao(ByRef parOrgao() As typOrgao) As clsContainer

        Try
            Dim intAux As Short
            Dim parobjContainer = New clsContainer()

            parobjContainer.AddField("cdOrgaoReduzido", enuContainerDataType.CTypeInteger)
            parobjContainer.AddField("NmOrgao", enuContainerDataType.CTypeString)
            parobjContainer.AddField("nrRequisicao", enuContainerDataType.CTypeString)
            parobjContainer.AddField("nrProtocolo", enuContainerDataType.CTypeString)
            parobjContainer.AddField("anProcAdm", enuContainerDataType.CTypeInteger)
            parobjContainer.AddField("msProcAdm", enuContainerDataType.CTypeInteger)
            parobjContainer.AddField("nrProcAdm", enuContainerDataType.CTypeInteger)
            parobjContainer.AddField("dtAnoExercicio", enuContainerDataType.CTypeInteger)
            parobjContainer.AddField("InProcAdmPrincipal", enuContainerDataType.CTypeInteger)

            For intAux = 1 To UBound(parOrgao)
                parobjContainer.Insert()
                ' Val turns the text code and year into numbers; blank text becomes 0.
                parobjContainer.FieldByName("cdOrgaoReduzido").AsInteger = Val(parOrgao(intAux).cdOrgao)
                parobjContainer.FieldByName("NmOrgao").AsString = parOrgao(intAux).NmOrgao
                parobjContainer.FieldByName("nrRequisicao").AsString = parOrgao(intAux).nrRequisicao
                parobjContainer.FieldByName("nrProtocolo").AsString = parOrgao(intAux).nrProtocolo
                parobjContainer.FieldByName("anProcAdm").AsInteger = parOrgao(intAux).AnoAdm
                parobjContainer.FieldByName("msProcAdm").AsInteger = parOrgao(intAux).MesAdm
                parobjContainer.FieldByName("nrProcAdm").AsInteger = parOrgao(intAux).nrProcessoAdm
                parobjContainer.FieldByName("dtAnoExercicio").AsInteger = Val(parOrgao(intAux).dtAnoExercicio)
                parobjContainer.FieldByName("InProcAdmPrincipal").AsInteger = parOrgao(intAux).InProcAdmPrincipal
            Next

            Return parobjContainer

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Copies the year (from dtAnoExercicio) and the expense code of every record in parDespesa
    ''' into a new two-field container, moving the source to its first record before the walk.
    ''' </summary>
    Public Function fugCarregaContainerDespesa2(ByVal parDespesa As clsContainer) As clsContainer

        Try
            Dim parobjContainer = New clsContainer()
            ' Assigned to the function name before filling, so if an exception stops the loop the
            ' caller gets the partly filled container instead of Nothing.
            fugCarregaContainerDespesa2 = parobjContainer

            parobjContainer.AddField("dtAno", enuContainerDataType.CTypeInteger)
            parobjContainer.AddField("cdDespesa", enuContainerDataType.CTypeInteger)

            parDespesa.MoveFirst()
            Do While Not parDespesa.EOF
                parobjContainer.Insert()
                parobjContainer.FieldByName("dtAno").AsInteger = parDespesa.FieldByName("dtAnoExercicio").AsInteger
                parobjContainer.FieldByName("cdDespesa").AsInteger = Val(parDespesa.FieldByName("cdDespesa").AsInteger)
                parDespesa.MoveNext()
            Loop

            Return parobjContainer

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Same two-field container as fugCarregaContainerDespesa2, built from elements 1 to UBound of
    ''' the budget array; slot 0 is skipped.
    ''' </summary>
    Public Function fugCarregaContainerDespesa(ByRef parOrcamentario() As glbOrcamentario) As clsContainer

        Try
            Dim intAux As Short
            Dim parobjContainer = New clsContainer()
            ' As in fugCarregaContainerDespesa2, the early assignment makes an exception return
            ' the partly filled container.
            fugCarregaContainerDespesa = parobjContainer

            parobjContainer.AddField("dtAno", enuContainerDataType.CTypeInteger)
            parobjContainer.AddField("cdDespesa", enuContainerDataType.CTypeInteger)

            For intAux = 1 To UBound(parOrcamentario)
                parobjContainer.Insert()
                parobjContainer.FieldByName("dtAno").AsInteger = parOrcamentario(intAux).dtAnoExercicio
                parobjContainer.FieldByName("cdDespesa").AsInteger = Val(parOrcamentario(intAux).cdDespesa)
            Next

            Return parobjContainer

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns the reduced organ code of one expense, or 0 when the expense does not exist or the
    ''' query fails.
    ''' </summary>
    Public Function funConsultaOrgaoDaDespesa(ByVal pDtAno As Short, ByVal pcdDespesa As Integer) As Integer

        Dim objRs As DAORecordset

        On Error GoTo TrataErro

        funConsultaOrgaoDaDespesa = 0

        Dim sSQL As String
        sSQL = "Select cdOrgaoReduzido" & _
               "  FROM Despesa" & _
               " WHERE dtAno = " & pDtAno & _
               "   And cdDespesa = " & pcdDespesa
        If Not supCreateRecordset(sSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, objRs) Then
            ' A failed query goes to the same error exit as a runtime error, showing the current
            ' Err text.
            GoTo TrataErro
        End If
        If Not objRs.EOF Then
            funConsultaOrgaoDaDespesa = objRs("cdOrgaoReduzido").Value
        End If
        objRs.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function

    End Function

    ''' <summary>
    ''' Collects every organ in the process list for which the user has no UsuarioOrgao row in the
    ''' process year and, if there are any, shows them in a grid message and returns True. True
    ''' therefore means "save must be cancelled", as does an exception. False means every organ
    ''' passed or a query failed.
    ''' </summary>
    Public Function funVerificaPermissaoOrgaoXUsuario(ByVal pOrgaoProcesso As clsOrgaoProcesso, ByVal pAnoProcesso As Short, ByVal pcdUsuario As Short) As Boolean

        Try
            ' Verificar se possui permissão para todos os órgãos
            Dim sSql As String
            Dim rst As DAORecordset
            Dim objContainerOrgao = New clsContainer()

            objContainerOrgao.AddField("Código Do Órgão", enuContainerDataType.CTypeString)
            objContainerOrgao.AddField("Reduzido", enuContainerDataType.CTypeInteger)
            ' The trailing spaces are part of the field name, so the Fields lookup below must use
            ' exactly the same string.
            objContainerOrgao.AddField("Descrição                                      ", enuContainerDataType.CTypeString)

            pOrgaoProcesso.MoveFirst()

            Do While Not pOrgaoProcesso.EOF

                ' The subselect returns the user's code only when a UsuarioOrgao row exists for
                ' this organ and year; COALESCE turns "no row" into 0, which marks the organ as
                ' not allowed.
                sSql = "" & _
                " Select DISTINCT Orgao.cdOrgao " & _
                "  , Orgao.NmOrgao " & _
                "  , Orgao.cdOrgaoReduzido " & _
                "  , COALESCE((SELECT cdUsuario  " & _
                "      FROM UsuarioOrgao  " & _
                "        WHERE cdUsuario = " & pcdUsuario & _
                "       And cdOrgaoReduzido = " & pOrgaoProcesso.cdOrgaoReduzido & _
                "      And dtAno = " & pAnoProcesso & "    ), 0) AS cdUsuario " & _
                " FROM Orgao  " & _
                " LEFT JOIN UsuarioOrgao on " & _
                "      Orgao.dtAno = UsuarioOrgao.dtAno " & _
                "  AND Orgao.cdOrgaoReduzido = UsuarioOrgao.cdOrgaoReduzido " & _
                " WHERE Orgao.dtAno = " & pAnoProcesso & "  AND Orgao.cdOrgaoReduzido = " & pOrgaoProcesso.cdOrgaoReduzido

                ' A failed query ends the whole check with False, even if some organs were already
                ' collected.
                If Not supConsultaSQL(sSql, 0, glbDataBaseODBC, rst) Then
                    Return False
                End If

                If Not rst.EOF() Then
                    If rst.Fields("cdUsuario").Value = 0 Then
                        ' NÃO POSSUI PERMISSÃO DE USUÁRIO.
                        objContainerOrgao.Insert()
                        objContainerOrgao.Fields("Código Do Órgão").AsString = rst.Fields("cdOrgao").Value.ToString()
                        objContainerOrgao.Fields("Reduzido").AsInteger = rst.Fields("cdOrgaoReduzido").Value
                        objContainerOrgao.Fields("Descrição                                      ").AsString = rst.Fields("NmOrgao").Value.ToString
                    End If

                End If

                ' Closed on each pass because rst is reopened for the next organ.
                rst.Close()
                pOrgaoProcesso.MoveNext()

            Loop

            If objContainerOrgao.Count > 0 Then

                frmMsgBoxGrid.ShowForm("Foram encontrados os Órgãos a seguir onde o usuário não tem permissão." & vbCrLf &
                                       "Deverão ser eliminados esses Órgãos e as Despesas atreladas a eles." & vbCrLf &
                                       "Gravação Cancelada",
                                       "Órgãos presentes no processo",
                                       objContainerOrgao, False, True, False, False, False, Nothing, False)
                Return True
            End If

            Return False
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Builds the organ list query into glbSQL and the matching connection string into glbConnect;
    ''' nothing is executed here. Optional filters restrict it to organs of a management unit, to
    ''' leaf organs or to first-level organs.
    ''' </summary>
    Public Sub subMontaSqlOrgao(ByVal pardtAnoProcesso As Object, Optional ByVal parcdUG As Short = -1,
                                Optional ByVal parSomenteUltNivel As Boolean = False,
                                Optional ByVal parSomentePrimeiroNivel As Boolean = False)

        Try
            If Val(funLeParametro("InControlaUsuarioOrgao")) <> 0 Then
                ' With user control on, only organs joined to a UsuarioOrgao row for glbCdUsuario
                ' in the same year are listed.
                glbSQL = "SELECT Orgao.cdOrgao, Orgao.cdOrgaoReduzido, Orgao.NaOrgao, "
                ' nrnivel uses the same code-prefix rule as in subConsultaOrgaoRegistroPreco: 'S'
                ' when another code starts with this one, else 'A'.
                glbSQL &= " CASE WHEN (SELECT Count(*) FROM Orgao T1 WHERE T1.DtAno = Orgao.DtAno AND T1.CdOrgao LIKE Orgao.CdOrgao + '%' AND t1.cdorgao <> orgao.cdorgao) > 0 THEN 'S' ELSE 'A' END AS nrnivel"
                glbSQL &= " FROM Orgao, UsuarioOrgao "
                glbSQL &= " WHERE Orgao.cdOrgaoReduzido = UsuarioOrgao.cdOrgaoReduzido"
                glbSQL &= " AND Orgao.dtAno = UsuarioOrgao.dtAno"
                glbSQL &= " AND Orgao.dtAno = " & Val(pardtAnoProcesso)
                glbSQL = glbSQL & " AND UsuarioOrgao.cdUsuario = " & glbCdUsuario
            Else
                glbSQL = "select cdOrgao, cdOrgaoReduzido, naOrgao, CASE WHEN (SELECT Count(*) FROM Orgao T1 WHERE T1.DtAno = Orgao.DtAno AND T1.CdOrgao LIKE Orgao.CdOrgao + '%' AND t1.cdorgao <> orgao.cdorgao) > 0 THEN 'S' ELSE 'A' END AS nrnivel from Orgao WHERE dtAno = " & Val(pardtAnoProcesso)
            End If

            If parcdUG <> -1 Then
                ' For a unit whose type is not 1, keeps organs with at least one expense in that
                ' unit plus organs with no expense at all in the year.
                If funRetornaTipoUG(Val(pardtAnoProcesso), parcdUG) <> 1 Then
                    glbSQL &= "    AND  (Orgao.cdOrgaoReduzido IN (SELECT cdOrgaoReduzido"
                    glbSQL &= "                                From Despesa"
                    glbSQL &= "                               Where Despesa.dtAno = Orgao.dtAno"
                    glbSQL &= "                                 AND DESPESA.cdOrgaoReduzido  = ORGAO.cdOrgaoReduzido"
                    glbSQL &= "                                 AND DESPESA.cdUnidadeGestora = " & parcdUG & ")"
                    glbSQL &= "         OR NOT EXISTS (SELECT CDDESPESA"
                    glbSQL &= "                          From Despesa"
                    glbSQL &= "                         Where Despesa.dtAno = Orgao.dtAno"
                    glbSQL &= "                           AND DESPESA.cdOrgaoReduzido  = ORGAO.cdOrgaoReduzido))"
                End If
            End If

            If parSomenteUltNivel Then
                ' Leaf filter: keeps organs that no other organ of the year names as cdOrgaoPai.
                glbSQL &= " AND (SELECT COUNT(*) FROM ORGAO O2 "
                glbSQL &= "      Where O2.dtAno = Orgao.dtAno"
                glbSQL &= "      AND O2.cdOrgaoPai = ORGAO.cdOrgao) = 0"
            End If

            If parSomentePrimeiroNivel Then
                glbSQL &= " AND ORGAO.nrNivel = 1 "
            End If

            ' Added last, so any new filter has to be appended before this line.
            glbSQL &= " ORDER BY Orgao.cdOrgao"

            ' Platform 1 uses an empty connection string; any other platform uses the ODBC
            ' database's connect string.
            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when user control is off or when a UsuarioOrgao row exists for glbCdUsuario,
    ''' the organ and the year; False when the row is missing or the query fails. Overwrites glbSQL.
    ''' </summary>
    Public Function subVerificaPermissaoUsuarioOrgao(ByVal parAno As Short, ByVal parcdOrgaoReduzido As Integer) As Boolean

        Dim rsSnapShot As DAORecordset

        Try
            If Val(funLeParametro("InControlaUsuarioOrgao")) <> 0 Then
                glbSQL = " SELECT dtAno FROM UsuarioOrgao"
                glbSQL = glbSQL & " WHERE cdOrgaoReduzido = " & parcdOrgaoReduzido
                glbSQL = glbSQL & "   AND dtAno = " & parAno
                glbSQL = glbSQL & "   AND cdUsuario = " & glbCdUsuario

                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsSnapShot) Then
                    Return False
                End If

                If rsSnapShot.EOF Then
                    Return False
                End If

                rsSnapShot.Close()
            End If
            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

#Region "Valida órgão informado deve ser a última tela executada nos formulários"

    ''' <summary>
    ''' Keeps the old calling style: it places the SQL text from fugValidaCodigoOrgaoInformado in
    ''' glbSQL.
    ''' </summary>
    <Obsolete>
    Public Sub subValidaCodigoOrgaoInformado(ByVal parcdOrgaoReduzido As String, ByVal pardtAnoProcesso As String, Optional parApenasPrimeiroNivel As Boolean = False)
        glbSQL = fugValidaCodigoOrgaoInformado(parcdOrgaoReduzido, pardtAnoProcesso, parApenasPrimeiroNivel)
    End Sub

    ''' <summary>
    ''' Returns SQL text that selects one organ by reduced code and year, through UsuarioOrgao for
    ''' glbCdUsuario when user control is on. The query is not run here. On an exception the result
    ''' is Nothing.
    ''' </summary>
    Public Function fugValidaCodigoOrgaoInformado(ByVal parcdOrgaoReduzido As String, ByVal pardtAnoProcesso As String, Optional ByVal parApenasPrimeiroNivel As Boolean = False) As String
        Dim strSQL As String = String.Empty

        Try
            If Val(funLeParametro("InControlaUsuarioOrgao")) <> 0 Then
                strSQL = "SELECT Orgao.cdOrgao, Orgao.NaOrgao, Orgao.NmOrgao, Orgao.cdOrgaoPai, Orgao.sgOrgao, Orgao.nrNivel, Orgao.cdOrgaoReduzido "
                strSQL &= " FROM Orgao, UsuarioOrgao"
                strSQL &= " WHERE Orgao.dtAno = UsuarioOrgao.dtAno"
                strSQL &= " AND Orgao.cdOrgaoReduzido = UsuarioOrgao.cdOrgaoReduzido"
                strSQL &= " AND Orgao.dtAno = " & Val(pardtAnoProcesso)
                strSQL &= " AND Orgao.cdOrgaoReduzido = " & Val(parcdOrgaoReduzido)
                strSQL = strSQL & " AND UsuarioOrgao.cdUsuario = " & glbCdUsuario
            Else
                strSQL = "SELECT * FROM Orgao WHERE cdOrgaoReduzido = " & Val(parcdOrgaoReduzido)
                strSQL &= " AND dtAno = " & Val(pardtAnoProcesso)
            End If

            If parApenasPrimeiroNivel Then
                ' Qualified as Orgao.nrNivel, which works in both branches because the table is
                ' Orgao in each.
                strSQL &= " AND Orgao.nrNivel = 1 "
            End If

            Return strSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Checks that the user may access the organ of the given expense. Returns True when user
    ''' control is off or the expense is not found; returns False with pMensagem filled when the
    ''' user has no UsuarioOrgao row for that organ, and False without a message when the query
    ''' fails.
    ''' </summary>
    Public Function UsuarioPossuiPermissaoAcessoOrgaoDespesa(ByVal pCdDespesa As Integer, ByVal pDtAno As Long, ByVal pCdUsuario As Integer, ByRef pMensagem As String) As Boolean
        Dim pRst As DAORecordset

        Try
            Dim pSql = New Text.StringBuilder(String.Empty)

            If Val(funLeParametro("InControlaUsuarioOrgao")) <> 0 Then
                ' PERMITIDO is the joined organ code, or 0 when the LEFT JOIN finds no
                ' UsuarioOrgao row for this user.
                pSql.AppendLine("SELECT D.cdOrgaoreduzido, COALESCE(UO.cdOrgaoReduzido,0) AS PERMITIDO")
                pSql.AppendLine("  FROM DESPESA D ")
                pSql.AppendLine("  LEFT JOIN USUARIOORGAO UO ")
                pSql.AppendLine("    ON D.cdOrgaoReduzido = UO.cdOrgaoReduzido")
                pSql.AppendLine("   AND D.dtAno = UO.dtAno")
                pSql.AppendLine(String.Format("   AND UO.cdUsuario = {0}", pCdUsuario))
                pSql.AppendLine(String.Format(" WHERE D.dtAno = {0}", pDtAno))
                pSql.AppendLine(String.Format("   AND D.cdDespesa = {0}", pCdDespesa))

                If Not supConsultaSQL(pSql.ToString, 0, glbDataBaseODBC, pRst) Then
                    Return False
                End If

                If Not pRst.EOF Then
                    If pRst.Fields("PERMITIDO").Value = 0 Then
                        pMensagem = String.Format(String.Format("Usuário {0} não possui permissão de acesso para o Órgão/Unidade {1} relacionado à despesa {2}.", funProcuraNmUsuario(), pRst.Fields("cdOrgaoReduzido").Value, pCdDespesa))
                        pRst.Close()
                        Return False
                    End If
                End If
                pRst.Close()

            End If

            Return True

        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks a UsuarioOrgao row for the given user, organ and year when user control is on. On a
    ''' denial the message is always put in pMensagem and shown only if pMostraMensagem is True.
    ''' Returns True when control is off or the row exists.
    ''' </summary>
    Public Function UsuarioPossuiPermissaoAcessoOrgao(ByVal parcdOrgaoReduzido As Integer, ByVal pardtAnoProcesso As Long, ByVal pCdUsuario As Integer, Optional ByVal pMostraMensagem As Boolean = True, Optional ByRef pMensagem As String = "") As Boolean

        Dim rsSnapShot As DAORecordset

        Try

            If Val(funLeParametro("InControlaUsuarioOrgao")) <> 0 Then

                If Not supCreateRecordset(" Select cdOrgaoReduzido " & _
                                          " from UsuarioOrgao" & _
                                          " where dtAno = " & pardtAnoProcesso & _
                                          " And cdOrgaoReduzido = " & parcdOrgaoReduzido & _
                                          " And cdUsuario = " & pCdUsuario, 0, glbDatabase, _
                                          glbDataBaseODBC, TipoRecordset.dbOpenDynaset, _
                                          glbPlataforma, rsSnapShot) Then

                    ' The mouse pointer is reset to the default on both failure paths before
                    ' returning.
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    rsSnapShot.Close()
                    Return False

                Else

                    If rsSnapShot.EOF Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        rsSnapShot.Close()
                        pMensagem = String.Format("Usuário {0} não possui permissão de acesso para o Órgão/Unidade.", funProcuraNmUsuario())
                        If pMostraMensagem Then
                            supSMsgBox(pMensagem, vbExclamation)
                        End If
                        Return False
                    End If

                End If

                rsSnapShot.Close()
            End If

            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' True when an ORGAOPROCESSO row exists for this exact exercise year, process year, type,
    ''' number and reduced organ code.
    ''' </summary>
    Public Function funProcuraOrgaoProcesso(ByVal parAnoExercicio As Short,
                                            ByVal parAnoProcesso As Short, ByVal parTpProcesso As Short,
                                            ByVal parNrProcesso As Integer, ByVal parcdOrgaoReduzido As Integer) As Boolean

        Dim sSql = "SELECT dtAnoProcesso FROM ORGAOPROCESSO " &
            " WHERE dtAnoExercicio = " & CStr(parAnoExercicio) &
            " AND dtAnoProcesso = " & CStr(parAnoProcesso) &
            " AND cdTipoProcesso = " & CStr(parTpProcesso) &
            " AND NrProcesso = " & parNrProcesso &
            " AND cdOrgaoReduzido = " & CStr(parcdOrgaoReduzido)

        Return clsSQL.ConsultaTemRegistros(sSql, Nothing)

    End Function

    ''' <summary>
    ''' Old name kept for callers; it forwards to funProcuracdOrgao.
    ''' </summary>
    <Obsolete>
    Public Function ProcuracdOrgao(ByVal pcdOrgaoReduzido As Integer, ByVal pDtAno As Short) As Double
        Return funProcuracdOrgao(pcdOrgaoReduzido, pDtAno)
    End Function

    ''' <summary>
    ''' Looks up the full organ code from its reduced code and year and formats it with zeros: five
    ''' digits when glbUF is SC and glbExercicio is after 2007, otherwise four. The width rule uses
    ''' the global exercise, not pDtAno. Returns 0 when the organ is not found or the query fails.
    ''' </summary>
    Public Function funProcuracdOrgao(ByVal pcdOrgaoReduzido As Integer, ByVal pDtAno As Short) As Double

        Dim rsSnapShot As DAORecordset

        Try
            funProcuracdOrgao = 0

            glbSQL = "SELECT cdOrgao FROM Orgao where cdOrgaoReduzido = " & pcdOrgaoReduzido & " AND dtAno = " & pDtAno
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsSnapShot) Then
                Exit Function
            End If

            If Not rsSnapShot.EOF Then
                If glbUF.Value = "SC" Then
                    If glbExercicio > 2007 Then
                        funProcuracdOrgao = VB6Methods.Format6(rsSnapShot("cdOrgao").Value, "00000", 0, 0)
                    Else
                        funProcuracdOrgao = VB6Methods.Format6(rsSnapShot("cdOrgao").Value, "0000", 0, 0)
                    End If
                Else
                    funProcuracdOrgao = VB6Methods.Format6(rsSnapShot("cdOrgao").Value, "0000", 0, 0)
                End If
            End If
            rsSnapShot.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns naOrgao for the year and reduced code, the text "Não Cadastrado" when no row exists,
    ''' and "" when the query fails.
    ''' </summary>
    Public Function funProcuradsOrgao(ByVal pdtAnoPesquisa As String, ByVal pcdOrgaoReduzido As String) As String

        Dim rsSnapShot As DAORecordset

        Try
            funProcuradsOrgao = ""

            If Not supCreateRecordset("SELECT naOrgao " & _
                                      " FROM Orgao WHERE dtAno = " & Val(pdtAnoPesquisa) & _
                                      " AND cdOrgaoReduzido = " & Val(pcdOrgaoReduzido), 0, glbDatabase, _
                                      glbDataBaseODBC, TipoRecordset.dbOpenDynaset, _
                                      glbPlataforma, rsSnapShot) Then
                Exit Function
            End If

            If Not rsSnapShot.EOF Then
                funProcuradsOrgao = rsSnapShot("NaOrgao").Value
            Else
                funProcuradsOrgao = "Não Cadastrado"
            End If
            rsSnapShot.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns nmOrgao for the reduced code and year. Val turns both text arguments into numbers,
    ''' so blank input queries code 0 and year 0. fugValidaOrgaoRegistroPreco takes an empty result
    ''' as "organ not registered".
    ''' </summary>
    Public Function ProcuraNmOrgao(ByVal pcdOrgaoReduzido As String, ByVal pDtAno As String) As String

        Try
            ProcuraNmOrgao = clsSQL.RetornaValorSqlString("Select nmOrgao FROM Orgao WHERE cdOrgaoReduzido = " & Val(pcdOrgaoReduzido) & " AND dtAno = " & Val(pDtAno), "nmOrgao")

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns dsMascara for the given exercise, or from the first row of the whole table when no
    ''' year is passed. With no rows the result stays Nothing.
    ''' </summary>
    Public Function ProcuraMascaraOrgao(Optional ByVal parAnoExercicio As String = "") As String
        Try

            glbSQL = "SELECT dsMascara FROM Mascara"
            If parAnoExercicio <> "" Then
                glbSQL = glbSQL & " where exercicio = " & Val(parAnoExercicio)
            End If

            Dim rst As DAORecordset

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then
                Exit Function
            End If

            If rst.RecordCount > 0 Then
                ProcuraMascaraOrgao = rst.Fields("dsMascara").Value
            End If

            rst.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Replaces parOrgao (ByRef) with the code one level up, worked out from the mask, and returns
    ''' that code when it exists in Orgao for the year, or "" otherwise. The caller's variable is
    ''' changed even when the parent does not exist.
    ''' </summary>
    Public Function OrgaoProcuraOrgaoPai(ByRef parOrgao As Object, ByVal parAno As Object, ByVal parMascara As Object) As String

        Dim rsSnapShot As DAORecordset

        Try
            OrgaoProcuraOrgaoPai = ""

            parOrgao = supDesceNivelMascara(parOrgao, parMascara)
            ' Single quotes are doubled so the code can sit inside a SQL string literal.
            glbSQL = "Select * from Orgao where cdOrgao ='" & Replace(CStr(parOrgao), "'", "''") & "'" & " AND dtAno = " & Val(parAno)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsSnapShot) Then
                Exit Function
            End If
            If rsSnapShot.RecordCount > 0 Then
                OrgaoProcuraOrgaoPai = rsSnapShot.Fields("cdOrgao").Value
            End If
            rsSnapShot.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Tells whether an organ has children by reading the next code in sort order for the year.
    ''' Children share the parent's code as a prefix, so the next code starts with the parent code
    ''' only when a child exists. Returns True when the query itself fails.
    ''' </summary>
    Public Function ProcuraOrgaoFilho(ByVal PtxtcdOrgao As Object, ByVal parExercicio As Object) As Object

        Dim rsSnapShot As DAORecordset

        Try
            ProcuraOrgaoFilho = True
            glbSQL = "Select top 1 cdOrgao from Orgao where cdOrgao >'" & Replace(CStr(PtxtcdOrgao), "'", "''") & "'" & " AND dtAno = " & Val(parExercicio) & " order by cdOrgao"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsSnapShot) Then
                Exit Function
            End If
            If rsSnapShot.RecordCount = 0 Then
                ProcuraOrgaoFilho = False
            Else
                ' InStr returns 1 only for a prefix match, so any other result means the next code
                ' belongs to a different branch. Example: after 01.02 the next code 01.02.001
                ' gives True, while 01.03 gives False.
                If InStr(rsSnapShot.Fields("cdOrgao").Value, PtxtcdOrgao) = 0 Or InStr(rsSnapShot.Fields("cdOrgao").Value, PtxtcdOrgao) <> 1 Then
                    ProcuraOrgaoFilho = False
                End If
            End If
            rsSnapShot.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Function

    ''' <summary>
    ''' Walks up the levels of a masked organ code and returns True as soon as a level ends in a
    ''' segment made only of zeros. It returns True at once when the whole code, without the mask,
    ''' is 0. It returns False only when every level, up to an empty code, ends in a non-zero digit.
    ''' </summary>
    Public Function OrgaoVerificaMascaraZerada(ByVal parOrgao As String, ByVal parMascara As String) As Boolean

        Dim IntLen As Short
        Dim iLenOrg As Short
        Dim iCont As Short
        Dim iMarca As Short
        Dim auxNOrg As String = ""

        Try
            OrgaoVerificaMascaraZerada = True
            auxNOrg = parOrgao
            If Val(supTiraMascara(parOrgao, IntLen)) = 0 Then
                Exit Function
            End If
            Do While auxNOrg <> ""
                iLenOrg = Len(auxNOrg)
                iMarca = -1
                ' Scans the last segment from right to left. Reaching a dot first means every
                ' character after it was zero, so iMarca stays -1.
                For iCont = iLenOrg To 1 Step -1
                    If Mid(auxNOrg, iCont, 1) = "." Then
                        Exit For
                    End If
                    ' The character is compared with the number 0, so any digit other than "0"
                    ' counts as non-zero.
                    If Mid(auxNOrg, iCont, 1) <> 0 Then
                        iMarca = 0
                        Exit For
                    End If
                Next iCont
                If iMarca <> 0 Then
                    Exit Function
                End If
                ' Removes the mask, drops one level and reapplies the mask, so the next pass
                ' checks the parent's last segment.
                auxNOrg = supEditaMascara(supDesceNivelMascara(supTiraMascara(auxNOrg, IntLen), parMascara), parMascara)
            Loop
            OrgaoVerificaMascaraZerada = False

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns dsMascara for the year, or "" when there is no row or the query fails. It reads the
    ''' global glbSnapShot after the call, so it depends on supCreateRecordset opening its result
    ''' there when no recordset argument is passed.
    ''' </summary>
    Public Function OrgaoMascara(ByVal parAno As Short) As String

        OrgaoMascara = ""

        glbSQL = "SELECT * FROM Mascara WHERE Exercicio = " & Val(parAno)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            OrgaoMascara = glbSnapShot.Fields("dsMascara").Value
        End If
        glbSnapShot.Close()

    End Function

End Module
