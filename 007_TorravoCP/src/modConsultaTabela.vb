' Fills a set of shared global variables that describe a table lookup: the connection string or
' database name, the window title, the table name, the field list, the column headings and widths,
' the returned field or fields, and the SELECT text. funConsultaTabelaContinua has one Select Case
' branch per lookup key. The branches read input globals such as glbPlataforma, glbWhere,
' glbCdUsuario and the commitment values, so those must be set before the call. Nothing is
' returned, and each branch overwrites only the globals it assigns, so any global a branch skips
' keeps its value from an earlier lookup. funBuscaInicioPPA separately reads the start year of a
' PPA record, and the two private subs build the ProjetoAtividade lookup and drop a per-user view.
Imports SULibrary

Public Module modConsultaTabela

    Public glbinVigencia As Boolean
    Public glbTamanhoMascaraCC As Short

    ''' <summary>
    ''' Works only through side effects on the lookup globals. A parTabela that matches no Case
    ''' changes nothing and raises no error, so every global keeps its previous value. rl_Auxiliar
    ''' is used only by the two department branches, to read a custom title from
    ''' ParametrosOrcamento.
    ''' </summary>
    Public Sub funConsultaTabelaContinua(ByVal parTabela As String)
        Dim rl_Auxiliar As VBLibrary.DAORecordset
        Dim strNomeDepto As String

        Select Case parTabela

            Case "TipoMovimento"
                ' On platform 1 the connect string is cleared and a database name is set instead.
                ' On any other platform the ODBC connect string of the relevant database is
                ' copied. In this branch glbNomeDatabase is left untouched on that path, so it
                ' keeps whatever an earlier lookup stored. Most branches below repeat this
                ' pattern.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBaseCPODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseCP
                End If
                glbTituloConsulta = "Tipo de Movimento"
                glbNomeTabela = "TipoMovimento"
                ' glbCampo, glbNomeColunas and glbTamanhoColunas are space-separated lists that
                ' line up by position: two fields, two bracketed headings and two widths (7 and
                ' 45). One field in glbCampo carries an @ prefix.
                glbCampo = "cdTipoMovimento @dsTipoMovimento"
                glbNomeColunas = "[Código] [Nome]"
                glbRetorno = "cdTipoMovimento"
                glbSQL = "SELECT * FROM TipoMovimento ORDER BY dsTipoMovimento"
                glbTamanhoColunas = "7 45"

                'Controle de orgaoUnidade
            Case "Unidade"
                ' Lists units of one or more organs, hiding any unit the current user is denied.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDatabaseMvtoODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If
                glbTituloConsulta = "Unidade"
                glbNomeTabela = "OrgaoUnidade"
                glbCampo = "OrgaoUnidade.cdOrgao OrgaoUnidade.cdUnidade @OrgaoUnidade.dsOrgaoUnidade"
                glbNomeColunas = "[Órgão] [Unidade] [Nome]"
                glbTamanhoColunas = "7 8 40"
                glbRetorno = "cdUnidade"
                ' The LEFT JOIN to the table named in glbNomePermissaoNegadaOrgao matches only
                ' rows for this user, and the later "Is Null" test keeps units with no such row.
                ' For example, a denial row for user 12 on organ 2, unit 3 hides unit 2/3 from
                ' user 12 only. glbCdUsuario is concatenated unquoted, so it must be numeric text.
                glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade, OrgaoUnidade.dsOrgaoUnidade "
                glbSQL = glbSQL & "FROM orgaoUnidade LEFT JOIN " & glbNomePermissaoNegadaOrgao & " "
                glbSQL = glbSQL & "ON (orgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade "
                glbSQL = glbSQL & "AND orgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao "
                glbSQL = glbSQL & "AND " & glbNomePermissaoNegadaOrgao & ".cdusuario = " & glbCdUsuario & ") "
                glbSQL = glbSQL & "WHERE " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null "
                ' glbWhere is the organ filter and is always appended, so it must not be empty
                ' here. A parenthesized list such as "(1, 4)" becomes "cdOrgao IN (1, 4)", and a
                ' single value such as "3" becomes "cdOrgao = 3".
                If InStr(glbWhere, "(") > 0 Then
                    glbSQL = glbSQL & "AND orgaoUnidade.cdOrgao IN " & glbWhere & " "
                Else
                    glbSQL = glbSQL & "AND orgaoUnidade.cdOrgao = " & glbWhere & " "
                End If
                ' Keeps only unit-level rows. Rows with unit 0 and rows that carry a department
                ' code are left out.
                glbSQL = glbSQL & "AND orgaoUnidade.cdunidade > 0 "
                glbSQL = glbSQL & "AND orgaoUnidade.cdDepartamento = 0 "
                glbSQL = glbSQL & "ORDER BY OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade, OrgaoUnidade.dsOrgaoUnidade"

            Case "Departamento"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDatabaseMvtoODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If
                glbTituloConsulta = "Departamento"
                ' When departments are in use, the title becomes the trimmed dsDepartamento from
                ' ParametrosOrcamento instead of the fixed "Departamento".
                If glbUsaDepartamento Then
                    If Not modSUSQL.supCreateRecordset("SELECT dsDepartamento FROM ParametrosOrcamento", _
                                                  0, glbDatabaseMvto, glbDatabaseMvtoODBC, OpenAsReadOnly, glbPlataforma, rl_Auxiliar) Then
                        ' If the parameter query cannot be opened, the mouse pointer is restored
                        ' and the sub exits. The title is the only global changed for this call;
                        ' connection and title aside, the table, columns and SQL keep their
                        ' earlier values.
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    Else

                        ' An empty ParametrosOrcamento keeps the default title set just above.
                        If Not rl_Auxiliar.EOF Then
                            glbTituloConsulta = Trim(rl_Auxiliar!dsDepartamento.Value)
                        End If

                        ' Closed whether or not a row was found. The recordset is opened only on
                        ' the success path, so this is the only close it needs.
                        rl_Auxiliar.Close()
                    End If
                End If

                ' Takes the text of glbDesCabDepartamento before its first period and proper-cases
                ' it. For example, "SETOR.XX" gives "Setor". The value must contain a period,
                ' because the length passed to Left is the period's position minus one.
                strNomeDepto = StrConv(Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1), vbProperCase)

                'Controle de orgaoUnidade
                glbNomeTabela = "OrgaoUnidade"
                glbCampo = "OrgaoUnidade.cdOrgao OrgaoUnidade.cdUnidade OrgaoUnidade.cdDepartamento @OrgaoUnidade.dsOrgaoUnidade"
                ' The third heading is the name derived above. There are four fields, four
                ' headings and four widths (7, 8, 16 and 70).
                glbNomeColunas = "[Órgão] [Unidade] [" & strNomeDepto & "] [Nome]"
                glbTamanhoColunas = "7 8 16 70"
                glbRetorno = "cdDepartamento"

                ' Platform 3 expresses the same outer join with the (+) notation in the WHERE
                ' clause. The (+) on cdusuario keeps the user test inside the join, as the ON
                ' clause does in the other branch, so "cdOrgao Is Null" still means "no denial for
                ' this user". This branch's ORDER BY omits dsOrgaoUnidade.
                If glbPlataforma = 3 Then
                    glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade, OrgaoUnidade.cdDepartamento, OrgaoUnidade.dsOrgaoUnidade"
                    glbSQL = glbSQL & " FROM OrgaoUnidade, " & glbNomePermissaoNegadaOrgao
                    glbSQL = glbSQL & " WHERE OrgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade(+)"
                    glbSQL = glbSQL & " AND OrgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao(+)"
                    glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdusuario(+) = " & glbCdUsuario
                    glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null"
                    ' Only department rows (code above 0) are listed. glbWhere is appended with
                    ' nothing before it, so it must be empty or start with a space and AND, e.g. "
                    ' AND OrgaoUnidade.cdOrgao = 2".
                    glbSQL = glbSQL & " AND OrgaoUnidade.cdDepartamento > 0 "
                    glbSQL = glbSQL & glbWhere
                    glbSQL = glbSQL & " ORDER BY OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade, OrgaoUnidade.cdDepartamento"
                Else
                    glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade, OrgaoUnidade.cdDepartamento, OrgaoUnidade.dsOrgaoUnidade"
                    glbSQL = glbSQL & " FROM OrgaoUnidade LEFT JOIN " & glbNomePermissaoNegadaOrgao
                    glbSQL = glbSQL & " ON (OrgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade"
                    glbSQL = glbSQL & " AND OrgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao"
                    glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdusuario = " & glbCdUsuario & ")"
                    glbSQL = glbSQL & " WHERE " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null"
                    glbSQL = glbSQL & " AND OrgaoUnidade.cdDepartamento > 0 "
                    ' Same raw glbWhere contract as the platform 3 branch: empty, or starting with
                    ' a space and AND.
                    glbSQL = glbSQL & glbWhere
                    glbSQL = glbSQL & " ORDER BY OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade, OrgaoUnidade.cdDepartamento, OrgaoUnidade.dsOrgaoUnidade"
                End If

            ' Reads OrgaoUnidadeRestos without the permission join. There is no platform branch:
            ' the ODBC connect string is always used and glbNomeDatabase is not touched. glbWhere
            ' follows the same list-or-single-value rule as the Unidade branch and must not be
            ' empty.
            Case "UnidadeRestos"
                glbConnect = glbDatabaseMvtoODBC.Connect
                glbTituloConsulta = "Unidade de Restos"
                glbNomeTabela = "OrgaoUnidade"
                glbCampo = "@cdOrgao cdUnidade dsOrgaoUnidade"
                glbNomeColunas = "[Órgão] [Unidade] [Nome]"
                glbTamanhoColunas = "7 8 40"
                glbRetorno = "cdUnidade"
                glbSQL = "SELECT cdOrgao, cdUnidade, dsOrgaoUnidade "
                glbSQL = glbSQL & "FROM OrgaoUnidadeRestos "
                glbSQL = glbSQL & " WHERE 1 = 1"
                If InStr(glbWhere, "(") > 0 Then
                    glbSQL = glbSQL & "AND OrgaoUnidadeRestos.cdOrgao IN " & glbWhere & " "
                Else
                    glbSQL = glbSQL & "AND OrgaoUnidadeRestos.cdOrgao = " & glbWhere & " "
                End If
                glbSQL = glbSQL & "AND cdUnidade > 0 "
                glbSQL = glbSQL & "AND cdDepartamento = 0"
                glbSQL = glbSQL & "ORDER BY cdOrgao, cdUnidade"

            ' Mirrors the Departamento branch on OrgaoUnidadeRestos, including the optional title
            ' from ParametrosOrcamento and the early exit when that query fails. It always uses
            ' the ODBC connect string.
            Case "DepartamentoRestos"
                glbConnect = glbDatabaseMvtoODBC.Connect
                glbTituloConsulta = "Departamento"
                If glbUsaDepartamento Then
                    If Not modSUSQL.supCreateRecordset("SELECT dsDepartamento FROM ParametrosOrcamento", _
                                                  0, glbDatabaseMvto, glbDatabaseMvtoODBC, OpenAsReadOnly, glbPlataforma, rl_Auxiliar) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    Else

                        If Not rl_Auxiliar.EOF Then
                            glbTituloConsulta = Trim(rl_Auxiliar!dsDepartamento.Value)
                        End If

                        rl_Auxiliar.Close()
                    End If
                End If

                glbNomeTabela = "OrgaoUnidade"
                glbCampo = "OrgaoUnidadeRestos.cdOrgao OrgaoUnidadeRestos.cdUnidade OrgaoUnidadeRestos.cdDepartamento @OrgaoUnidadeRestos.dsOrgaoUnidade"
                ' Unlike the Departamento branch, the text before the period is used as it stands,
                ' without proper-casing.
                glbNomeColunas = "[Órgão] [Unidade] [" & Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) & "] [Nome]"
                glbTamanhoColunas = "7 8 16 70"
                glbRetorno = "cdDepartamento"
                glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento, dsOrgaoUnidade "
                glbSQL = glbSQL & "FROM OrgaoUnidadeRestos "
                glbSQL = glbSQL & " WHERE cdDepartamento > 0"
                ' glbWhere is appended right after "cdDepartamento > 0", so it must be empty or
                ' start with a space and AND.
                glbSQL = glbSQL & glbWhere
                glbSQL = glbSQL & "ORDER BY cdOrgao, cdUnidade, cdDepartamento"
                '=========================================
            Case "UnidadeFederacao"
                ' Lists the federation units by name and returns the two-letter sgUf column.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBaseCPODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseCP
                End If
                glbTituloConsulta = "Unidade da Federação"
                glbNomeTabela = "UnidadeFederacao"
                glbCampo = "@nmUf sgUf"
                glbRetorno = "sgUf"
                glbSQL = "Select nmUf, sgUf from UnidadeFederacao order by nmUf"
                glbNomeColunas = "[Nome] [Sigla]"
                glbTamanhoColunas = "55 7"
                '=========================================
                'Torravo Obras
            Case "UnidadeFinanceira"
                ' Unfiltered list of financial units, ordered by name and returning the code.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDatabaseMvtoODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If
                glbTituloConsulta = "Unidade Financeira"
                glbNomeTabela = "UnidadeFinanceira"
                glbCampo = "cdUnidadeFinanceira @nmUnidadeFinanceira"
                glbRetorno = "cdUnidadeFinanceira"
                glbSQL = "Select cdUnidadeFinanceira, nmUnidadeFinanceira from UnidadeFinanceira Order by nmUnidadeFinanceira"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 55"
                '=========================================
            Case "PPAUnidadeFinanceira"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If
                glbTituloConsulta = "Unidade Financeira"
                glbNomeTabela = "PPAUnidadeFinanceira"
                glbCampo = "cdUnidadeFinanceira @nmUnidadeFinanceira"
                glbRetorno = "cdUnidadeFinanceira"
                ' DISTINCT on the code, together with the correlated TOP 1 subquery, yields one
                ' row per cdUnidadeFinanceira even when several rows share a code. The subquery
                ' has no ORDER BY, so which name appears for such a code is up to the database.
                glbSQL = "SELECT DISTINCT cdUnidadeFinanceira,"
                glbSQL &= "(SELECT TOP 1 nmUnidadeFinanceira"
                glbSQL &= " FROM PPAUnidadeFinanceira B"
                glbSQL &= " WHERE B.cdUnidadeFinanceira = PPAUnidadeFinanceira.cdUnidadeFinanceira) AS nmUnidadeFinanceira "
                glbSQL &= "FROM PPAUnidadeFinanceira "
                glbSQL &= "ORDER BY nmUnidadeFinanceira"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 55"
                '=========================================
                'Torravo Rdv
            Case "UnidadeGestora"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDatabaseMvtoODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If
                glbTituloConsulta = "Unidade Gestora"
                glbNomeTabela = "UnidadeGestora"
                glbCampo = "UGFormatada dsUnidadeGestora"
                glbRetorno = "cdUnidadeGestora"
                ' UGFormatada is the displayed column, while cdUnidadeGestora is the returned one.
                ' glbWhere here is a bare condition: "WHERE " is added for it, and an empty
                ' glbWhere lists every unit.
                glbSQL = "SELECT COMPLETA(cdUnidadeGestora, '0000') AS UGFormatada, cdUnidadeGestora, dsUnidadeGestora FROM UnidadeGestora "
                If glbWhere <> "" Then
                    glbSQL = glbSQL & "WHERE " & glbWhere & " "
                End If
                glbSQL = glbSQL & "ORDER BY cdUnidadeGestora "
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 55"
                '=========================================
            Case "PPAUnidadeGestora"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDatabaseMvtoODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If
                glbTituloConsulta = "Unidade Gestora"
                glbNomeTabela = "UnidadeGestora"
                glbCampo = "UGFormatada dsUnidadeGestora"
                glbRetorno = "cdUnidadeGestora"
                ' The FONTE derived table picks, for each unit, the latest dtVigencia whose year
                ' is not after glbExercicio. The join then keeps only that exact row. For example,
                ' a unit with effective dates in two years, both no later than the exercise year,
                ' yields only its later row. glbPrefixoPPA is prefixed to the database name in
                ' each three-part name.
                glbSQL = "SELECT COMPLETA(cdUnidadeGestora, '0000') AS UGFormatada, cdUnidadeGestora, dsUnidadeGestora "
                glbSQL = glbSQL & " FROM (SELECT UG.cdUnidadeGestora as UG,"
                glbSQL = glbSQL & "           Max (UG.dtVigencia) Vigencia"
                glbSQL = glbSQL & "    FROM   " & glbPrefixoPPA & "ppa.dbo.PPAUnidadeGestora UG"
                glbSQL = glbSQL & "    Where Year(UG.dtVigencia) <= " & glbExercicio
                glbSQL = glbSQL & "    GROUP  BY UG.cdUnidadeGestora) FONTE "
                glbSQL = glbSQL & "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAUnidadeGestora "
                glbSQL = glbSQL & "           ON " & glbPrefixoPPA & "PPA.dbo.PPAUnidadeGestora.cdUnidadeGestora = FONTE.UG "
                glbSQL = glbSQL & "          AND " & glbPrefixoPPA & "PPA.dbo.PPAUnidadeGestora.dtVigencia = FONTE.Vigencia "
                ' The situation test is part of the join on the latest row. A unit whose latest
                ' effective row has idSituacao other than 0 is dropped entirely; the query does
                ' not fall back to an older row.
                glbSQL = glbSQL & "          AND " & glbPrefixoPPA & "PPA.dbo.PPAUnidadeGestora.idSituacao = 0 "
                ' As in UnidadeGestora, glbWhere is a bare condition that gets its own WHERE.
                If glbWhere <> "" Then
                    glbSQL = glbSQL & "WHERE " & glbWhere & " "
                End If
                glbSQL = glbSQL & "ORDER BY cdUnidadeGestora "
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 55"

                '=========================================
            Case "GrupoUnidadeGestora"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDatabaseMvtoODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If
                glbTituloConsulta = "Grupo de Unidade Gestora"
                glbNomeTabela = "GrupoUnidadeGestora"
                glbCampo = "UGFormatada @dsGrupoUnidadeGestora"
                glbRetorno = "cdGrupoUnidadeGestora"
                ' Shows the padded code first but orders by description. The returned value is the
                ' unpadded cdGrupoUnidadeGestora.
                glbSQL = "SELECT COMPLETA(cdGrupoUnidadeGestora, '0000') AS UGFormatada, cdGrupoUnidadeGestora, dsGrupoUnidadeGestora FROM GrupoUnidadeGestora "
                If glbWhere <> "" Then
                    glbSQL = glbSQL & "WHERE " & glbWhere & " "
                End If
                glbSQL = glbSQL & "ORDER BY dsGrupoUnidadeGestora "
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 55"
                '=========================================
            Case "Usuario"
                If glbPlataforma <> 1 Then
                    ' Users come from the ST database and are ordered by name.
                    glbConnect = glbDataBaseSTODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseST
                End If
                glbTituloConsulta = "Usuários Cadastrados"
                glbNomeTabela = "Usuario"
                glbCampo = "cdUsuario @nmUsuario"
                glbNomeColunas = "[Código] [Nome]"
                glbTamanhoColunas = "7 50"
                glbRetorno = "cdUsuario"
                glbSQL = "SELECT * FROM Usuario Order By nmUsuario"
                '=========================================
            Case "Nota Fiscal"
                ' The five document branches (Nota Fiscal, Recibo, Bilhete, Diaria, Diversos)
                ' share one shape. Each uses the TC database, picks an RJ_ or SC_ table, and
                ' filters by the current commitment globals.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBaseTCODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseTC
                End If
                glbTituloConsulta = "Nota Fiscal"
                ' glbUFPrefeitura equal to "RJ" selects the RJ_ table. Any other value, including
                ' empty, selects the SC_ table. The same test is repeated for the SELECT below, so
                ' the two choices always agree.
                If glbUFPrefeitura = "RJ" Then
                    glbNomeTabela = "RJ_DocumentoNotaFiscal"
                Else
                    glbNomeTabela = "SC_DocumentoNotaFiscal"
                End If
                glbCampo = "@nrNotaFiscal nrSerieNotaFiscal nrSubSerieNotaFiscal vlTotal dtEmissao cdFornecedor nmRazaoSocial"
                glbRetorno = "nrNotaFiscal"
                If glbUFPrefeitura = "RJ" Then
                    glbSQL = "SELECT * FROM RJ_DocumentoNotaFiscal "
                Else
                    glbSQL = "SELECT * FROM SC_DocumentoNotaFiscal "
                End If
                ' Only nrEmpenho is quoted, and single quotes inside it are doubled, so "12'A"
                ' becomes '12''A'. The year, month, sequence and unit values are concatenated bare
                ' and must be numeric text.
                glbSQL = glbSQL & "Where dtAnoEmpenho = " & glbAnoEmpenho & _
                                  " And dtMesMovimento = " & glbMes & _
                                  " And nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'" & _
                                  " And nrSequenciaSubempenho = " & glbSequenciaSubEmpenho & _
                                  " AND cdUnidadeGestora = " & glbcdUGArgumento & _
                                  " ORDER BY nrNotaFiscal"
                ' Seven fields, seven headings and seven widths, in the same order.
                glbNomeColunas = "[Número] [Série] [Subsérie] [Valor] [Emissão] [Credor] [Nome do Credor]"
                glbTamanhoColunas = "15 7 7 20 12 7 60"
                '=========================================
            Case "Recibo"
                ' Same commitment filter as Nota Fiscal. Receipts are ordered and returned by
                ' nrRecibo.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBaseTCODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseTC
                End If
                glbTituloConsulta = "Recibo"
                If glbUFPrefeitura = "RJ" Then
                    glbNomeTabela = "RJ_DocumentoRecibo"
                Else
                    glbNomeTabela = "SC_DocumentoRecibo"
                End If
                glbCampo = "@nrRecibo vlRecibo dtEmissao cdFornecedor nmEmitente"
                glbRetorno = "nrRecibo"
                If glbUFPrefeitura = "RJ" Then
                    glbSQL = "SELECT * FROM RJ_DocumentoRecibo "
                Else
                    glbSQL = "SELECT * FROM SC_DocumentoRecibo "
                End If
                glbSQL = glbSQL & "Where dtAnoEmpenho = " & glbAnoEmpenho & _
                                  " And dtMesMovimento = " & glbMes & _
                                  " And nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'" & _
                                  " And nrSequenciaSubempenho = " & glbSequenciaSubEmpenho & _
                                  " AND cdUnidadeGestora = " & glbcdUGArgumento & _
                                  " ORDER BY nrRecibo"
                glbNomeColunas = "[Número] [Valor] [Emissão] [Credor] [Nome do Credor]"
                glbTamanhoColunas = "15 20 12 7 60"
                '=========================================
            Case "Bilhete"
                ' Same filter. The ticket number column is 18 wide here, against 15 in the other
                ' document lookups.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBaseTCODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseTC
                End If
                glbTituloConsulta = "Bilhete de Passagem"
                If glbUFPrefeitura = "RJ" Then
                    glbNomeTabela = "RJ_DocumentoBilhete"
                Else
                    glbNomeTabela = "SC_DocumentoBilhete"
                End If
                glbCampo = "@nrBilhete vlTotal dtEmissaoBilhete cdFornecedor nmRazaoSocial"
                glbRetorno = "nrBilhete"
                If glbUFPrefeitura = "RJ" Then
                    glbSQL = "SELECT * FROM RJ_DocumentoBilhete "
                Else
                    glbSQL = "SELECT * FROM SC_DocumentoBilhete "
                End If
                glbSQL = glbSQL & "Where dtAnoEmpenho = " & glbAnoEmpenho & _
                                  " And dtMesMovimento = " & glbMes & _
                                  " And nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'" & _
                                  " And nrSequenciaSubempenho = " & glbSequenciaSubEmpenho & _
                                  " AND cdUnidadeGestora = " & glbcdUGArgumento & _
                                  " ORDER BY nrBilhete"
                glbNomeColunas = "[Número] [Valor] [Emissão] [Credor] [Nome do Credor]"
                glbTamanhoColunas = "18 20 12 7 60"
                '=========================================
            Case "Diaria"
                ' Per-diem documents are keyed and returned by nrMatricula, with three columns.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBaseTCODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseTC
                End If
                glbTituloConsulta = "Diária"
                If glbUFPrefeitura = "RJ" Then
                    glbNomeTabela = "RJ_DocumentoDiarias"
                Else
                    glbNomeTabela = "SC_DocumentoDiarias"
                End If
                glbCampo = "@nrMatricula cdFornecedor vlTotal"
                glbRetorno = "nrMatricula"
                If glbUFPrefeitura = "RJ" Then
                    glbSQL = "SELECT * FROM RJ_DocumentoDiarias "
                Else
                    glbSQL = "SELECT * FROM SC_DocumentoDiarias "
                End If
                glbSQL = glbSQL & "Where dtAnoEmpenho = " & glbAnoEmpenho & _
                                  " And dtMesMovimento = " & glbMes & _
                                  " And nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'" & _
                                  " And nrSequenciaSubempenho = " & glbSequenciaSubEmpenho & _
                                  " AND cdUnidadeGestora = " & glbcdUGArgumento & _
                                  " ORDER BY nrMatricula"
                glbNomeColunas = "[Número] [Fornec.] [Valor]"
                glbTamanhoColunas = "15 7 20"
                '=========================================
            Case "Diversos"
                ' Same filter. The credor heading carries a trailing space inside its brackets.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBaseTCODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseTC
                End If
                glbTituloConsulta = "Documentos Diversos"
                If glbUFPrefeitura = "RJ" Then
                    glbNomeTabela = "RJ_DocumentoDiversos"
                Else
                    glbNomeTabela = "SC_DocumentoDiversos"
                End If
                glbCampo = "@nrDocumento vlTotal dtEmissao cdFornecedor nmFornecedor"
                glbRetorno = "nrDocumento"
                If glbUFPrefeitura = "RJ" Then
                    glbSQL = "SELECT * FROM RJ_DocumentoDiversos "
                Else
                    glbSQL = "SELECT * FROM SC_DocumentoDiversos "
                End If
                glbSQL = glbSQL & "Where dtAnoEmpenho = " & glbAnoEmpenho & _
                                  " And dtMesMovimento = " & glbMes & _
                                  " And nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'" & _
                                  " And nrSequenciaSubempenho = " & glbSequenciaSubEmpenho & _
                                  " AND cdUnidadeGestora = " & glbcdUGArgumento & _
                                  " ORDER BY nrDocumento"
                glbNomeColunas = "[Número] [Valor] [Emissão] [Credor ] [Nome do Credor]"
                glbTamanhoColunas = "15 20 12 7 60"
                '=========================================
            Case "ReceitaDespesa CEA"
                ' Lists organizational units that fall under any revenue/expense nature level.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDatabaseMvtoODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If
                glbTituloConsulta = "Conta"
                glbNomeTabela = "OrgaoUnidade"
                glbCampo = "OrgaoUnidade.cdDepartamento @OrgaoUnidade.cdNivelOrganograma OrgaoUnidade.dsOrgaoUnidade"
                glbRetorno = "cdDepartamento"
                ' The mid/len pair tests whether the unit's cdNivelOrganograma starts with the
                ' nature's level. For example, a nature level "01.02" matches units "01.02" and
                ' "01.02.05". DISTINCT removes the repeats when several natures match the same
                ' unit.
                glbSQL = "SELECT DISTINCT OrgaoUnidade.* FROM OrgaoUnidade, NaturezaReceitaDespesa "
                glbSQL = glbSQL & "WHERE mid(NaturezaReceitaDespesa.cdNivelOrganograma, 1, "
                glbSQL = glbSQL & "len(NaturezaReceitaDespesa.cdNivelOrganograma)) = "
                glbSQL = glbSQL & "mid(OrgaoUnidade.cdNivelOrganograma, 1, "
                glbSQL = glbSQL & "len(NaturezaReceitaDespesa.cdNivelOrganograma))"
                ' Trim treats a glbWhere made only of spaces as empty. A non-empty value is joined
                ' with AND and must be a bare condition.
                If Trim(glbWhere) <> "" Then
                    glbSQL = glbSQL & " AND " & glbWhere
                End If
                glbSQL = glbSQL & " ORDER BY OrgaoUnidade.cdNivelOrganograma"
                glbNomeColunas = "[Código] [Nível] [Descrição]"
                glbTamanhoColunas = "7 23 42"
                '=========================================
            Case "EntidadeLRF"
                ' Lists every LRF entity ordered by code; glbWhere is not used.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBaseCPODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseCP
                End If
                glbTituloConsulta = "Entidade LRF"
                glbNomeTabela = "EntidadeLRF"
                glbCampo = "@cdEntidade nmEntidade"
                glbRetorno = "cdEntidade"
                glbSQL = "SELECT * FROM EntidadeLRF ORDER BY cdEntidade"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 50"
                '=========================================

            Case "NaturezaCredito"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBaseCPODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseCP
                End If
                glbTituloConsulta = "Natureza do Crédito"
                glbNomeTabela = "NaturezaCredito"
                glbCampo = "cdNaturezaCredito @DsNaturezaCredito"
                glbRetorno = "cdNaturezaCredito"
                glbSQL = "Select cdNaturezaCredito, dsNaturezaCredito from NaturezaCredito "
                ' A non-empty glbWhere is a bare condition that gets its own WHERE.
                If glbWhere <> "" Then
                    glbSQL = glbSQL & "WHERE " & glbWhere & " "
                End If
                glbSQL = glbSQL & " order by cdNaturezaCredito"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "6 40"
                '=========================================
                'Torravo PPA
            Case "PPAVersao"
                ' For these PA branches, the non-1 platform path also clears glbNomeDatabase, so a
                ' name from an earlier lookup is not left behind.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                    glbNomeDatabase = ""
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                glbTituloConsulta = "Versões do PPA"
                glbNomeTabela = "PPA"
                glbCampo = "cdChavePrimaria @dsPPA nrVersao nrFundamentoLegal dtFundamentoLegal"
                glbRetorno = "nrVersao"
                ' Joins each PPA to its versions and their legal basis, cutting the description to
                ' 150 characters. The WHERE is already present, so glbWhere must be empty or start
                ' with a space and AND. There is no ORDER BY, so row order is up to the database.
                glbSQL = "SELECT V.cdChavePrimaria as cdChavePrimaria, Left(dbo.PPA.dsPPA,150) as dsPPA, V.nrVersao as nrVersao, V.nrFundamentoLegal as nrFundamentoLegal, FL.DT_CRIACAO as dtFundamentoLegal"
                glbSQL = glbSQL & " FROM PPA, PPAVersao V, FUNDAMENTO_LEGAL FL "
                glbSQL = glbSQL & " Where PPA.cdChavePrimaria = V.cdChavePrimaria And V.ID_FUNDAMENTO_LEGAL = FL.ID"
                glbSQL = glbSQL & glbWhere
                glbNomeColunas = "[Código] [Descrição] [Versão] [Fund. Legal] [Data Fund. Legal]"
                glbTamanhoColunas = "6 25 6 12 15"
                '=========================================
            Case "PPAProduto"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                    glbNomeDatabase = ""
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                glbTituloConsulta = "Produto"
                glbNomeTabela = "PPAProdutos"
                glbRetorno = "cdProduto"
                ' When the PPA module is active and the PPA starts in 2009 or earlier, a status
                ' column is added and the filter uses the current PPA key. Otherwise the lookup
                ' has three columns and filters on key 0.
                If glbModuloPPA And glbDadosPPA.DataInicial <= 2009 Then
                    glbCampo = "cdProduto unProduto @dsProduto idOperacao"
                    glbNomeColunas = "[Código] [Unidade] [Descrição] [Situação]"
                    glbTamanhoColunas = "6 10 39 4"
                    glbSQL = "Select cdProduto,  "
                    ' An empty unProduto is replaced by the symbol of the product's unit from
                    ' ppaunidadesmedida.
                    glbSQL = glbSQL & " case when  unProduto = '' "
                    glbSQL = glbSQL & " then (select dsSimbolo from ppaunidadesmedida where cdCodigo = cdUnidade)   "
                    glbSQL = glbSQL & " else  unProduto end  as unProduto, dsProduto , "
                    glbSQL = glbSQL & " (Case When idOperacao = 'O' then 'Inicial'"
                    glbSQL = glbSQL & " When idOperacao = 'I' then 'Incluído'"
                    glbSQL = glbSQL & " When idOperacao = 'A' then 'Alterado'"
                    glbSQL = glbSQL & " When idOperacao = 'E' then 'Extinto'"
                    glbSQL = glbSQL & " End) as idOperacao From PPAProdutos"
                Else
                    glbCampo = "cdProduto unProduto @dsProduto"
                    glbNomeColunas = "[Código] [Unidade] [Descrição]"
                    glbTamanhoColunas = "6 10 39"
                    glbSQL = "Select cdProduto,  "
                    glbSQL = glbSQL & " case when  unProduto = '' "
                    glbSQL = glbSQL & " then (select dsSimbolo from ppaunidadesmedida where cdCodigo = cdUnidade)   "
                    glbSQL = glbSQL & " else  unProduto end  as unProduto, dsProduto From PPAProdutos "
                End If
                ' Repeats the condition above so that the filter matches the column layout chosen
                ' there.
                If glbModuloPPA And glbDadosPPA.DataInicial <= 2009 Then
                    glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
                Else
                    glbSQL = glbSQL & " Where cdChavePrimaria = 0 "
                End If
                ' glbWhere follows the WHERE built above, so it must start with a space and AND.
                glbSQL = glbSQL & glbWhere
                glbSQL = glbSQL & " Order By cdProduto "
                '=========================================
            Case "TipoDocumentosFormatados"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                    glbNomeDatabase = ""
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                glbTituloConsulta = "Tipo de Documento"
                glbNomeTabela = "FD_TipoDocumento"
                glbCampo = "cdTipoDocumento @dsTipoDocumento"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "6 39"
                glbRetorno = "cdTipoDocumento"
                ' No WHERE is built here. glbWhere is appended straight after the table name, so a
                ' non-empty value must supply its own " Where ...".
                glbSQL = "Select cdTipoDocumento, dsTipoDocumento"
                glbSQL = glbSQL & " From FD_TipoDocumento"
                glbSQL = glbSQL & glbWhere
                glbSQL = glbSQL & " Order By cdTipoDocumento "
                '=========================================
            Case "PPAUnidadesMedida"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                    glbNomeDatabase = ""
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                glbTituloConsulta = "Unidades de Medida"
                glbNomeTabela = "PPAUnidadesMedida"
                glbCampo = "cdCodigo @dsDescricao dsSimbolo dsGrandeza"
                glbNomeColunas = "[Código] [Descrição] [Símbolo] [Grandeza]"
                glbTamanhoColunas = "6 50 15 15"
                glbRetorno = "cdCodigo"
                ' Same contract as the previous branch: glbWhere must bring its own WHERE keyword.
                glbSQL = "Select cdCodigo, dsDescricao, dsSimbolo, dsGrandeza"
                glbSQL = glbSQL & " From PPAUnidadesMedida"
                glbSQL = glbSQL & glbWhere
                glbSQL = glbSQL & " Order By cdCodigo "
                '=========================================
            Case "PPAIndicadoresProg"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                    glbNomeDatabase = ""
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                glbTituloConsulta = "Indicadores"
                glbNomeTabela = "PPAIndicadoresProg"
                glbCampo = "cdCodigo @dsDescricao"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "6 100"
                glbRetorno = "cdCodigo"
                ' Same contract again: glbWhere follows the table name directly.
                glbSQL = " SELECT cdCodigo, dsDescricao "
                glbSQL = glbSQL & "  From PPAIndicadoresProg"
                glbSQL = glbSQL & glbWhere
                glbSQL = glbSQL & " Order By cdCodigo "
                '=========================================
            Case "LDOTributo"
                ' No platform branch: the ODBC connect string is always used with an empty
                ' database name. glbWhere is ignored.
                glbConnect = glbDataBasePAODBC.Connect
                glbNomeDatabase = ""
                glbTituloConsulta = "Tributos"
                glbNomeTabela = "LDOTributo"
                glbCampo = "cdTributo @dsTributo"
                glbRetorno = "cdTributo"
                glbSQL = "SELECT cdTributo, dsTributo"
                glbSQL = glbSQL & " FROM LDOTributo "
                glbSQL = glbSQL & " ORDER BY cdTributo "
                glbNomeColunas = "[Código] [Descrição] "
                glbTamanhoColunas = "8 40"

            Case "ProjetoAtividade"
                ' Fills the same globals through subConsultaProjetoAtividade.
                Call subConsultaProjetoAtividade()

            Case "LDOFonte"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                    glbNomeDatabase = ""
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                glbTituloConsulta = "Apuração"
                glbNomeTabela = "LDOFonte"
                glbCampo = "[DtApuracao]"
                glbNomeColunas = "[Data de Apuração]"
                glbTamanhoColunas = "16"
                glbRetorno = "DtApuracao"
                ' Single-column lookup returning DtApuracao. A non-empty glbWhere is a bare
                ' condition that gets its own " Where".
                glbSQL = "Select DtApuracao From LDOFonte"
                If glbWhere <> "" Then
                    glbSQL = glbSQL & " Where " & glbWhere
                End If

                glbSQL = glbSQL & " Order By DtApuracao"

            Case "ParcelasVencimentoPgtoParcial"
                If glbPlataforma <> 1 Then
                    glbConnect = glbDatabaseMvtoODBC.Connect
                    glbNomeDatabase = ""
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBaseMvto
                End If
                glbTituloConsulta = "Parcela"
                glbNomeTabela = "Parcelas"
                glbCampo = "[nrParcela] @[dtVencimento] [vlParcela] [dtPagamento]"
                glbNomeColunas = "[Número] [Data de Vencimento] [Valor] [Data de Pagamento]"
                glbTamanhoColunas = "7 20 18 20"
                glbRetorno = "dtVencimento"
                ' "WHERE 1=1" lets glbWhere be empty or start with a space and AND. The value
                ' returned is dtVencimento, not the installment number.
                glbSQL = "SELECT NrParcela, DtVencimento, VlParcela, DtPagamento FROM Parcelas "
                glbSQL = glbSQL & "WHERE 1=1 "
                glbSQL = glbSQL & glbWhere
                glbSQL = glbSQL & " Order By DtVencimento, NrParcela"
                ' Only this branch changes the lookup form's width, setting it to 6400.
                DirectCast(frmConsultaTabela, VBLibrary.VB6Form).Width = 6400

            Case "RelOrigemAplicacao"
                ' No platform branch: the ODBC connect string and an empty database name are
                ' always used. glbWhere follows "WHERE 1=1" and must start with a space and AND.
                glbConnect = glbDatabaseMvtoODBC.Connect()
                glbNomeDatabase = ""
                glbTituloConsulta = "Relacionamento"
                glbNomeTabela = "RelOrigemAplicacao"
                glbCampo = "[cdCodigo] @[dsRelacionamento]"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 30"
                glbRetorno = "cdCodigo"
                glbSQL = "SELECT cdCodigo,dsRelacionamento FROM RelOrigemAplicacao "
                glbSQL = glbSQL & "WHERE 1=1 "
                glbSQL = glbSQL & glbWhere
                glbSQL = glbSQL & " Order By cdCodigo"

            Case "PPADividaFundada"
                glbConnect = glbDatabaseMvtoODBC.Connect()
                glbTituloConsulta = "Dívida Fundada"
                glbNomeTabela = "PPADividaFundada"
                glbCampo = "@cdDividaFundada cdContaContabilPassivoNaoCirculante NivelPassivoNaoCirculante dsPassivoNaoCirculante cdContaContabilPassivoCirculante NivelPassivoCirculante dsPassivoCirculante nmCredor"
                ' glbRetorno lists four columns here instead of one. glbCampo, glbNomeColunas and
                ' glbTamanhoColunas each have eight entries in matching order.
                glbRetorno = "cdDividaFundada cdCredor nmCredor cdContaContabilPassivoNaoCirculante"
                ' cdCredor is selected twice. nmCredor and both account groups come from
                ' DataView_Divida_Fundada.
                glbSQL = "          SELECT df.cdDividaFundada,df.cdCredor, df.nmCredor, df.cdContaContabilPassivoCirculante, df.NivelPassivoCirculante, df.dsPassivoCirculante,"
                glbSQL = glbSQL & "        df.cdContaContabilPassivoNaoCirculante, df.cdCredor, "
                glbSQL = glbSQL & "        df.NivelPassivoNaoCirculante,df.dsPassivoNaoCirculante "
                glbSQL = glbSQL & " FROM DataView_Divida_Fundada df "
                glbSQL = glbSQL & " WHERE 1 = 1  "
                ' A non-empty glbWhere is a bare condition that is joined with "And".
                If glbWhere <> "" Then
                    glbSQL = glbSQL & " And " & glbWhere
                End If
                glbSQL = glbSQL & " ORDER BY cdDividaFundada "
                glbNomeColunas = "[Código] [Conta Passivo Não Circulante] [Nível Contábil] [Descrição Conta] [Conta Passivo Circulante] [Nível Contábil] [Descrição Conta] [Credor]"
                glbTamanhoColunas = "10 25 20 30 25 20 30 40"

            Case "PPALancamentoEncerramentoExercicio"
                glbConnect = glbDataBasePAODBC.Connect
                glbTituloConsulta = "Lançamento de Encerramento"
                glbNomeTabela = "PPALancamentoEncerramentoExercicio"
                glbCampo = "@cdLancamento dsLancamento dtVigencia idSituacao"
                glbRetorno = "cdLancamento dtVigencia idSituacao"
                ' The IIF turns idSituacao 0 into "Ativado" and any other value into "Desativado".
                ' glbRetorno carries three columns.
                glbSQL = "          SELECT cdLancamento, dsLancamento, dtVigencia, IIF(idSituacao= 0, 'Ativado', 'Desativado') as idSituacao"
                glbSQL = glbSQL & " FROM PPALancamentoEncerramentoExercicio "
                glbSQL = glbSQL & " WHERE 1 = 1  "
                If glbWhere <> "" Then
                    glbSQL = glbSQL & " And " & glbWhere
                End If
                glbSQL = glbSQL & " ORDER BY cdLancamento "
                glbNomeColunas = "[Código] [Descrição] [A Partir de] [Situação]"
                glbTamanhoColunas = "8 50 12 9"

            Case "PPALancamentoImplantacaoSaldo"
                ' Same query shape as PPALancamentoEncerramentoExercicio, against the
                ' balance-implantation table and with different column widths.
                glbConnect = glbDataBasePAODBC.Connect
                glbTituloConsulta = "Lançamento de Implantação de Saldo"
                glbNomeTabela = "PPALancamentoImplantacaoSaldo"
                glbCampo = "@cdLancamento dsLancamento dtVigencia idSituacao"
                glbRetorno = "cdLancamento dtVigencia idSituacao"
                glbSQL = "          SELECT cdLancamento, dsLancamento, dtVigencia, IIF(idSituacao= 0, 'Ativado', 'Desativado') as idSituacao"
                glbSQL = glbSQL & " FROM PPALancamentoImplantacaoSaldo "
                glbSQL = glbSQL & " WHERE 1 = 1  "
                If glbWhere <> "" Then
                    glbSQL = glbSQL & " And " & glbWhere
                End If
                glbSQL = glbSQL & " ORDER BY cdLancamento "
                glbNomeColunas = "[Código] [Descrição] [A Partir de] [Situação]"
                glbTamanhoColunas = "10 30 20 15"

        End Select

    End Sub

    ''' <summary>
    ''' Returns the dtInicioPPA value of the PPA whose cdChavePrimaria matches. It returns 0 when
    ''' the query fails or finds no row.
    ''' </summary>
    Public Function funBuscaInicioPPA(parcdChavePrimaria As Integer) As Short

        Dim strSQL As String
        Dim intRetorno As Integer
        Dim intInicioPPA As Short = 0


        strSQL = "SELECT dtInicioPPA FROM PPA "

        ' No recordset argument is passed. The result is read afterwards from the shared
        ' glbSnapShot, so nothing may reopen glbSnapShot between this call and the read below.
        intRetorno = modSUSQL.supCreateRecordset(strSQL & "WHERE PPA.cdChavePrimaria=" & parcdChavePrimaria, 0, glbDataBasePA, glbDataBasePAODBC, OpenAsReadOnly, glbPlataforma)

        ' The Boolean result stored in an Integer is -1 for True and 0 for False. Not -1 is 0, so
        ' this test passes only on True; Not 0 is -1, so it fails on False.
        If (Not intRetorno) = 0 Then

            If Not glbSnapShot.EOF Then
                ' The column value is stored in a Short, so it must fit that range.
                intInicioPPA = glbSnapShot("dtInicioPPA").Value
            End If
            ' Closed only on the success path, which is the only path where the recordset was
            ' filled.
            glbSnapShot.Close()

        End If

        Return intInicioPPA

    End Function

    Private Sub subDROPVIEWLDOFonteRecurso()

        ' The view name ends with the user code padded to three digits, so user 7 drops
        ' LDOFonteRecurso007. This line overwrites glbSQL, replacing any lookup SQL built earlier.
        glbSQL = "DROP VIEW LDOFonteRecurso" & VBLibrary.VB6Methods.Format6(glbCdUsuario, "000", 0, 0) 'Envia a String para a function
        ' The result is ignored, so a failed drop changes nothing and reports nothing.
        If Not modSUSQL.supCreateRecordset(glbSQL, ForceReadOnly, _
                         glbDataBasePA, _
                         glbDataBasePAODBC, _
                         OpenAsDynaset, glbPlataforma) Then  'retornar falso "False"

        End If

    End Sub

    ''' <summary>
    ''' Builds the project/activity lookup, always on the movement ODBC connection with an empty
    ''' database name.
    ''' </summary>
    Private Sub subConsultaProjetoAtividade()

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeDatabase = ""

        'Suporte para a nova portaria MF 163 ano 2012
        If glbPortaria42 = 2 Then
            ' When glbPortaria42 is 2, the title and first heading also name special operations,
            ' and glbNomeTabela is "ProjetoAtividade" rather than "Projeto/Atividade".
            glbTituloConsulta = "Projeto/Atividade/Operações Especiais"
            glbNomeTabela = "ProjetoAtividade"
            glbNomeColunas = "[Proj./Ativ/Op.Esp.] [Descrição]"
        Else
            glbTituloConsulta = "Projeto/Atividade"
            glbNomeTabela = "Projeto/Atividade"
            glbNomeColunas = "[Proj./Ativ] [Descrição]"
        End If

        ' ColProjAtiv, the three-digit padded code, is displayed while cdProjetoAtividade is
        ' returned. There are two fields, two headings and two widths.
        glbCampo = "ColProjAtiv dsProjetoAtividade"
        glbTamanhoColunas = "15 80"
        glbRetorno = "cdProjetoAtividade"
        glbSQL = "SELECT COMPLETA(cdProjetoAtividade, '000') AS ColProjAtiv, " & _
                " cdProjetoAtividade, dsProjetoAtividade "
        ' Replica em frmconsulta....
        glbSQL = glbSQL & " FROM ProjetoAtividade "
        ' Keeps only rows whose sub-project code is 0.
        glbSQL = glbSQL & " WHERE cdSubProjetoSubatividade = 0 "
        ' glbWhere is appended raw after that condition, so a non-blank value must start with a
        ' space and AND. A value made only of spaces is skipped.
        If Trim(glbWhere) <> "" Then
            glbSQL = glbSQL & glbWhere
        End If
        glbSQL = glbSQL & " ORDER BY cdProjetoAtividade"

    End Sub

End Module
