' Supplier search for clsIConsulta, with two entry points sharing Me.SQL as their FROM/WHERE body.
' Consulta fills the shared glb look-up settings and SQL, then hands control to
' sugConsultaTabelaAS. It reads the choice back from glbItemSelect and loads the supplier through
' InicializaClasse. Existe runs its own query by document or code and loads the supplier only when
' exactly one row matches.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' The supplier's look-up and existence check of clsIConsulta: both read the suppliers that
''' the relationships and the Where clause of SQL allow.
''' </summary>
Partial Public Class clsFornecedor

    ''' <summary>
    ''' Opens the paged supplier look-up (code, document, legal and trade name, company size) over
    ''' SQL, first filtered by parValorFiltro when one is given. A chosen supplier is loaded into
    ''' this object and True returned.
    ''' </summary>
    Public Function Consulta(ByVal parForm As Object, Optional ByVal parValorFiltro As String = Nothing,
                             Optional ByVal parExibeCadastraNovo As Boolean = True,
                             Optional ByVal parMensagemInclusaoNovoRegistro As String = Nothing) As Boolean Implements clsIConsulta.Consulta
        ' This stays Nothing when no filter text is given, so the look-up opens unfiltered.
        Dim locFiltros As Torravo.AS.clsAS_FiltrosColuna = Nothing
        Dim locDocumento As String = "CNPJ/CPF"
        Dim locCampo As String

        glbTituloConsulta = "Fornecedor"
        glbRetorno = "cdFornecedor"
        ' Widths, fields and column titles are parallel space-separated lists of five entries
        ' each, in the SELECT's column order.
        glbTamanhoColunas = "8 23 40 40 10"
        glbCampo = "cdFornecedor numCGCCPF nmFornecedor nmFantasia nmPorteEmpresa"
        ' Only the title changes here; the SQL returns the foreign document for any kind other
        ' than 1 or 2, in every state.
        If glbPrefeitura.UF <> enuUF.PR Then
            locDocumento &= "/Doc. Estrangeiro"
        End If
        glbNomeColunas = "[Código] [" & locDocumento & "] [Razão Social] [Nome Fantasia] [Porte da Empresa]"
        glbConnect = glbDataBaseODBC.Connect

        glbSQL = " SELECT F.cdFornecedor,"
        glbSQL &= "        CASE F.inPessoaFisicaJuridica"
        ' For kind '1' the number is zero-padded to 11 digits and cut 3.3.3-2. For example,
        ' 1234567 becomes 00001234567, shown as 000.012.345-67.
        glbSQL &= "        WHEN '1' THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 1, 3)"
        glbSQL &= "                      + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 4, 3)"
        glbSQL &= "                      + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 7, 3)"
        glbSQL &= "                      + '-' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 10, 2)"
        ' For kind '2' the number is padded to 14 digits and cut 2.3.3/4-2, so 12345678000195 is
        ' shown as 12.345.678/0001-95.
        glbSQL &= "        WHEN '2' THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 1, 2)"
        glbSQL &= "                      + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 3, 3)"
        glbSQL &= "                      + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 6, 3)"
        glbSQL &= "                      + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 9, 4)"
        glbSQL &= "                      + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR), 13, 2)"
        glbSQL &= "        ELSE F.nrDocumentoEstrangeiro END AS numCGCCPF,"
        glbSQL &= "        F.nmFornecedor, F.nmFantasia, P.nmPorteEmpresa"
        ' Me.SQL must bring the FROM with aliases F and P, which the select list uses. ORDER BY
        ' goes after it.
        glbSQL &= Me.SQL
        glbSQL &= " ORDER BY F.nmFornecedor"

        If Not String.IsNullOrEmpty(parValorFiltro) Then
            locFiltros = New Torravo.AS.clsAS_FiltrosColuna()
            ' The same text is matched with LIKE against both the code and the formatted document
            ' column.
            locFiltros.AdicionaColunaExt("cdFornecedor", enuContainerComparisonOperator.ctnLike, parValorFiltro)
            locFiltros.AdicionaColunaExt("numCGCCPF", enuContainerComparisonOperator.ctnLike, parValorFiltro)
        End If

        ' inTipoConsultaFornecedor chooses the column the look-up searches first.
        Select Case funLeParametro("inTipoConsultaFornecedor")
            Case "0" : locCampo = "nmFantasia"
            Case "1" : locCampo = "nmFornecedor"
            Case "2" : locCampo = "numCGCCPF"
            ' Any other parameter value leaves locCampo empty.
            Case Else : locCampo = String.Empty
        End Select

        ' The new-record message is passed only when parExibeCadastraNovo is set, with Nothing
        ' turned into "".
        sugConsultaTabelaAS(parForm, locFiltros, 11910, Nothing, "", "", locCampo, False,
                            If(parExibeCadastraNovo, If(parMensagemInclusaoNovoRegistro, ""), ""), False)

        ' An empty glbItemSelect means nothing was chosen. Otherwise supRetiraRetorno supplies the
        ' code that is loaded by cdFornecedor.
        If glbItemSelect = String.Empty Then Return False
        InicializaClasse(supRetiraRetorno(), Enu_CampoBusca.ENU_cdFornecedor)
        ' True only when loading found the supplier's row.
        Return Not CFornecedor.EOF
    End Function

    ''' <summary>
    ''' Looks for the supplier of nrCPFCNPJ (or of cdFornecedor, as CampoBusca says) among those SQL
    ''' allows: one match is loaded into this object (ExisteUM), several give ExisteMais, none
    ''' NaoExiste with parMensagem telling so.
    ''' </summary>
    Public Function Existe(ByRef parMensagem As String) As enuTipoRetornoConsulta Implements clsIConsulta.Existe
        Dim locRecordset As DAORecordset = Nothing
        Dim locSQL As String

        ' The message is set before any check, so every NaoExiste return carries it, including a
        ' failed query.
        parMensagem = "Fornecedor não cadastrado."
        ' Searching by anything but the code with an empty nrCPFCNPJ returns without querying.
        If glfCampoBusca <> Enu_CampoBusca.ENU_cdFornecedor AndAlso nrCPFCNPJ = String.Empty Then Return enuTipoRetornoConsulta.NaoExiste

        locSQL = "SELECT F.cdFornecedor" & Me.SQL
        ' When glfWhere is not empty, Me.SQL already has a WHERE, so the condition is joined with
        ' AND; otherwise it opens one.
        locSQL &= If(glfWhere <> String.Empty, " AND (", " WHERE (")
        ' The condition is built from nrCPFCNPJ after funRemoveCaracteresEspeciais strips it.
        locSQL &= montaCondicaoWhereSQLConsultaExiste(funRemoveCaracteresEspeciais(nrCPFCNPJ)) & ")"

        ' A query that cannot be opened counts as not found, and there is nothing to close.
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, locRecordset) Then
            Return enuTipoRetornoConsulta.NaoExiste
        End If
        Try
            If locRecordset.EOF Then Return enuTipoRetornoConsulta.NaoExiste
            ' More than one match is ambiguous, so nothing is loaded into this object.
            If locRecordset.RecordCount > 1 Then Return enuTipoRetornoConsulta.ExisteMais
            InicializaClasse(CStr(locRecordset("cdFornecedor").Value), Enu_CampoBusca.ENU_cdFornecedor)
            Return enuTipoRetornoConsulta.ExisteUM
        Finally
            ' The recordset is closed on every return once it has been opened.
            locRecordset.Close()
        End Try
    End Function
End Class
