' Backs the cargo, function and normative-act lookups and the code validation of a TCE import
' form. Each search method fills the shared glb* lookup globals with a title, column lists and a
' SQL statement, then calls supConsultaTabela. When the user picks a row, it copies the returned
' values into the current grid row and the matching importer list. Cargos and functions both come
' from the Cargo table, so each search hides codes already mapped in either list, and each cell
' validator refuses a code the same company already uses in either list. Grid rows are 1-based and
' importer lists 0-based, hence RowIndex - 1 and Row - 1 throughout.
Imports GP.DAO
Imports GP.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class frmTCSPImportacaoAtosPessoal
    Inherits frmBase

    ''' <summary>
    ''' Returns True when the user picked a row: the company goes into column 3, the code into
    ''' column 4 and the company onto the list item. Returns False when the lookup closed with
    ''' nothing picked. A positive codigoCargo limits the query to that code and skips hiding
    ''' already mapped codes.
    ''' </summary>
    Private Function PesquisarCargo(Optional codigoCargo As Integer = 0) As Boolean
        rotina = "trgCargos_ButtonClick"
        complemento = ""

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Cargo"
        glbNomeTabela = "Cargo"
        ' glbCampo, glbNomeColunas and glbTamanhoColunas describe the lookup's columns in matching
        ' order. glbRetorno names the space-separated fields whose values the later
        ' supRetiraRetorno calls read back in that same order.
        glbCampo = "[cdCargo]" & "[nmCargo]"
        glbNomeColunas = "[Código]" & "[Nome]"
        glbTamanhoColunas = "10 20"
        glbRetorno = "cdCargo"

        ' With more than one company, a cdEmpresa column is put in front of every list. That is
        ' why the first supRetiraRetorno below is read as the company only in this case.
        If Not empresaAgrupada.EhEmpresaUnica(glbCdEmpresa) Then
            glbCampo = "[cdEmpresa]" & glbCampo
            glbNomeColunas = "[Empresa]" & glbNomeColunas
            glbTamanhoColunas = "10 " & glbTamanhoColunas
            glbRetorno = "cdEmpresa " & glbRetorno
        End If

        glbSQL = ""
        Dim empresaRow = Me._importadorCargos.CargosTCE(Me.trgCargos.RowIndex - 1).EmpresaDoCargoInt
        Dim codigoCargoRow = Me._importadorCargos.CargosTCE(Me.trgCargos.RowIndex - 1).CodigoDoCargoGP
        ' Picks the first company group that contains the row's source company and has neither a
        ' de-para company nor a de-para cargo. Its Codigo and NomeFisicoDb name the column value
        ' and the database queried below.
        Dim empresaAgrupadaRow =
             (From empr In Me.empresasAgrupadas
              Where empr.Empresas.Any(Function(x) x.Codigo = empresaRow) AndAlso
                    empr.CodigoDeParaEmpresa Is Nothing And
                    empr.CodigoDeParaCargo Is Nothing).FirstOrDefault()
        'Pesquisa todos os cargos que não foram baixados logicamente
        glbSQL = $"
SELECT
    {empresaAgrupadaRow.Codigo} as cdEmpresa,
    cdCargo,
    nmCargo
FROM {empresaAgrupadaRow.NomeFisicoDb}.dbo.Cargo
WHERE TpCargo NOT IN (3,4) {If(codigoCargo > 0, $"AND cdCargo = {codigoCargo} ", String.Empty)}
"
        ' Only the general search hides codes already chosen, and only when at least one is
        ' chosen, so the IN list below always has at least one value.
        If codigoCargo = 0 AndAlso
           Me._importadorCargos.CargosTCE.Exists(Function(cargoTCE) cargoTCE.CodigoDoCargoGP > 0) Then

            Dim cargos As New List(Of Integer)

            cargos.AddRange(
                Me._importadorCargos.CargosTCE.Where(Function(cargoTCE) cargoTCE.CodigoDoCargoGP > 0).Select(Function(x) x.CodigoDoCargoGP).ToList
            )

            ' Functions are rows of the same Cargo table, so codes already used as functions are
            ' hidden too. The functions importer may be Nothing, hence the check.
            If Not Me._importadorFuncoes Is Nothing Then
                cargos.AddRange(
                    Me._importadorFuncoes.FuncoesTCE.Where(Function(x) x.CodigoDaFuncaoGP > 0).Select(Function(x) x.CodigoDaFuncaoGP).ToList
                )
            End If

            ' The subquery matches each outer row to itself, so it just drops rows whose cdCargo
            ' is in the list. For example, with mapped codes 5 and 12, cargos 5 and 12 do not
            ' appear in the lookup.
            glbSQL &= $" 
AND NOT EXISTS (SELECT 1 FROM {empresaAgrupadaRow.NomeFisicoDb}.dbo.Cargo X
                WHERE X.cdCargo = {empresaAgrupadaRow.NomeFisicoDb}.dbo.Cargo.cdCargo
                  AND X.cdCargo IN ({String.Join(",", cargos)}))"

        End If

        ' Sorts by company, then by code. After supConsultaTabela, an empty glbItemSelect means
        ' nothing was chosen.
        glbSQL &= " ORDER BY 1, 2"
        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            With Me._importadorCargos.CargosTCE
                Dim indiceCodigo = Me.trgCargos.RowIndex - 1

                If Not empresaAgrupada.EhEmpresaUnica(glbCdEmpresa) Then
                    Dim empresa = supRetiraRetorno
                    Me.trgCargos.set_ColumnText(CShort(3), empresa)
                    .Item(indiceCodigo).EmpresaDoCargoGP = Integer.Parse(empresa)
                Else
                    ' With a single company no company column was returned, so glbCdEmpresa fills
                    ' both the grid and the item.
                    Me.trgCargos.set_ColumnText(CShort(3), glbCdEmpresa)
                    .Item(indiceCodigo).EmpresaDoCargoGP = Integer.Parse(glbCdEmpresa)
                End If

                ' The next returned field is cdCargo. It goes into column 4, the column that
                ' trgCargos_CellValidate checks.
                Me.trgCargos.set_ColumnText(CShort(4), supRetiraRetorno)
            End With
            ' Clears the selection so that a later lookup that is closed without a pick does not
            ' see this one.
            glbItemSelect = VB6VariantMethods.Null6
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub trgFuncoes_ButtonClick() Handles trgFuncoes.ButtonClick
        PesquisarFuncao()
    End Sub

    ''' <summary>
    ''' Follows the same flow as PesquisarCargo for the functions grid. It differs only in the
    ''' TpCargo filter and in which importer list is read first and written back.
    ''' </summary>
    Private Function PesquisarFuncao(Optional codigoFuncao As Integer = 0) As Boolean
        rotina = "trgFuncoes_ButtonClick"
        complemento = ""

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Funções"
        glbNomeTabela = "Cargo"
        glbCampo = "[cdCargo]" & "[nmCargo]"
        glbNomeColunas = "[Código]" & "[Nome]"
        glbTamanhoColunas = "10 20"
        glbRetorno = "cdCargo"

        If Not empresaAgrupada.EhEmpresaUnica(glbCdEmpresa) Then
            glbCampo = "[cdEmpresa]" & glbCampo
            glbNomeColunas = "[Empresa]" & glbNomeColunas
            glbTamanhoColunas = "10 " & glbTamanhoColunas
            glbRetorno = "cdEmpresa " & glbRetorno
        End If

        glbSQL = ""
        Dim empresaRow = Me._importadorFuncoes.FuncoesTCE(Me.trgFuncoes.RowIndex - 1).EmpresaDaFuncaoInt
        Dim codigoFuncaoRow = Me._importadorFuncoes.FuncoesTCE(Me.trgFuncoes.RowIndex - 1).CodigoDaFuncaoGP
        Dim empresaAgrupadaRow =
             (From empr In Me.empresasAgrupadas
              Where empr.Empresas.Any(Function(x) x.Codigo = empresaRow) AndAlso
                    empr.CodigoDeParaEmpresa Is Nothing And
                    empr.CodigoDeParaCargo Is Nothing).FirstOrDefault()
        'Pesquisa todas as funções que não foram baixados logicamente
        glbSQL = $"
SELECT
    {empresaAgrupadaRow.Codigo} as cdEmpresa,
    cdCargo,
    nmCargo
FROM {empresaAgrupadaRow.NomeFisicoDb}.dbo.Cargo
WHERE TpCargo IN (0,3) {If(codigoFuncao > 0, $"AND cdCargo = {codigoFuncao} ", String.Empty)}"

        ' Same hiding rule as for cargos: function codes come first, and cargo codes are added
        ' when the cargo importer exists, since both share the Cargo table.
        If codigoFuncao = 0 AndAlso
           Me._importadorFuncoes.FuncoesTCE.Exists(Function(cargoTCE) cargoTCE.CodigoDaFuncaoGP > 0) Then

            Dim funcoes As New List(Of Integer)

            funcoes.AddRange(
                Me._importadorFuncoes.FuncoesTCE.Where(Function(cargoTCE) cargoTCE.CodigoDaFuncaoGP > 0).Select(Function(x) x.CodigoDaFuncaoGP).ToList
            )

            If Not Me._importadorCargos Is Nothing Then
                funcoes.AddRange(
                    Me._importadorCargos.CargosTCE.Where(Function(x) x.CodigoDoCargoGP > 0).Select(Function(x) x.CodigoDoCargoGP).ToList
                )
            End If

            glbSQL &= $" 
AND NOT EXISTS (SELECT 1 FROM {empresaAgrupadaRow.NomeFisicoDb}.dbo.Cargo X
                WHERE X.cdCargo = {empresaAgrupadaRow.NomeFisicoDb}.dbo.Cargo.cdCargo
                  AND X.cdCargo IN ({String.Join(",", funcoes)}))"

        End If

        glbSQL &= " ORDER BY 1,2"
        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            With Me._importadorFuncoes.FuncoesTCE
                Dim indiceCodigo = Me.trgFuncoes.RowIndex - 1

                If Not empresaAgrupada.EhEmpresaUnica(glbCdEmpresa) Then
                    Dim empresa = supRetiraRetorno
                    Me.trgFuncoes.set_ColumnText(CShort(3), empresa)
                    .Item(indiceCodigo).EmpresaDaFuncaoGP = Integer.Parse(empresa)
                Else
                    Me.trgFuncoes.set_ColumnText(CShort(3), glbCdEmpresa)
                    .Item(indiceCodigo).EmpresaDaFuncaoGP = Integer.Parse(glbCdEmpresa)
                End If

                Me.trgFuncoes.set_ColumnText(CShort(4), supRetiraRetorno)
            End With
            glbItemSelect = VB6VariantMethods.Null6
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub trgAtoNormativo_ButtonClick() Handles trgAtoNormativo.ButtonClick
        PesquisarAtoNormativo()
    End Sub

    ''' <summary>
    ''' Searches legal documents across every company group in one query and copies the chosen year,
    ''' number, description and dates into the current AtosNormativosTCE item. A non-empty numeroAto
    ''' keeps only numbers that start with it. Returns True on a pick and False otherwise.
    ''' </summary>
    Private Function PesquisarAtoNormativo(Optional numeroAto As String = "") As Boolean
        rotina = "trgAtoNormativo_ButtonClick"
        complemento = ""

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Documento Legal"
        glbNomeTabela = "DocumentoLegal"
        glbCampo = "[DtAnoDocumentoLegal]" & "[nrDocumentoLegal]" & "[DsDocumentoLegal]" & "[DtPublicacao]" & "[dtVigencia]"
        glbNomeColunas = "[Ano]" & "[Número]" & "[Descrição]" & "[Publicação]" & "[Vigência]"
        glbTamanhoColunas = "10 20 35 15 15"
        ' Values come back in this order: year, number, description, publication, validity, with
        ' company in front when grouped. The reads after the lookup follow the same order.
        glbRetorno = "DtAnoDocumentoLegal nrDocumentoLegal DsDocumentoLegal DtPublicacao dtVigencia"

        If Not empresaAgrupada.EhEmpresaUnica(glbCdEmpresa) Then
            glbCampo = "[cdEmpresa]" & glbCampo
            glbNomeColunas = "[Empresa]" & glbNomeColunas
            glbTamanhoColunas = "10 " & glbTamanhoColunas
            glbRetorno = "cdEmpresa " & glbRetorno
        End If

        glbSQL = ""
        ' contadorEmpresa only decides whether UNION goes before a SELECT. For example, three
        ' groups give SELECT … UNION SELECT … UNION SELECT …, and UNION also merges identical
        ' rows.
        Dim contadorEmpresa = 1

        'Pesquisas todos os atos normativos que não foram baixados logicamente
        For Each empresaAgrupadaRow In Me.empresasAgrupadas
            If contadorEmpresa > 1 Then
                glbSQL &= " UNION "
            End If
            ' Each group contributes one SELECT tagged with its own Codigo as cdEmpresa, so the
            ' user can tell which company a document belongs to. The description is read as
            ' Varchar(255).
            glbSQL &= $"
SELECT
    {empresaAgrupadaRow.Codigo} as cdEmpresa,
    DtAnoDocumentoLegal,
    nrDocumentoLegal,
    Convert(Varchar(255), DsDocumentoLegal) AS DsDocumentoLegal,
    DtPublicacao,
    dtVigencia
FROM {empresaAgrupadaRow.NomeFisicoDb}.dbo.DocumentoLegal
"
            If Not String.IsNullOrEmpty(numeroAto) Then
                ' Single quotes are doubled so the typed text stays one SQL literal. The trailing
                ' % makes it a prefix match: "12" matches 12, 120 and 12A.
                glbSQL &= $"WHERE nrDocumentoLegal LIKE '{numeroAto.Replace("'", "''")}%'"
            End If

            ' Acts already mapped to a GP year are hidden for every group. The importer list is
            ' scanned again for each group, so each SELECT gets its own exclusion clause.
            If Me._importadorAtosNormativos.AtosNormativosTCE.Exists(Function(atoNormativoTCE) atoNormativoTCE.AnoAtoLegalGP > 0) Then

                ' The clause starts with WHERE when no number filter was added, and with AND
                ' otherwise. For example, numeroAto "12" gives WHERE … LIKE '12%' AND NOT EXISTS
                ' (…).
                glbSQL &= $"
{If(String.IsNullOrEmpty(numeroAto), "WHERE", "AND")} NOT EXISTS (SELECT 1 FROM {empresaAgrupadaRow.NomeFisicoDb}.dbo.DocumentoLegal X
                  WHERE X.DtAnoDocumentoLegal = {empresaAgrupadaRow.NomeFisicoDb}.dbo.DocumentoLegal.DtAnoDocumentoLegal
                    AND X.nrDocumentoLegal = {empresaAgrupadaRow.NomeFisicoDb}.dbo.DocumentoLegal.nrDocumentoLegal
                    AND Convert(Varchar(255), X.DsDocumentoLegal) = Convert(Varchar(255), {empresaAgrupadaRow.NomeFisicoDb}.dbo.DocumentoLegal.DsDocumentoLegal)
                    AND X.DtPublicacao = {empresaAgrupadaRow.NomeFisicoDb}.dbo.DocumentoLegal.DtPublicacao
                    AND X.dtVigencia = {empresaAgrupadaRow.NomeFisicoDb}.dbo.DocumentoLegal.dtVigencia
                    AND ("

                ' adicionouOR puts " OR " between the per-act groups but not before the first. Two
                ' mapped acts give AND ((…) OR (…)).
                Dim adicionouOR As Boolean = False
                For Each atoNormativoTCE In Me._importadorAtosNormativos.AtosNormativosTCE.Where(Function(q) q.AnoAtoLegalGP > 0)
                    If adicionouOR Then
                        glbSQL &= " OR "
                    End If
                    ' Each mapped act is matched on year, number and both dates, with dates
                    ' written as yyyy-MM-dd literals. The description is compared only between X
                    ' and the outer row.
                    glbSQL &= $"(X.DtAnoDocumentoLegal = {atoNormativoTCE.AnoAtoLegalGP}
                                 AND X.nrDocumentoLegal = '{Replace(atoNormativoTCE.NumeroAtoLegalGP, "'", "''")}'
                                 AND X.DtPublicacao = '{atoNormativoTCE.PublicacaoAtoLegalGP.ToString("yyyy-MM-dd")}'
                                 AND X.dtVigencia = '{atoNormativoTCE.VigenciaAtoLegalGP.ToString("yyyy-MM-dd")}')"
                    adicionouOR = True
                Next

                ' Closes the AND ( group and then the NOT EXISTS parenthesis opened above.
                glbSQL &= "))"

            End If

            contadorEmpresa += 1
        Next

        ' The ORDER BY applies to the whole union: company, then year, then number.
        glbSQL &= " ORDER BY 1, 2, 3"
        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            With Me._importadorAtosNormativos.AtosNormativosTCE
                Dim indice = Me.trgAtoNormativo.RowIndex - 1

                If Not empresaAgrupada.EhEmpresaUnica(glbCdEmpresa) Then
                    Dim empresa = supRetiraRetorno
                    .Item(indice).EmpresaAtoLegalGP = Integer.Parse(empresa)
                Else
                    .Item(indice).EmpresaAtoLegalGP = Integer.Parse(glbCdEmpresa)
                End If

                ' Each supRetiraRetorno call takes the next returned field. Swapping these lines
                ' would put values into the wrong properties, and the year must parse as an
                ' integer.
                .Item(indice).AnoAtoLegalGP = Integer.Parse(supRetiraRetorno)
                .Item(indice).NumeroAtoLegalGP = supRetiraRetorno
                .Item(indice).DescricaoAtoLegalGP = supRetiraRetorno

                ' Column 7 shows the chosen number. RefreshRow at the end asks the grid to redraw
                ' the row from the item.
                Me.trgAtoNormativo.set_ColumnText(CShort(7), .Item(indice).NumeroAtoLegalGP)
                Dim dataPublicacao As Date
                ' A publication or validity value that does not parse as a date sets the property
                ' to Nothing, the Date default.
                If Date.TryParse(supRetiraRetorno, dataPublicacao) Then
                    .Item(indice).PublicacaoAtoLegalGP = dataPublicacao
                Else
                    .Item(indice).PublicacaoAtoLegalGP = Nothing
                End If

                Dim dataVigencia As Date
                If Date.TryParse(supRetiraRetorno, dataVigencia) Then
                    .Item(indice).VigenciaAtoLegalGP = dataVigencia
                Else
                    .Item(indice).VigenciaAtoLegalGP = Nothing
                End If

                Me.trgAtoNormativo.RefreshRow = Me.trgAtoNormativo.RowIndex
            End With
            glbItemSelect = VB6VariantMethods.Null6
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Handles edits to column 4, the GP cargo code. A positive code must resolve to a name through
    ''' cargoDao.ObterNomeCargo for the row's source company. When a code is refused, Cancel = True
    ''' and supVoltaCampo keep the user in the cell. Empty or non-positive input clears the row's GP
    ''' mapping.
    ''' </summary>
    Private Sub trgCargos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCargos.CellValidate
        Dim indiceCodigo = Row - 1

        Select Case Col

            Case 4

                ' And does not short-circuit here. Val returns 0 for text it cannot read, so empty
                ' or non-numeric input falls to the Else branch.
                If Not String.IsNullOrEmpty(Value) And Val(Value) > 0 Then

                    Dim codigoCargo = Integer.Parse(Value)
                    Dim empresaCargo = Me._importadorCargos.CargosTCE(indiceCodigo).EmpresaDoCargoInt
                    Dim nomeCargo = Me.cargoDao.ObterNomeCargo(codigoCargo, empresaCargo, Me.empresasAgrupadas, True)

                    If String.IsNullOrEmpty(nomeCargo) Then
                        supSMsgBox("Cargo não cadastrado.", vbExclamation)
                        Cancel = True
                        supVoltaCampo(Me.trgCargos)
                        Exit Sub
                    End If

                    ' A code that no row of this company uses, in either list, is accepted
                    ' directly. These two flags gather that fact for cargos and functions.
                    Dim existeCargoMesmaEmpresa = Me._importadorCargos.CargosTCE.Exists(Function(cargoTCE) cargoTCE.EmpresaDoCargoInt = empresaCargo And cargoTCE.CodigoDoCargoGP = codigoCargo)
                    Dim existeFuncaoMesmaEmpresa As Boolean = False

                    If Not Me._importadorFuncoes Is Nothing Then
                        existeFuncaoMesmaEmpresa = Me._importadorFuncoes.FuncoesTCE.Exists(Function(funcaoTCE) funcaoTCE.EmpresaDaFuncaoInt = empresaCargo And funcaoTCE.CodigoDaFuncaoGP = codigoCargo)
                    End If

                    If Not existeCargoMesmaEmpresa And Not existeFuncaoMesmaEmpresa Then
                        Me._importadorCargos.CargosTCE(indiceCodigo).EmpresaDoCargoGP = empresaCargo
                        Me._importadorCargos.CargosTCE(indiceCodigo).CodigoDoCargoGP = codigoCargo
                        Me._importadorCargos.CargosTCE(indiceCodigo).NomeDoCargoGP = nomeCargo
                    Else
                        ' Otherwise the code is refused when a cargo row exists with the same
                        ' company, the same TCE code as this row and the typed GP code.
                        Dim cargoGP = Me._importadorCargos.CargosTCE(indiceCodigo).CodigoDoCargoInt
                        If (
                            Me._importadorCargos.CargosTCE.FirstOrDefault(Function(cargoTCE) cargoTCE.EmpresaDoCargoInt = empresaCargo AndAlso cargoTCE.CodigoDoCargoInt = cargoGP AndAlso cargoTCE.CodigoDoCargoGP = codigoCargo)) IsNot Nothing Then
                            supSMsgBox("Cargo já informado na lista de cargos.", vbExclamation)
                            Cancel = True
                            supVoltaCampo(Me.trgCargos)
                            Exit Sub
                        End If

                        ' A function row of the same company that holds the code always refuses
                        ' it, because functions and cargos share the Cargo table.
                        If Not Me._importadorFuncoes Is Nothing AndAlso
                           (
                             Me._importadorFuncoes.FuncoesTCE.FirstOrDefault(Function(funcaoTCE) funcaoTCE.EmpresaDaFuncaoInt = empresaCargo AndAlso funcaoTCE.CodigoDaFuncaoGP = codigoCargo)) IsNot Nothing Then
                            supSMsgBox("Cargo já informado na lista de funções.", vbExclamation)
                            Cancel = True
                            supVoltaCampo(Me.trgCargos)
                            Exit Sub
                        End If
                    End If

                Else
                    ' Nothing sets the fields to their default, and the searches' > 0 filters then
                    ' treat the row as unmapped. For example, typing "0" clears the mapping.
                    Me._importadorCargos.CargosTCE(indiceCodigo).EmpresaDoCargoGP = Nothing
                    Me._importadorCargos.CargosTCE(indiceCodigo).CodigoDoCargoGP = Nothing
                    Me._importadorCargos.CargosTCE(indiceCodigo).NomeDoCargoGP = String.Empty
                End If

                ' Asks the grid to redraw the edited row from the updated item.
                Me.trgCargos.RefreshRow = Row

        End Select

        ' Keeps the grid's current row on the validated row, because the search methods find their
        ' item through RowIndex - 1.
        Me.trgCargos.RowIndex = Row
    End Sub

    ''' <summary>
    ''' Mirrors trgCargos_CellValidate for the functions grid. ObterNomeCargo receives False here
    ''' instead of True, and the duplicate check compares CodigoDaFuncao with this row's value.
    ''' </summary>
    Private Sub trgFuncoes_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFuncoes.CellValidate
        Dim indiceCodigo = Row - 1

        Select Case Col

            Case 4

                If Not String.IsNullOrEmpty(Value) And Val(Value) > 0 Then

                    Dim codigoFuncao = Integer.Parse(Value)
                    Dim empresaFuncao = Me._importadorFuncoes.FuncoesTCE(indiceCodigo).EmpresaDaFuncaoInt
                    Dim nomeFuncao = Me.cargoDao.ObterNomeCargo(codigoFuncao, empresaFuncao, Me.empresasAgrupadas, False)

                    If String.IsNullOrEmpty(nomeFuncao) Then
                        supSMsgBox("Função não cadastrada.", vbExclamation)
                        Cancel = True
                        supVoltaCampo(Me.trgFuncoes)
                        Exit Sub
                    End If

                    Dim existeFuncaoMesmaEmpresa = Me._importadorFuncoes.FuncoesTCE.Exists(Function(funcaoTCE) funcaoTCE.EmpresaDaFuncaoInt = empresaFuncao And funcaoTCE.CodigoDaFuncaoGP = codigoFuncao)
                    Dim existeCargoMesmaEmpresa As Boolean = False

                    If Not Me._importadorCargos Is Nothing Then
                        existeCargoMesmaEmpresa = Me._importadorCargos.CargosTCE.Exists(Function(cargoTCE) cargoTCE.EmpresaDoCargoInt = empresaFuncao And cargoTCE.CodigoDoCargoGP = codigoFuncao)
                    End If

                    ' A code unused by this company in both lists is written onto the function
                    ' row, together with its company and name.
                    If Not existeFuncaoMesmaEmpresa And Not existeCargoMesmaEmpresa Then
                        Me._importadorFuncoes.FuncoesTCE(indiceCodigo).EmpresaDaFuncaoGP = empresaFuncao
                        Me._importadorFuncoes.FuncoesTCE(indiceCodigo).CodigoDaFuncaoGP = codigoFuncao
                        Me._importadorFuncoes.FuncoesTCE(indiceCodigo).NomeDaFuncaoGP = nomeFuncao
                    Else
                        Dim funcaoGP = Me._importadorFuncoes.FuncoesTCE(indiceCodigo).CodigoDaFuncao
                        If (
                            Me._importadorFuncoes.FuncoesTCE.FirstOrDefault(Function(funcaoTCE) funcaoTCE.EmpresaDaFuncaoInt = empresaFuncao AndAlso funcaoTCE.CodigoDaFuncao = funcaoGP AndAlso funcaoTCE.CodigoDaFuncaoGP = codigoFuncao)) IsNot Nothing Then
                            supSMsgBox("Função já informada na lista de funções.", vbExclamation)
                            Cancel = True
                            supVoltaCampo(Me.trgFuncoes)
                            Exit Sub
                        End If

                        ' A cargo row of the same company that holds the code always refuses it,
                        ' for the same shared-table reason as in the cargo validator.
                        If Not Me._importadorCargos Is Nothing AndAlso
                           (
                             Me._importadorCargos.CargosTCE.FirstOrDefault(Function(cargoTCE) cargoTCE.EmpresaDoCargoInt = empresaFuncao AndAlso cargoTCE.CodigoDoCargoGP = codigoFuncao)) IsNot Nothing Then
                            supSMsgBox("Função já informada na lista de cargos.", vbExclamation)
                            Cancel = True
                            supVoltaCampo(Me.trgFuncoes)
                            Exit Sub
                        End If
                    End If

                Else
                    ' Clearing resets the row so both searches stop hiding this code.
                    Me._importadorFuncoes.FuncoesTCE(indiceCodigo).EmpresaDaFuncaoGP = Nothing
                    Me._importadorFuncoes.FuncoesTCE(indiceCodigo).CodigoDaFuncaoGP = Nothing
                    Me._importadorFuncoes.FuncoesTCE(indiceCodigo).NomeDaFuncaoGP = String.Empty
                End If

                Me.trgFuncoes.RefreshRow = Row

        End Select

        ' Restores the current row so PesquisarFuncao reads the item that was just validated.
        Me.trgFuncoes.RowIndex = Row
    End Sub

End Class
