' Looks up registered codes for financial transfers, organs and funded debts, and prepares the
' masks and budget parameters used by the filter. Each lookup works in one of two modes. When
' parConsulta is true, it builds a prefix-match query and fills shared globals (glbSQL, glbCampo,
' glbNomeColunas, glbTamanhoColunas, glbRetorno) before opening the selection grid through
' supConsultaTabela2. The chosen row comes back through glbItemSelect and is read with
' supRetiraRetorno. Otherwise it runs an exact-match query and fills the description, or warns the
' user. Parameter loading runs once per instance, guarded by glfCarregouParametro.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports SULibrary

Partial Public Class clsFiltro: Implements System.IDisposable

    '- coleções ------------------------------------------------------

    Public Function funConsultaTransferenciaFinanceira(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        '- assume que algo pode dar errado --------------------------------
        funConsultaTransferenciaFinanceira = False

        ' From here on, any runtime error jumps to L0. The function stays False unless it reaches
        ' the assignment before Exit Function.
        On Error GoTo L0

        Dim r As RecordSetFinanceira

        ' The view is wrapped as the derived table PreConsulta, so the WHERE and ORDER BY appended
        ' below act on the view's output columns.
        glbSQL = "SELECT * FROM (SELECT * FROM QueryTransferenciaFinanceira) PreConsulta "

        If parConsulta Then
            ' Prefix match with embedded quotes doubled. For example, parCodigo "12" becomes LIKE
            ' '12%', and O'B becomes O''B.
            glbSQL = glbSQL & " WHERE cdTransferenciaFinanceira like '" & Replace(parCodigo, "'", "''") & "%'"
        Else
            glbSQL = glbSQL & " WHERE cdTransferenciaFinanceira = '" & Replace(parCodigo, "'", "''") & "'"
        End If
        ' Adds a trailing space so the ORDER BY text appended next does not run into the filter
        ' value.
        glbSQL = glbSQL & Space(1)

        If parConsulta Then
            glbSQL = glbSQL & " ORDER BY cdTransferenciaFinanceira"
            glbConnect = glbDatabaseMvtoODBC.Connect

            glbTituloConsulta = "Transferência Financeira"
            ' The five field names line up by position with the five headers and the five widths
            ' in glbTamanhoColunas.
            glbCampo = "[cdTransferenciaFinanceira] [dsFinalidade] [cdOrgaoUGOrigem] [cdOrgaoUGDestino] [vlTransferido]"
            If glbUsaAudesp Then
                glbNomeColunas = "[Código] [Finalidade] [Órgão Concessor] [Órgão Recebedor] [Vl.Transferência]"
            Else
                glbNomeColunas = "[Código] [Finalidade] [UG Concessora] [UG Recebedora] [Vl.Transferência]"
            End If
            glbTamanhoColunas = "10 40 16 16 17"
            ' Two return fields, read back in this order by the two supRetiraRetorno calls below:
            ' code first, then purpose.
            glbRetorno = "cdTransferenciaFinanceira dsFinalidade"
            glbMensagemConsulta = ""

            CType(frmConsultaTabela, VBLibrary.VB6Form).Width = 10000

            supConsultaTabela2("SOMENTEPADRAO", glbSQL, 0, Nothing)

            ' An empty glbItemSelect means nothing was chosen. The function still returns True and
            ' leaves parCodigo and parDescricao unchanged.
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                ' Clears the selection so the next lookup does not pick up this result.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If
        Else
            r = New RecordSetFinanceira

            ' If the query fails, the function returns False without a message.
            If Not r.ExecSQL(glbSQL, enuBancoFinanceira.CMovimento) Then
                Exit Function
            End If

            ' No match clears the description, warns the user and returns False. parCodigo keeps
            ' what the user typed.
            If r.EOF Then
                r = Nothing
                parDescricao = ""
                supSMsgBox("Transferência Financeira não cadastrada!", vbExclamation)
                Exit Function
            Else
                ' The code is replaced by the trimmed value stored in the database.
                parCodigo = Trim(r("cdTransferenciaFinanceira"))
                parDescricao = r("dsFinalidade")
            End If

            r = Nothing
        End If
        funConsultaTransferenciaFinanceira = True

        Exit Function
L0:

        ' Shows the translated error. Resume then runs the statement that raised the error again.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume
        Exit Function
    End Function

    Public Function funConsultaOrgaoConcRec_LOA(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        ' Runs before the query is built, ahead of the permission join below.
        Call funRetornaGrupoUnidadeGestora()

        funConsultaOrgaoConcRec_LOA = False

        ' The inner query is an anti-join. It left-joins the denied-permission table on unit,
        ' organ and the current user, and keeps only rows with no match (Is Null). cdunidade = 0
        ' keeps organ-level rows only.
        glbSQL = "SELECT * FROM (SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.dsOrgaoUnidade "
        glbSQL = glbSQL & "FROM orgaoUnidade LEFT JOIN " & glbNomePermissaoNegadaOrgao
        glbSQL = glbSQL & " ON (orgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade"
        glbSQL = glbSQL & " AND orgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao"
        glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdusuario = " & glbCdUsuario & ")"
        glbSQL = glbSQL & " WHERE " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null"
        glbSQL = glbSQL & " AND orgaoUnidade.cdunidade = 0) preConsulta "

        If parConsulta Then
            glbSQL = glbSQL & " WHERE cdOrgao like '" & Replace(parCodigo, "'", "''") & "%'"
        Else
            ' With no wildcard added, LIKE matches the exact code unless the user types % or _.
            glbSQL = glbSQL & " WHERE cdOrgao like '" & Replace(parCodigo, "'", "''") & "'"
        End If

        If parConsulta Then
            glbSQL = glbSQL & " ORDER BY dsOrgaoUnidade"
            glbConnect = glbDatabaseMvtoODBC.Connect

            glbTituloConsulta = "Órgão"
            glbNomeTabela = "Órgão"
            glbCampo = "[cdOrgao] [dsOrgaoUnidade]"
            glbNomeColunas = "[Código] [Nome]"
            glbTamanhoColunas = ""
            glbRetorno = "cdOrgao dsOrgaoUnidade"
            glbMensagemConsulta = ""
            ' Unlike the other lookups, consult mode returns True only when a row was actually
            ' selected.
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                funConsultaOrgaoConcRec_LOA = True
            End If
        Else

            ' On success the rows are read from the shared glbSnapShot. If the recordset cannot be
            ' created, the function returns False without a message.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then

                If glbSnapShot.EOF() = False Then
                    parCodigo = Trim(glbSnapShot("cdOrgao").Value)
                    parDescricao = glbSnapShot("dsOrgaoUnidade").Value
                    funConsultaOrgaoConcRec_LOA = True
                Else
                    parDescricao = ""
                    supSMsgBox("Órgão não cadastrado!", vbExclamation)
                End If

            End If

        End If

    End Function

    Public Function funConsultaDividaFundada(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        '- assume que algo pode dar errado --------------------------------
        funConsultaDividaFundada = False

        On Error GoTo L0

        Dim r As RecordSetFinanceira

        '- carregando dados da consulta ---------------------------------------
        glbSQL = "SELECT * FROM (SELECT * FROM Dataview_Divida_Fundada) PreConsulta "
        ' Limits the rows to the unit-manager groups mapped to the current UnidadeGestora.
        glbSQL = glbSQL & " WHERE cdGrupoUnidadeGestora IN ( Select cdGrupoUnidadeGestora from DATAVIEW_GRUPO_UG_MAP where cdUnidadeGestora = " & UnidadeGestora & ")"
        ' An empty code adds no code filter. In exact mode, the first matching debt of any code is
        ' then returned.
        If parCodigo <> "" Then
            glbSQL = glbSQL & " and cdDividaFundada = '" & Replace(parCodigo, "'", "''") & "'"
        End If

        ' This correlated subquery keeps only the newest version in force on the movement date for
        ' each group and debt. For example, with versions dated 2020 and 2023 and a movement date
        ' in 2022, the 2020 row is kept.
        glbSQL = glbSQL & " AND dtvigencia = (Select MAX(dtVigencia) "
        glbSQL = glbSQL & "                         FROM " & glbPrefixoPPA & "PPA.dbo.PPADividaFundada  PDF "
        glbSQL = glbSQL & "                        WHERE PDF.cdGrupoUnidadeGestora = PreConsulta.cdGrupoUnidadeGestora "
        glbSQL = glbSQL & "                          AND PDF.cdDividaFundada = PreConsulta.cdDividaFundada "
        glbSQL = glbSQL & "                       AND PDF.dtVigencia <= " & funSQLAjustaData(glbDtMovimento) & " )"

        If parConsulta Then
            glbSQL = glbSQL & " ORDER BY cdDividaFundada"
            glbConnect = glbDatabaseMvtoODBC.Connect

            glbTituloConsulta = "Dívida Fundada"
            glbCampo = "@cdDividaFundada cdContaContabilPassivoNaoCirculante NivelPassivoNaoCirculante dsPassivoNaoCirculante cdContaContabilPassivoCirculante NivelPassivoCirculante dsPassivoCirculante nmCredor"

            ' dsContrato is returned as the description even though it is not among the displayed
            ' columns.
            glbRetorno = "cdDividaFundada dsContrato"
            ' Eight headers and eight widths pair by position with the eight entries of glbCampo.
            glbNomeColunas = "[Código] [Conta Passivo Não Circulante] [Nível Contábil] [Descrição Conta] [Conta Passivo Circulante] [Nível Contábil] [Descrição Conta] [Credor]"
            glbTamanhoColunas = "10 25 20 30 25 20 30 40"
            glbMensagemConsulta = ""

            CType(frmConsultaTabela, VBLibrary.VB6Form).Width = 10000

            supConsultaTabela2("SOMENTEPADRAO", glbSQL, 0, Nothing)

            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If
        Else
            r = New RecordSetFinanceira

            If Not r.ExecSQL(glbSQL, enuBancoFinanceira.CMovimento) Then
                Exit Function
            End If

            If r.EOF Then
                r = Nothing
                parDescricao = ""
                supSMsgBox("Código da Dívida Fundada não cadastrado!", vbExclamation)
                Exit Function
            Else
                parCodigo = Trim(r("cdDividaFundada"))
                parDescricao = r("dsContrato")
            End If

            r = Nothing
        End If
        funConsultaDividaFundada = True

        Exit Function
L0:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume
        Exit Function
    End Function

    Private Sub InserirCampoListaDisponivel(ByVal parCampo As clsFiltroCampo)

        ' Each field is stored keyed by its dsCampo, so it can later be found by that name.
        glfCamposDisponiveis.Add(parCampo, parCampo.dsCampo)

    End Sub

    Private Sub subInicializaParametrosMovimento()

        Dim rs As VBLibrary.DAORecordset
        Dim parmPL As clsParametrosPL
        Dim DtAux As String = ""

        ' Loads only once per instance. Later calls return immediately.
        If Not glfCarregouParametro Then
            'Pegar parâmetros de acordo com data do movimento
            If glbDadosPPA.DataFinal Then
                DtAux = "01/01/" & glbDadosPPA.DataFinal
            ElseIf glbDadosLDO.DtAnoReferencia Then
                DtAux = "01/01/" & glbDadosLDO.DtAnoReferencia
            Else
                DtAux = "01/01/" & glbExercicio
            End If
            parmPL = New clsParametrosPL
            parmPL.CarregaVigencia(DtAux)

            'Carrega Mascaras
            glfMascaraFonteRecurso = parmPL.MascaraFonteRecursos

            'Carrega máscaras de edição
            glfNaturezaDespesa = New clsNaturezaDespesa
            glfBDNaturezaDespesa = New clsObjBancoDados
            glfBDNaturezaDespesa.Inicializar(glfNaturezaDespesa, enuBancoFinanceira.CAuditoria)
            ' The expense and revenue masks use the fiscal year, not the date in DtAux.
            glfNaturezaDespesa.VigenciaNaturezaDespesa.CarregaVigenciaData("01/01/" & glbExercicio)
            glfMascaraDespesa = glfNaturezaDespesa.VigenciaNaturezaDespesa.funRetornaMascaraEdicao

            glfNaturezaReceita = New clsNaturezaReceita
            glfBDNaturezaReceita = New clsObjBancoDados
            glfBDNaturezaReceita.Inicializar(glfNaturezaReceita, enuBancoFinanceira.CAuditoria)
            glfNaturezaReceita.VigenciaNaturezaReceita.CarregaVigenciaData("01/01/" & glbExercicio)
            glfMascaraReceita = glfNaturezaReceita.VigenciaNaturezaReceita.funRetornaMascaraEdicao

            ' The detailed-source mask takes priority over the application-code mask. The value
            ' stays empty when neither is enabled.
            glfMascaraAplicacao = ""
            If parmPL.UtilizaDetalhamentoFR Then
                glfMascaraAplicacao = parmPL.MascaraDetalhamentoFR
            ElseIf parmPL.UtilizaCodigoAplicacao Then
                glfMascaraAplicacao = parmPL.MascaraCodigoAplicacao
            End If

            parmPL = Nothing

            ' TOP 1 with descending dtVigencia picks the newest parameter row whose year is not
            ' later than the movement year.
            If Not supCreateRecordset(" SELECT TOP 1 * FROM ParametrosPPA " & _
                                  " WHERE Year ( ParametrosPPA.dtVigencia ) <= " & Year(glbDtMovimento) & _
                                  " ORDER BY ParametrosPPA.dtVigencia DESC", _
                                  0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rs) Then
                ' Raises error 50901 to the caller, and glfCarregouParametro stays False.
                Err.Raise(50901, "filtroGlobal", "Falha ao tentar carregar os parametros do orcamento")
            Else

                ' With no parameter row, the recordset is closed before error 50901 is raised.
                If rs.EOF = True Then
                    rs.Close()
                    Err.Raise(50901, "filtroGlobal", "Parametros do orcamento ausentes")
                Else
                    glfnrMascaraUnidade = rs("nrMascaraUnidade").Value
                    glfdsDepartamento = rs("dsDepartamento").Value
                    glfdsDeptoReduzido = rs("dsDeptoReduzido").Value
                    glfnrMascaraDepartamento = rs("nrMascaraDepartamento").Value
                End If

            End If
            rs.Close()

            ' Set only after every step has succeeded, so a raised error lets the next call retry
            ' the whole load.
            glfCarregouParametro = True
        End If

    End Sub

    Private Sub Class_Initialize_VB6()

        ' The action mask has three segments when subprojects and subactivities are in use, and
        ' two otherwise.
        glfUtilizaSubProjetoSubAtividade = funUtilizaSubProjetoSubAtividade()

        If glfUtilizaSubProjetoSubAtividade Then
            glfMascaraAcao = "0.000.000"
        Else
            glfMascaraAcao = "0.000"
        End If

    End Sub

    Public ReadOnly Property QtdeMaxCamposAgrupamento() As Integer
        Get
            ' Reports how many grouping fields are currently held, not a fixed limit.
            Return glfCamposAgrupamento.Count
        End Get
    End Property

    Public ReadOnly Property ColunasGroupBy() As String
        Get
            ' Returns the GROUP BY column text as it is stored in glfGroupBy. The property does no
            ' formatting of its own.
            Return glfGroupBy
        End Get
    End Property

    Public ReadOnly Property ColunasSelect() As String
        Get
            ' Returns the SELECT column text as it is stored in glfSelect.
            Return glfSelect
        End Get
    End Property
End Class
