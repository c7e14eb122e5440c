' Maintains, in a grid, which company (agrupadora) each company (agrupada) is grouped under for
' one grouping code held in glfTCEAgrupamento, and saves those links to AGRUPAMENTO_EMPRESA.
' Form_Load sets defaults and builds the grid columns. InicializaVariaveis then fills
' glfGrid.Dados, first with the already linked companies and then with every company that has no
' link. Edits to the agrupadora column pass through trgGrade_CellValidate, which checks the
' in-memory rows against chained or self grouping. It also checks the company databases for rows
' flagged as sent in a logical-deletion table. Grava replaces the saved links inside one
' transaction, and Exclui deletes one link. Most helpers scan glfGrid.Dados from the first row and
' leave its cursor elsewhere, so callers set Dados.Index back to the row they need.
Imports VBLibrary

Imports GP.Dominio
Imports GP.DAO
Imports System.Security.Principal
Imports Microsoft.Win32
Imports SUControls
Imports SULibrary

''' <summary>
''' Controller built on an ISUForm. Public members named after trgGrade and sbbButtonBar events act
''' as their handlers. Only glfGrid_AntesExcluirExt and trgGrade_CellValidate carry a Handles
''' clause.
''' </summary>
Public Class clrAgrupamentoEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Inscription type and number of the current company, read from the Empresa table in
    ''' InicializaVariaveis only when glfFiltroPorInscricao is set. When that filter is on, every
    ''' company query is restricted to these values. Both stay 0 when the table has no row.
    ''' </summary>
    Dim glftpInscricaoEmpresaAtual As Short
    Dim glfnrInscricaoEmpresaAtual As Double
    ''' <summary>
    ''' Set by a grid click and cleared on load and on Limpa. Habilita reads it to decide whether
    ''' the Grava and Exclui buttons can be enabled at all.
    ''' </summary>
    Dim glfHabilitaBotoes As Boolean
    ''' <summary>
    ''' Set through RecebeParametros. Form_Load forces it to False when no grouping code was
    ''' supplied.
    ''' </summary>
    Dim glfFiltroPorInscricao As Boolean
    ''' <summary>
    ''' Grouping code written between double quotes into every AGRUPAMENTO_EMPRESA query. Form_Load
    ''' replaces an empty value with "TCE".
    ''' </summary>
    Dim glfTCEAgrupamento As String = ""
    ''' <summary>
    ''' Created in GradeInicializa. Its Dados rows carry cdEmpresaAgrupada, dsNomeEmpresa,
    ''' nrInscricao, cdEmpresaAgrupadora and dsNomeEmpresaAgrupadora. It is declared WithEvents so
    ''' AntesExcluirExt can be handled here.
    ''' </summary>
    Dim WithEvents glfGrid As clsGridData
    Public WithEvents trgGrade As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns the state code (sgUF) of the filial linked to the Empresa table of the named
    ''' database. The query addresses that database with three-part names but runs on the
    ''' glbDataBaseEmpresa connection. The query has no company filter, so the first joined row
    ''' wins. Returns "" when no row comes back or the query fails to open.
    ''' </summary>
    Function BuscaEstadoEmpresa(ByVal parNomeDatabase As String) As String
        Dim vllRs As DAORecordset
        Dim parSgUF As String
        Dim vlWhere As String
        vlWhere = "Select UnidadeFederacao.sgUF  from "
        BuscaEstadoEmpresa = ""
        vlWhere = vlWhere & parNomeDatabase & ".dbo.Empresa, "
        vlWhere = vlWhere & parNomeDatabase & ".dbo.Filial, "
        vlWhere = vlWhere & parNomeDatabase & ".dbo.UnidadeFederacao "
        vlWhere = vlWhere & " Where Filial.cdFilial = empresa.cdFilial "
        vlWhere = vlWhere & " and UnidadeFederacao.cdpais = filial.cdPais and UnidadeFederacao.cdUF = filial.cdUF "

        Try
            If supCreateRecordset(vlWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenForwardOnly, glbPlataforma, vllRs) Then
                If Not vllRs.EOF Then
                    BuscaEstadoEmpresa = vllRs("sgUF").Value
                End If
            End If
        Finally
            vllRs.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns a blocking message, or "" when the change may proceed. parTipo "E" is a grid delete,
    ''' "BE" is a button delete, and "A" is a change of agrupadora. The method first finds the saved
    ''' link of the agrupada under this grouping code and the physical database of its agrupadora.
    ''' It then counts rows whose IN_ENVIADO is -1 in that database's logical-deletion table, and
    ''' any such row produces the message.
    ''' </summary>
    Function VerificaSeExisteVinculoComBaixaLogica(ByVal parTipo As String, ByVal parcdEmpresaAgrupada As Integer) As String
        Dim vlRs As DAORecordset
        Dim vlRs2 As DAORecordset
        Dim parNomeDatabase As String = ""
        Dim parWhere As String
        Dim parSelect As String = "SELECT A.CD_EMPRESA_AGRUPADA CdEmpresaAgrupada, "
        Dim parverificaSecadastro As Boolean = False
        Dim parNomeTabela As String = ""
        VerificaSeExisteVinculoComBaixaLogica = ""
        parSelect = parSelect & " A.CD_EMPRESA_AGRUPADORA CdEmpresaAgrupadora, B.nmFisicoDB"
        parSelect = parSelect & " from AGRUPAMENTO_EMPRESA A "
        parSelect = parSelect & "  INNER  JOIN  GPview_eSocial_Empresa B on (B.CDEMPRESA = A.CD_EMPRESA_AGRUPADORA) "
        parSelect = parSelect & "  WHERE A.CD_EMPRESA_AGRUPADA = " & parcdEmpresaAgrupada
        parSelect = parSelect & "  and A.CD_AGRUPAMENTO = """ & glfTCEAgrupamento & """"
        Try
            If supCreateRecordset(parSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUOpenForwardOnly, glbPlataforma, vlRs) Then
                ' With no saved link, types "A" and "BE" fall back to the agrupada's own database,
                ' and parverificaSecadastro records this. Example: "A" for company 12 with no link
                ' uses 12's database, so a positive count gives the "não pode ser vinculada"
                ' message. If 12 were linked to 5, database 5 would be checked and the "não pode
                ' ser alterada" message would be returned. Type "E" with no link checks nothing
                ' and returns "".
                If vlRs.EOF And (parTipo = "A" Or parTipo = "BE") Then
                    parverificaSecadastro = True
                    ' The fallback reuses vlRs, so the EOF test below reads whichever query ran
                    ' last.
                    parSelect = "SELECT nmFisicoDB FROM GPview_eSocial_Empresa WHERE cdempresa = " & parcdEmpresaAgrupada
                    If supCreateRecordset(parSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUOpenForwardOnly, glbPlataforma, vlRs) = False Then
                        Exit Function
                    End If
                End If
                If Not vlRs.EOF Then
                    parNomeDatabase = vlRs("nmFisicoDB").Value
                    ' An empty table name means neither table name was found in that database, and
                    ' the method then returns "", which does not block.
                    parNomeTabela = BuscaNameSysTable(parNomeDatabase, True)
                    If parNomeTabela = "" Then
                        vlRs.Close()
                        Exit Function
                    End If
                    parWhere = "SELECT COUNT(*) QTD FROM " & parNomeDatabase & ".dbo." & parNomeTabela & " Where IN_ENVIADO = -1"

                    If supCreateRecordset(parWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenForwardOnly, glbPlataforma, vlRs2) = False Then
                        Exit Function
                    End If
                    ' A count of 0 leaves the result "", so the operation is allowed.
                    If vlRs2("qtd").Value > 0 Then
                        If parTipo = "E" Or parTipo = "BE" Then
                            VerificaSeExisteVinculoComBaixaLogica = "Registro não pode ser excluído, existe remessa enviada com a empresa agrupadora."
                        ElseIf parTipo = "A" Then
                            If parverificaSecadastro Then
                                VerificaSeExisteVinculoComBaixaLogica = "Empresa agrupada com remessa enviada não pode ser vinculada a uma empresa agrupadora."
                            Else
                                VerificaSeExisteVinculoComBaixaLogica = "Empresa agrupadora não pode ser alterada, remessa já enviada."
                            End If
                        End If
                        vlRs2.Close()
                    End If
                End If
            End If
        Finally
            vlRs.Close()
        End Try
    End Function
    ''' <summary>
    ''' Finds the logical-deletion table inside parNomeDatabase by checking its sys.tables. With
    ''' parBuscaPadrao True it looks for TCE_BAIXA_LOGICA first. If that is absent, it calls itself
    ''' once with False to look for "TC" + state + "_BAIXA_LOGICA"; for example, state "SP" gives
    ''' TCSP_BAIXA_LOGICA. The second call passes False, so the recursion stops there. Returns ""
    ''' when neither table exists.
    ''' </summary>
    Function BuscaNameSysTable(ByVal parNomeDatabase As String, ByVal parBuscaPadrao As Boolean) As String
        Dim vlRs As DAORecordset
        Dim parWhere = ""
        Try
            BuscaNameSysTable = ""
            If parBuscaPadrao = True Then
                parWhere = "TCE_BAIXA_LOGICA"
            Else
                BuscaNameSysTable = ""
                parWhere = "TC"
                ' If BuscaEstadoEmpresa finds no state, the name searched becomes TC_BAIXA_LOGICA.
                parWhere = parWhere & BuscaEstadoEmpresa(parNomeDatabase)
                parWhere = parWhere & "_BAIXA_LOGICA"
            End If
            If supCreateRecordset("select top 1 name from " & parNomeDatabase & ".sys.tables where name = " & """" & parWhere & """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenForwardOnly, glbPlataforma, vlRs) Then
                If Not vlRs.EOF Then
                    BuscaNameSysTable = vlRs("Name").Value
                    Exit Function
                End If
                If parBuscaPadrao Then
                    BuscaNameSysTable = BuscaNameSysTable(parNomeDatabase, False)
                End If

            End If
        Finally
            vlRs.Close()
        End Try
    End Function
    ''' <summary>
    ''' With 0 it reports whether any link exists for the grouping code, which InicializaVariaveis
    ''' uses to decide whether to load links. With a positive code it reports whether that agrupada
    ''' is already saved. A query that fails to open also yields False.
    ''' </summary>
    Function VerficaSeExisteRegistroGravadoNoBanco(ByVal parcdEmpresaAgrupada As Integer) As Boolean
        Dim parSelect As String
        Dim vlRs As DAORecordset
        parSelect = " Select top 1 * from  AGRUPAMENTO_EMPRESA"
        VerficaSeExisteRegistroGravadoNoBanco = False
        parSelect = parSelect & " Where CD_AGRUPAMENTO = """ & glfTCEAgrupamento & """"
        If parcdEmpresaAgrupada > 0 Then
            parSelect = parSelect & " and CD_EMPRESA_AGRUPADA = " & parcdEmpresaAgrupada
        End If
        If supCreateRecordset(parSelect, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUOpenForwardOnly, glbPlataforma, vlRs) Then
            If Not vlRs.EOF Then
                VerficaSeExisteRegistroGravadoNoBanco = True
            End If
            vlRs.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns the company name for a code, or "". When filtering by inscription, a company from
    ''' another inscription also yields "", and CellValidate then reports it as not registered.
    ''' </summary>
    Function BuscaDescricaoEmpresaGPG(ByVal parCodigo As Integer) As String
        Dim vlRs As DAORecordset
        Dim vlWhere As String

        vlWhere = " select NmEmpresa from GPview_eSocial_Empresa where "
        BuscaDescricaoEmpresaGPG = ""
        vlWhere = vlWhere & " cdempresa = " & parCodigo
        If glfFiltroPorInscricao Then
            vlWhere = vlWhere & " AND tpInscricao = " & glftpInscricaoEmpresaAtual
            vlWhere = vlWhere & " AND nrInscricao = " & glfnrInscricaoEmpresaAtual
        End If
        vlWhere = vlWhere & " ORDER BY NmEmpresa"
        Try
            If supCreateRecordset(vlWhere, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUOpenForwardOnly, glbPlataforma, vlRs) Then
                If Not vlRs.EOF Then
                    BuscaDescricaoEmpresaGPG = vlRs("NmEmpresa").Value
                End If
            End If
        Finally
            vlRs.Close()
        End Try
    End Function
    ''' <summary>
    ''' Must run before Form_Load, because Form_Load reads glfTCEAgrupamento to choose its defaults.
    ''' The String result is never assigned.
    ''' </summary>
    Public Function RecebeParametros(ByVal parFiltroPorInscricao As Boolean, ByVal parTCEAgrupamento As String) As String
        glfFiltroPorInscricao = parFiltroPorInscricao
        glfTCEAgrupamento = parTCEAgrupamento
    End Function
    ''' <summary>
    ''' Validates a proposed agrupadora against the rows in memory and returns a message or "". It
    ''' rejects three cases. First, a company grouping itself. Second, an agrupadora that is itself
    ''' grouped under another company, so groups cannot chain. Third, an agrupada that already heads
    ''' a group. Example rows 10→20, 30→0: setting 30 to 10 fails the second rule because row 10 has
    ''' agrupadora 20. Setting row 20 to 30 would fail the third rule.
    ''' </summary>
    Public Function VerificaSeEmpresaPodeSerAgrupadora(ByVal parcdEmpresaAgrupada As Integer, ByVal parcdEmpresaAgrupadora As Integer) As String
        Dim vlcdEmpresaAgrupada As Integer
        Dim vlcdEmpresaAgrupadora As Integer

        VerificaSeEmpresaPodeSerAgrupadora = ""
        If Val(parcdEmpresaAgrupada) = Val(parcdEmpresaAgrupadora) Then
            VerificaSeEmpresaPodeSerAgrupadora = "Empresa agrupadora informada não pode ser igual agrupada."
            Exit Function
        End If
        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF
            vlcdEmpresaAgrupada = glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger
            vlcdEmpresaAgrupadora = glfGrid.Dados.Fields("cdEmpresaAgrupadora").AsInteger
            ' A row counts as grouped only when its agrupadora is above 0. Rows left at 0 remain
            ' free to be chosen.
            If Val(glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger) = parcdEmpresaAgrupadora And Val(glfGrid.Dados.Fields("cdEmpresaAgrupadora").AsInteger) > 0 Then
                VerificaSeEmpresaPodeSerAgrupadora = "Empresa agrupada não pode ser informada como agrupadora."
                Exit Function
            End If
            glfGrid.Dados.MoveNext()
        End While
        ' The second scan restarts at the first row because the first scan left the cursor at EOF.
        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF
            If Val(glfGrid.Dados.Fields("cdEmpresaAgrupadora").AsInteger) = parcdEmpresaAgrupada Then
                VerificaSeEmpresaPodeSerAgrupadora = "Empresa agrupadora não pode ser agrupada."
                Exit While
            End If
            glfGrid.Dados.MoveNext()
        End While
    End Function
    ''' <summary>
    ''' True when any row names the code as its agrupadora. The cursor stops on the matching row or
    ''' at EOF, so callers reset Dados.Index afterwards.
    ''' </summary>
    Public Function VerificaSeEmpresaEAgrupadora(ByVal parcdEmpresaAgrupada As Integer) As Boolean
        Dim vlcdEmpresaAgrupada As Integer
        Dim vlcdEmpresaAgrupadora As Integer

        VerificaSeEmpresaEAgrupadora = False
        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF

            If Val(glfGrid.Dados.Fields("cdEmpresaAgrupadora").AsInteger) = parcdEmpresaAgrupada Then
                VerificaSeEmpresaEAgrupadora = True
                Exit While
            End If
            glfGrid.Dados.MoveNext()
        End While
    End Function
    ''' <summary>
    ''' Builds a comma-separated list of agrupada codes that already have an agrupadora, skipping
    ''' parRetiraSelecao. Example rows 10→20, 11→20, 12→0 with 11 excluded give "10". The lookup in
    ''' trgGrade_ButtonClick uses the list as a NOT IN filter.
    ''' </summary>
    Public Function BuscaEmpresasAgrupadas(ByVal parRetiraSelecao As Integer) As String
        BuscaEmpresasAgrupadas = ""
        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF
            If (glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger > 0) And (glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger <> parRetiraSelecao) And (Val(glfGrid.Dados.Fields("cdEmpresaAgrupadora").AsInteger) > 0) Then
                If BuscaEmpresasAgrupadas = "" Then
                    BuscaEmpresasAgrupadas = glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger
                Else
                    BuscaEmpresasAgrupadas = BuscaEmpresasAgrupadas & ", " & glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger
                End If
            End If
            glfGrid.Dados.MoveNext()
        End While
    End Function
    ''' <summary>
    ''' Builds a comma-separated list of codes whose agrupadora is still 0, skipping
    ''' parRetiraSelecao. With rows 10→20, 11→0, 12→0, 20→0 and 11 excluded, the result is "12, 20".
    ''' The lookup in trgGrade_ButtonClick uses the list as an IN filter.
    ''' </summary>
    Public Function BuscaPossiveisEmpresasAgrupadoras(ByVal parRetiraSelecao As Integer) As String
        BuscaPossiveisEmpresasAgrupadoras = ""
        glfGrid.Dados.MoveFirst()

        While Not glfGrid.Dados.EOF
            If (glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger > 0) And (glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger <> parRetiraSelecao) And (Val(glfGrid.Dados.Fields("cdEmpresaAgrupadora").AsInteger) = 0) Then
                If BuscaPossiveisEmpresasAgrupadoras = "" Then
                    BuscaPossiveisEmpresasAgrupadoras = glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger
                Else
                    BuscaPossiveisEmpresasAgrupadoras = BuscaPossiveisEmpresasAgrupadoras & ", " & glfGrid.Dados.Fields("cdEmpresaAgrupada").AsInteger
                End If
            End If
            glfGrid.Dados.MoveNext()
        End While
    End Function

    ''' <summary>
    ''' Empties the grid data and loads every saved link of the grouping code. The left join keeps a
    ''' link whose agrupadora is missing from the view. The inscription filter applies to the
    ''' agrupada side. A failed select is thrown and ends up in supTrataErro.
    ''' </summary>
    Private Sub CarregaEmpresasAgrupadas()
        Dim vlRs As DAORecordset
        Dim vlSQL As String = "SELECT A.CD_EMPRESA_AGRUPADA CdEmpresaAgrupada, B.NrInscricao NrInscricaoAgrupada, "
        Try
            glfGrid.Dados.DeleteAll
            vlSQL = vlSQL & " B.NmEmpresa NmAgrupada, A.CD_EMPRESA_AGRUPADORA CdEmpresaAgrupadora, "
            vlSQL = vlSQL & " C.NmEmpresa NmAgrupadora "
            vlSQL = vlSQL & " from AGRUPAMENTO_EMPRESA A"
            vlSQL = vlSQL & " INNER  JOIN  GPview_eSocial_Empresa B on (B.CDEMPRESA = A.CD_EMPRESA_AGRUPADA)"
            vlSQL = vlSQL & " LEFT OUTER JOIN   GPview_eSocial_Empresa C on (C.CDEMPRESA = A.CD_EMPRESA_AGRUPADORA)"
            vlSQL = vlSQL & " WHERE A.CD_AGRUPAMENTO = """ & glfTCEAgrupamento & """"

            If glfFiltroPorInscricao Then
                vlSQL = vlSQL & " AND B.tpInscricao = " & glftpInscricaoEmpresaAtual
                vlSQL = vlSQL & " AND B.nrInscricao = " & glfnrInscricaoEmpresaAtual
            End If

            If supCreateRecordset(vlSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUOpenForwardOnly, glbPlataforma, vlRs) = False Then
                Throw New Exception("Erro executar select")
            End If
            While Not vlRs.EOF
                glfGrid.Dados.Insert()
                glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger = vlRs("CdEmpresaAgrupada").Value
                glfGrid.Dados.FieldByName("dsNomeEmpresa").AsString = vlRs("NmAgrupada").Value
                glfGrid.Dados.FieldByName("nrInscricao").AsString = vlRs("NrInscricaoAgrupada").Value
                glfGrid.Dados.FieldByName("cdEmpresaAgrupadora").AsInteger = vlRs("CdEmpresaAgrupadora").Value
                glfGrid.Dados.FieldByName("dsNomeEmpresaAgrupadora").AsString = vlRs("NmAgrupadora").Value

                vlRs.MoveNext()
            End While
            vlRs.Close()
            glfGrid.Atualiza()

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Appends, without clearing, every company that has no link under this grouping code, leaving
    ''' its agrupadora column unset. It must therefore run after CarregaEmpresasAgrupadas so the
    ''' grid ends up with both sets.
    ''' </summary>
    Private Sub CarregaEmpresasNaoAgrupadas()
        Dim vlRs As DAORecordset
        Dim vlSQL As String = "SELECT A.cdempresa CdEmpresaAgrupada, A.NrInscricao NrInscricaoAgrupada, "

        Try
            vlSQL = vlSQL & "  A.NmEmpresa NmAgrupada  "
            vlSQL = vlSQL & " from GPview_eSocial_Empresa A"
            vlSQL = vlSQL & " where not exists (SELECT B.cd_empresa_agrupada from AGRUPAMENTO_EMPRESA B Where B.cd_empresa_agrupada = A.cdempresa"
            ' The NOT EXISTS parenthesis closes here, so the inscription filter added next applies
            ' to the outer company A.
            vlSQL = vlSQL & " and B.CD_AGRUPAMENTO = """ & glfTCEAgrupamento & """)"

            If glfFiltroPorInscricao Then
                vlSQL = vlSQL & " AND A.tpInscricao = " & glftpInscricaoEmpresaAtual
                vlSQL = vlSQL & " AND A.nrInscricao = " & glfnrInscricaoEmpresaAtual
            End If

            If supCreateRecordset(vlSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUOpenForwardOnly, glbPlataforma, vlRs) = False Then
                Throw New Exception("Erro executar select")
            End If
            While Not vlRs.EOF
                glfGrid.Dados.Insert()
                glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger = vlRs("CdEmpresaAgrupada").Value
                glfGrid.Dados.FieldByName("dsNomeEmpresa").AsString = vlRs("NmAgrupada").Value
                glfGrid.Dados.FieldByName("nrInscricao").AsString = vlRs("NrInscricaoAgrupada").Value
                vlRs.MoveNext()
            End While
            vlRs.Close()
            glfGrid.Atualiza()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new grid data object bound to trgGrade with user inserts turned off, so rows only
    ''' come from the loaders. It then defines five columns. Only cdEmpresaAgrupadora, the fourth
    ''' column added, is editable and has a lookup button. ButtonClick and CellValidate match it as
    ''' column 4.
    ''' </summary>
    Private Sub GradeInicializa()

        Dim Index As Short
        Dim vlColuna As clsGridColumn

        Call trgGrade.Clear()

        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade

        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False

        glfGrid.AdicionaColuna("cdEmpresaAgrupada", enuGridColumnType.gdTypeNumeric, "Empresa Agrupada")
        vlColuna = glfGrid.ColunaPorNome("cdEmpresaAgrupada")
        vlColuna.Editavel = False
        vlColuna.ExibirBotaoConsulta = False
        vlColuna.Obrigatorio = False
        vlColuna.Tamanho = 16
        vlColuna.TipoColuna = enuGridColumnType.gdTypeNumeric
        vlColuna.Mascara = "####"
        vlColuna.AlinhamentoTitulo = SUGridAlignment.suGridCenter
        vlColuna.AlinhamentoConteudo = SUGridAlignment.suGridCenter

        ' The column is added as numeric, and TipoColuna below sets it to string.
        glfGrid.AdicionaColuna("dsNomeEmpresa", enuGridColumnType.gdTypeNumeric, "Nome")
        vlColuna = glfGrid.ColunaPorNome("dsNomeEmpresa")
        vlColuna.Editavel = False
        vlColuna.ExibirBotaoConsulta = False
        vlColuna.Obrigatorio = False
        vlColuna.Tamanho = 45
        vlColuna.TipoColuna = enuGridColumnType.gdTypeString
        vlColuna.AlinhamentoTitulo = SUGridAlignment.suGridLeft
        vlColuna.AlinhamentoConteudo = SUGridAlignment.suGridLeft

        glfGrid.AdicionaColuna("nrInscricao", enuGridColumnType.gdTypeNumeric, "Inscrição")
        vlColuna = glfGrid.ColunaPorNome("nrInscricao")
        vlColuna.Editavel = False
        vlColuna.ExibirBotaoConsulta = False
        vlColuna.Obrigatorio = False
        vlColuna.Tamanho = 20
        vlColuna.TipoColuna = enuGridColumnType.gdTypeString
        vlColuna.AlinhamentoTitulo = SUGridAlignment.suGridCenter
        vlColuna.AlinhamentoConteudo = SUGridAlignment.suGridCenter

        glfGrid.AdicionaColuna("cdEmpresaAgrupadora", enuGridColumnType.gdTypeNumeric, "Empresa Agrupadora")
        vlColuna = glfGrid.ColunaPorNome("cdEmpresaAgrupadora")
        vlColuna.Editavel = True
        vlColuna.ExibirBotaoConsulta = True
        vlColuna.Obrigatorio = False
        vlColuna.Tamanho = 18
        vlColuna.TipoColuna = enuGridColumnType.gdTypeNumeric
        vlColuna.Mascara = "####"
        vlColuna.AlinhamentoTitulo = SUGridAlignment.suGridCenter
        vlColuna.AlinhamentoConteudo = SUGridAlignment.suGridCenter

        glfGrid.AdicionaColuna("dsNomeEmpresaAgrupadora", enuGridColumnType.gdTypeNumeric, "Nome")
        vlColuna = glfGrid.ColunaPorNome("dsNomeEmpresaAgrupadora")
        vlColuna.Editavel = False
        vlColuna.ExibirBotaoConsulta = False
        vlColuna.Obrigatorio = False
        vlColuna.Tamanho = 45
        vlColuna.TipoColuna = enuGridColumnType.gdTypeString
        vlColuna.AlinhamentoTitulo = SUGridAlignment.suGridLeft
        vlColuna.AlinhamentoConteudo = SUGridAlignment.suGridLeft

        glfGrid.MontaGrid()
        glfGrid.Atualiza()
        CType(trgGrade, SUControls.ISUControl).Enabled = True
        ' Turning on FetchAttributes for each column makes the grid call trgGrade_FetchAttributes,
        ' which colours the agrupadora rows.
        For Index = 1 To trgGrade.Columns
            trgGrade.Column(Index).FetchAttributes = True
        Next
    End Sub
    ''' <summary>
    ''' When the flag is set, both buttons follow the save permission from supPermiteGravacao. The
    ''' delete itself checks supPermiteExclusao later. Otherwise both buttons are disabled.
    ''' </summary>
    Private Sub Habilita()
        If glfHabilitaBotoes Then
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Form, False, False)
        Else
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Reloads the screen in a fixed order. The inscription is read first because both loaders
    ''' filter on it. Saved links are loaded only when some exist, then unlinked companies are
    ''' appended, and the data cursor is synced to the grid's current row.
    ''' </summary>
    Private Sub InicializaVariaveis()
        Dim vlRs As DAORecordset
        Try
            trgGrade.Clear()
            If glfFiltroPorInscricao Then
                glftpInscricaoEmpresaAtual = 0
                glfnrInscricaoEmpresaAtual = 0
                ' Reads the inscription from the first Empresa row on the company connection. With
                ' no row, both values stay 0 and the filters compare against 0.
                If Not (supCreateRecordset("SELECT tpInscricao, nrInscricao FROM Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenForwardOnly, glbPlataforma, vlRs)) Then
                    Throw New Exception("Erro executar select")
                End If
                If vlRs.EOF = False Then
                    glftpInscricaoEmpresaAtual = vlRs("tpInscricao").Value
                    glfnrInscricaoEmpresaAtual = vlRs("nrInscricao").Value
                End If
                vlRs.Close()
            End If

            Call Habilita()
            If VerficaSeExisteRegistroGravadoNoBanco(0) Then
                CarregaEmpresasAgrupadas()
            End If
            Call CarregaEmpresasNaoAgrupadas()
            Call glfGrid.Atualiza()
            glfGrid.Dados.Index = trgGrade.RowIndex
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The order matters: defaults and the grouping code must be set before GradeInicializa creates
    ''' glfGrid, and the grid must exist before InicializaVariaveis loads data into it.
    ''' </summary>
    Public Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(Me.Form)
            ' An empty code means RecebeParametros did not supply one. The screen then uses "TCE"
            ' without the inscription filter.
            If glfTCEAgrupamento = "" Then
                glfFiltroPorInscricao = False
                glfTCEAgrupamento = "TCE"
            End If
            Call GradeInicializa()
            ' Buttons stay disabled until the user clicks the grid.
            glfHabilitaBotoes = False
            Call InicializaVariaveis()

            supVoltaCampo(Me.trgGrade)

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Runs before the grid deletes a row. It cancels the delete when the agrupadora's database has
    ''' sent records ("E") or when the row heads a group. For a row with no agrupadora, it warns and
    ''' clears the form without setting Cancel.
    ''' </summary>
    Public Sub glfGrid_AntesExcluirExt(ByVal Row As Integer, ByRef Cancel As Boolean) Handles glfGrid.AntesExcluirExt
        Dim parCancel As String = ""
        Try
            ' The company is read at the current Dados position, not at Row.
            parCancel = VerificaSeExisteVinculoComBaixaLogica("E", glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger)
            If Trim(parCancel) <> "" Then
                supSMsgBox(" " & parCancel, vbOKOnly + vbExclamation)
                Cancel = True
                Exit Sub
            End If
            ' parCancel keeps Row as text so it can be restored. VerificaSeEmpresaEAgrupadora
            ' moves the cursor, so Index is set back to Row before the agrupadora field is read.
            parCancel = Row
            If VerificaSeEmpresaEAgrupadora(glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger) Then
                Call supSMsgBox("Empresa agrupadora não pode ser excluída.", vbOKOnly + vbExclamation)
                Row = parCancel
                glfGrid.Dados.Index = Row
                Cancel = True
                Exit Sub
            Else
                parCancel = Row
                glfGrid.Dados.Index = Row
                If glfGrid.Dados.FieldByName("cdEmpresaAgrupadora").AsInteger <= 0 Then
                    Call supSMsgBox("Registro selecionado não tem empresa agrupadora informada.", vbOKOnly + vbExclamation)
                    parCancel = Row
                    glfGrid.Dados.Index = Row
                    Call supLimpaForm(Me.Form)
                    Exit Sub
                Else
                    Row = parCancel
                    glfGrid.Dados.Index = Row
                End If
            End If
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the link of the selected row after a fixed chain of checks: delete permission, a
    ''' selected row, not an agrupadora, and an agrupadora present. The user must then confirm, the
    ''' action must be authorised, and the "BE" check must find no sent records. Index is re-read
    ''' from trgGrade.RowIndex repeatedly because the checks scan Dados.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim parCancel As String = ""
        Try
            If Not supPermiteExclusao(Me.Form, False, True) Then
                Exit Sub
            End If
            glfGrid.Dados.Index = Me.trgGrade.RowIndex
            ' An index of 0 or less means no row is selected.
            If glfGrid.Dados.Index <= 0 Then
                Call supSMsgBox("Selecione um registro para excluir.", vbOKOnly + vbExclamation)
                Call supLimpaForm(Me.Form)
                Exit Sub
            Else
                If VerificaSeEmpresaEAgrupadora(glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger) Then
                    Call supSMsgBox("Empresa agrupadora não pode ser excluída.", vbOKOnly + vbExclamation)
                    glfGrid.Dados.Index = Me.trgGrade.RowIndex
                    Call supLimpaForm(Me.Form)
                    Exit Sub
                Else
                    glfGrid.Dados.Index = Me.trgGrade.RowIndex
                    If glfGrid.Dados.FieldByName("cdEmpresaAgrupadora").AsInteger <= 0 Then
                        Call supSMsgBox("Registro selecionado não tem empresa agrupadora informada.", vbOKOnly + vbExclamation)
                        glfGrid.Dados.Index = Me.trgGrade.RowIndex
                        Call supLimpaForm(Me.Form)
                        Exit Sub
                    End If
                End If
            End If
            If Not supConfirmaExclusao() Then
                Call supLimpaForm(Me.Form)
                Exit Sub
            End If
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            glfGrid.Dados.Index = Me.trgGrade.RowIndex
            ' "BE" also checks the agrupada's own database when it has no saved link.
            parCancel = VerificaSeExisteVinculoComBaixaLogica("BE", glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger)
            If Trim(parCancel) <> "" Then
                supSMsgBox(" " & parCancel, vbOKOnly + vbExclamation)
                supLimpaForm(Me.Form)
                Exit Sub
            End If
            ' A failed DELETE rolls back and exits. An exception rolls back and is rethrown to the
            ' outer Catch, which passes it to supVerificaErro.
            supBeginTrans()
            Try
                glfGrid.Dados.Index = Me.trgGrade.RowIndex
                If supCreateRecordset("DELETE FROM AGRUPAMENTO_EMPRESA " &
                " WHERE CD_AGRUPAMENTO = """ & glfTCEAgrupamento & """" &
                " AND CD_EMPRESA_AGRUPADA = " & glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUExecute, glbPlataforma) = False Then
                    supRollback()
                    Exit Sub
                Else
                    supLogAtualizacao("Exclui", "EXC eSocial_Parametros:Informar")
                    supCommitTrans()
                End If
            Catch ex As System.Exception
                supRollback()
                Throw
            End Try
        Catch ex As System.Exception
            Call supVerificaErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the grid inside one transaction. It first deletes the links of this grouping code
    ''' whose agrupadora belongs to the current inscription when filtering, and all of them
    ''' otherwise. It then writes each row that has both codes above 0. Any failed statement or log
    ''' write rolls back the whole save.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim vlSQL As String = ""
        Dim vlTemInserir As Boolean
        Try
            If Not supPermiteGravacao(Me.Form, False, True) Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
            supBeginTrans()
            Try
                ' The DELETE selects IDs through a join on the agrupadora, so the inscription
                ' filter acts on the agrupadora company. Rows left at 0 are not rewritten, so
                ' clearing an agrupadora and saving removes that link.
                vlSQL = "DELETE FROM AGRUPAMENTO_EMPRESA  WHERE ID IN ("
                vlSQL = vlSQL & " SELECT A.ID from AGRUPAMENTO_EMPRESA A"
                vlSQL = vlSQL & " INNER JOIN GPview_eSocial_Empresa B on (B.CDEMPRESA = A.CD_EMPRESA_AGRUPADORA)"
                vlSQL = vlSQL & " WHERE A.CD_AGRUPAMENTO = """ & glfTCEAgrupamento & """"

                If glfFiltroPorInscricao Then
                    vlSQL = vlSQL & " AND B.tpInscricao = " & glftpInscricaoEmpresaAtual
                    vlSQL = vlSQL & " AND B.nrInscricao = " & glfnrInscricaoEmpresaAtual
                End If
                vlSQL = vlSQL & ")"

                If supCreateRecordset(vlSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUExecute, glbPlataforma) = False Then
                    supRollback()
                    Exit Sub
                End If

                glfGrid.Dados.MoveFirst()

                While Not glfGrid.Dados.EOF
                    If (glfGrid.Dados.FieldByName("cdempresaagrupada").AsInteger > 0) And (glfGrid.Dados.FieldByName("cdempresaagrupadora").AsInteger > 0) Then
                        ' An INSERT is built only when, after the delete, no link for this
                        ' agrupada remains under the grouping code.
                        If VerficaSeExisteRegistroGravadoNoBanco(glfGrid.Dados.FieldByName("cdempresaagrupada").AsInteger) = False Then
                            vlTemInserir = True
                            vlSQL = "Insert Into AGRUPAMENTO_EMPRESA ("
                            vlSQL = vlSQL & " CD_AGRUPAMENTO,"
                            vlSQL = vlSQL & " CD_EMPRESA_AGRUPADORA,"
                            vlSQL = vlSQL & " CD_EMPRESA_AGRUPADA "
                            vlSQL = vlSQL & " ) VALUES ("
                            vlSQL = vlSQL & """" & glfTCEAgrupamento & ""","
                            vlSQL = vlSQL & glfGrid.Dados.FieldByName("cdempresaagrupadora").AsInteger & ","
                            vlSQL = vlSQL & glfGrid.Dados.FieldByName("cdempresaagrupada").AsInteger
                            vlSQL = vlSQL & " ) "
                        End If
                        If supCreateRecordset(vlSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SUExecute, glbPlataforma) = False Then
                            supRollback()
                            Exit Sub
                        Else
                            ' The log entry carries the agrupadora code, and a failed log write
                            ' rolls back every change made so far.
                            If (supLogAtualizacao("Grava", If(vlTemInserir, "INC", "ALT") & " AGRUPAMENTO_EMPRESA:" & VB6Methods.Str6(glfGrid.Dados.FieldByName("cdempresaagrupadora").AsInteger))) = False Then
                                supRollback()
                                Exit Sub
                            End If
                        End If
                    End If
                    glfGrid.Dados.MoveNext()
                End While
                ' The commit happens only after every row has been processed.
                supCommitTrans()
            Catch ex As System.Exception
                supRollback()
                Throw
            End Try

        Catch ex As System.Exception
            Call supVerificaErro(Err)

        End Try
    End Sub
    ''' <summary>
    ''' Discards unsaved edits: it disables the buttons, empties the grid data and reloads
    ''' everything from the database.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            glfHabilitaBotoes = False
            glfGrid.Dados.DeleteAll
            Call InicializaVariaveis()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' A click enables Grava and Exclui, subject to the save permission checked in Habilita.
    ''' </summary>
    Public Sub trgGrade_Click()
        Try
            glfHabilitaBotoes = True
            Call Habilita()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup for the agrupadora column. The query and settings are stored in the global
    ''' glb* variables that supConsultaTabela reads. The lookup excludes the row's own company,
    ''' limits choices to unlinked grid companies, excludes companies already grouped, and applies
    ''' the inscription filter. Example rows 10→20, 11→0, 12→0, 20→0, editing 11, give cdempresa
    ''' &lt;&gt; 11 and in (12, 20) and not in (10).
    ''' </summary>
    Public Sub trgGrade_ButtonClick()
        Dim vlWhere As String = ""
        Dim vlWhere2 As String = ""
        Dim vlColuna As Integer
        Try
            glfGrid.Dados.Index = Me.trgGrade.RowIndex
            vlColuna = Me.trgGrade.ColumnIndex
            Select Case vlColuna
                Case 4
                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Empresa"
                    glbNomeTabela = "GPview_eSocial_Empresa"
                    glbCampo = "[cdEmpresa][NmEmpresa]"
                    glbNomeColunas = "[Código][Descrição]"
                    glbTamanhoColunas = "10 20"
                    glbRetorno = "cdEmpresa"
                    glbSQL = " select cdempresa, NmEmpresa from GPview_eSocial_Empresa where "
                    glbSQL = glbSQL & " cdempresa <> " & glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger

                    vlWhere = BuscaPossiveisEmpresasAgrupadoras(glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger)
                    ' When no unlinked company remains, the IN filter is left out rather than sent
                    ' as an empty list.
                    If Trim(vlWhere) <> "" Then
                        glbSQL = glbSQL & " and cdempresa in (" & vlWhere & ")"
                    End If
                    ' The previous helper left the cursor at EOF, so the row is selected again
                    ' before its code is read.
                    glfGrid.Dados.Index = Me.trgGrade.RowIndex
                    vlWhere2 = BuscaEmpresasAgrupadas(glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger)
                    If Trim(vlWhere2) <> "" Then
                        glbSQL = glbSQL & " and cdempresa not in (" & vlWhere2 & ")"
                    End If
                    If glfFiltroPorInscricao Then
                        glbSQL = glbSQL & " AND tpInscricao = " & glftpInscricaoEmpresaAtual
                        glbSQL = glbSQL & " AND nrInscricao = " & glfnrInscricaoEmpresaAtual
                    End If
                    glbSQL = glbSQL & " ORDER BY NmEmpresa"

                    Call supConsultaTabela("", Nothing)
                    ' A non-empty glbItemSelect means the user picked a company. It is written
                    ' into the grid, TAB moves out of the cell, and the selection is reset so it
                    ' is not reused.
                    If glbItemSelect <> "" Then
                        Call supTGItemSelect(Me.trgGrade)
                        Call modRotinas.SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
            End Select
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Called for each cell being painted. It moves Dados to Row and, when that row's company heads
    ''' a group, paints fixed foreground and background colours. The helper it calls moves the
    ''' cursor, which affects the Row comparison below.
    ''' </summary>
    Public Sub trgGrade_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
        Try
            Me.trgGrade.ReferenceRow = Row
            glfGrid.Dados.Index = Row
            If VerificaSeEmpresaEAgrupadora(glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger) Then
                FgColor = 0
                BgColor = 8454143
                If Row = glfGrid.Dados.Index Then
                    Me.trgGrade.Editable = False
                End If
            End If

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates a typed agrupadora before it is stored. Tag "1" skips one validation and resets
    ''' the tag to "0". Only column 4 is handled. For a positive code the company must exist, the
    ''' row checks in VerificaSeEmpresaPodeSerAgrupadora must pass, and a changed code must pass the
    ''' "A" sent-records check. Clearing a previously set code also runs the "A" check.
    ''' </summary>
    Public Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrade.CellValidate
        Dim parMsgErro As String = ""
        Dim vlNome As String = ""

        Try
            If Not supValidaCampo(Me.trgGrade) Then
                Exit Sub
            End If
            ' With no rows there is nothing to validate.
            If glfGrid.Dados.Count <= 0 Then
                Exit Sub
            Else
                If CType(Me.trgGrade, SUControls.ISUControl).Tag = "1" Then
                    CType(Me.trgGrade, SUControls.ISUControl).Tag = "0"
                    Exit Sub
                End If
            End If
            glfGrid.Dados.Index = Row
            Select Case col
                Case 4
                    If Val(Value) > 0 Then
                        vlNome = BuscaDescricaoEmpresaGPG(CInt(Value))
                        If vlNome = "" Then
                            supSMsgBox("Empresa não cadastrado.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        parMsgErro = VerificaSeEmpresaPodeSerAgrupadora(glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger, CInt(Value))
                        If Trim(parMsgErro) <> "" Then
                            supSMsgBox(" " & parMsgErro, vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            parMsgErro = ""
                            glfGrid.Dados.Index = Row
                            ' When the value equals the current agrupadora, the database check is
                            ' skipped. Example: re-entering 20 on a row already at 20 only
                            ' refreshes the name.
                            If glfGrid.Dados.FieldByName("cdEmpresaAgrupadora").AsInteger <> Value Then
                                parMsgErro = VerificaSeExisteVinculoComBaixaLogica("A", glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger)
                                If Trim(parMsgErro) <> "" Then
                                    supSMsgBox(" " & parMsgErro, vbOKOnly + vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    ElseIf Val(Value) = 0 And glfGrid.Dados.FieldByName("cdEmpresaAgrupadora").AsInteger > 0 Then
                        parMsgErro = VerificaSeExisteVinculoComBaixaLogica("A", glfGrid.Dados.FieldByName("cdEmpresaAgrupada").AsInteger)
                        If Trim(parMsgErro) <> "" Then
                            supSMsgBox(" " & parMsgErro, vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' Index is set back to Row because the validators scanned Dados. vlNome is
                    ' still "" when the code was cleared, so the name column is emptied too.
                    glfGrid.Dados.Index = Row
                    glfGrid.Dados.FieldByName("cdEmpresaAgrupadora").AsInteger = CInt(Value)
                    glfGrid.Dados.FieldByName("dsNomeEmpresaAgrupadora").AsString = vlNome

            End Select
            ' Redraws the edited row so the new agrupadora code and name appear.
            glfGrid.AtualizaLinha(Row)
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
