' Helpers shared by the LC screens: late-bound property-path reading, fitting one grid column to
' the grid width, searching a container by field value, padding strings, and finding a combo item
' by ItemData. It also builds the supplier and publication-body lookup, checks for open
' requisitions and finds free commission sequence numbers. The lookup builder writes its query,
' field list, column titles and widths into shared glb* globals and then calls supConsultaTabela2,
' which reads them, so all of those globals must be set before that call. Most functions catch
' exceptions and report them through supSMsgBox rather than rethrowing.
Imports System.Text
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum

Partial Public Module modLCLIB

    ''' <summary>
    ''' Resolves a dotted path such as "A.B.C" one segment at a time: it reads the part before the
    ''' first dot with CallByName (vbGet) and recurses on the rest against the object it got back.
    ''' Any failure along the path is shown as a critical message, and the function then returns its
    ''' unassigned default, Nothing.
    ''' </summary>
    Private Function funRetornaPropriedadeRecursivo(ByVal parObjeto As Object, ByVal parPropriedade As String) As Object
        Try
            Dim intPontoPos As Int16
            ' InStr is 1-based and returns 0 when there is no dot, so 0 marks the last segment of
            ' the path.
            intPontoPos = InStr(1, parPropriedade, ".")
            If intPontoPos > 0 Then
                ' Right keeps Len - pos characters after the dot: for "A.B" (length 3, dot at 2),
                ' Left gives "A" and Right gives the single character "B".
                funRetornaPropriedadeRecursivo = funRetornaPropriedadeRecursivo(CallByName(parObjeto, Left(parPropriedade, intPontoPos - 1), vbGet), Right(parPropriedade, VBLibrary.VB6Methods.Len6(parPropriedade) - intPontoPos))
            Else
                funRetornaPropriedadeRecursivo = CallByName(parObjeto, parPropriedade, vbGet)
            End If
        Catch error_ As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Widens or narrows one column, one unit per step, until the visible columns together no
    ''' longer fall short of or exceed the grid width. After each step it re-reads ColumnRectWidth
    ''' rather than trusting ColumnWidth. Example: other columns total 300, adjustable column 120,
    ''' grid 400; if each step shrinks the rect width by one, the loop stops at 100.
    ''' </summary>
    Public Sub subAjustaColunasGrid(ByVal parGrid As SUControls.SUGrid, ByVal parColunaAjustavel_Indice As Integer)
        Dim intLarguraTotalColunas As Integer
        Dim intLarguralColunaAjustavel As Integer
        Dim i As Short

        intLarguralColunaAjustavel = parGrid.ColumnRectWidth(parColunaAjustavel_Indice)
        ' funTamanhoColunasGrid counts every visible column, so the adjustable column's own width
        ' is subtracted to leave the width of the others.
        intLarguraTotalColunas = funTamanhoColunasGrid(parGrid) - intLarguralColunaAjustavel
        ' When the total already equals the grid width, neither branch runs and the column is left
        ' unchanged.
        If intLarguraTotalColunas + intLarguralColunaAjustavel > parGrid.Width Then
            While intLarguraTotalColunas + intLarguralColunaAjustavel > parGrid.Width
                parGrid.ColumnWidth(parColunaAjustavel_Indice) = parGrid.ColumnWidth(parColunaAjustavel_Indice) - 1
                intLarguralColunaAjustavel = parGrid.ColumnRectWidth(parColunaAjustavel_Indice)
            End While
        ElseIf intLarguraTotalColunas + intLarguralColunaAjustavel < parGrid.Width Then
            While intLarguraTotalColunas + intLarguralColunaAjustavel < parGrid.Width
                parGrid.ColumnWidth(parColunaAjustavel_Indice) = parGrid.ColumnWidth(parColunaAjustavel_Indice) + 1
                intLarguralColunaAjustavel = parGrid.ColumnRectWidth(parColunaAjustavel_Indice)
            End While
        End If
    End Sub

    ''' <summary>
    ''' Sums ColumnRectWidth over visible columns only, using 1-based indices up to Columns. A grid
    ''' with no columns gives 0.
    ''' </summary>
    Private Function funTamanhoColunasGrid(ByVal parGrid As SUControls.SUGrid) As Integer
        Dim i As Integer
        funTamanhoColunasGrid = 0
        For i = 1 To parGrid.Columns
            If parGrid.ColumnVisible(i) = True Then
                funTamanhoColunasGrid = funTamanhoColunasGrid + parGrid.ColumnRectWidth(i)
            End If
        Next i
    End Function

    ''' <summary>
    ''' Moves the container cursor to a row whose field matches the value, as a substring when
    ''' parUsarLike is set and as an exact match otherwise. It returns True when a row is found.
    ''' parDoInicio False continues from the current row instead of restarting at the first.
    ''' </summary>
    Public Function fugLocalizaNoContainer(ByVal parContainer As SULibrary.clsContainer,
                                           ByVal parNomeCampo As String,
                                           ByVal parValorLocalizar As String,
                                  Optional ByVal parDoInicio As Boolean = True,
                                  Optional ByVal parUsarLike As Boolean = True) As Boolean
        fugLocalizaNoContainer = False
        ' A value with a single or double quote cannot go inside the quoted filter literal that
        ' LocateWhere receives, so such values are compared row by row in code instead.
        If InStr(1, parValorLocalizar, "'") > 0 _
        Or InStr(1, parValorLocalizar, Chr(34)) > 0 Then
            If parDoInicio Then
                parContainer.MoveFirst()
            End If
            ' On a match the function returns with the cursor on that row; with no match it leaves
            ' the cursor at EOF and returns False.
            Do While parContainer.EOF = False
                If parUsarLike Then
                    If InStr(1, parContainer.Fields(parNomeCampo).AsString, parValorLocalizar) > 0 Then
                        fugLocalizaNoContainer = True
                        Exit Function
                    End If
                Else
                    If parContainer.Fields(parNomeCampo).AsString = parValorLocalizar Then
                        fugLocalizaNoContainer = True
                        Exit Function
                    End If
                End If
                parContainer.MoveNext()
            Loop
        Else
            If parUsarLike Then
                ' For field nmX and value abc the filter becomes "nmX LIKE '%abc%'", matching abc
                ' anywhere in the field.
                fugLocalizaNoContainer = parContainer.LocateWhere(parNomeCampo & " LIKE '%" & parValorLocalizar & "%'", parDoInicio)
            Else
                fugLocalizaNoContainer = parContainer.LocateWhere(parNomeCampo & " = '" & parValorLocalizar & "'", parDoInicio)
            End If
        End If
    End Function
    ''' <summary>
    ''' Opens the supplier lookup that lists each supplier with its publication-body rows. The
    ''' globals set here (title, table, return fields, field list, SQL, column titles and widths)
    ''' are read by supConsultaTabela2. The inTipoConsultaFornecedor parameter picks the layout: 0
    ''' orders by trade name, 1 by supplier name, 2 adds a zero-padded CNPJ/CPF column.
    ''' parcdFornecedor 0 and an empty parcdOrgaoOficial mean "no restriction" for those filters.
    ''' </summary>
    Public Sub subConsultaTabelaFornecedorOrgaoPublicacao(Optional ByVal parcdFornecedor As Int32 = 0, Optional ByVal parcdOrgaoOficial As String = "")
        Dim strExibicaoRapida As String
        strExibicaoRapida = ""

        glbConnect = glbDataBaseODBC.Connect
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        glbTituloConsulta = "Fornecedor"
        glbNomeTabela = "Fornecedor"
        ' glbCampo, glbNomeColunas and glbTamanhoColunas are space-separated lists matched by
        ' position: four entries each in cases 0 and 1, five in case 2.
        glbRetorno = "CdFornecedor DtVigencia"

        ' A parameter value other than 0, 1 or 2 matches no case, so glbSQL, glbCampo and the
        ' column globals keep whatever an earlier call left in them.
        Select Case Val(funLeParametro("inTipoConsultaFornecedor"))
            Case 0
                glbCampo = "Fornecedor.CdFornecedor Fornecedor.nmFantasia OrgaoOficialPublicacao.DtVigencia Identificador"
                glbSQL = "SELECT Fornecedor.cdFornecedor, Fornecedor.nmFantasia, OrgaoOficialPublicacao.DtVigencia,"
                ' The Identificador column joins the numeric code and the description, e.g. code 4
                ' with description "X" gives "4 - X".
                glbSQL = glbSQL & " cast(orgaooficialpublicacao.cdidentificador as varchar(2)) + ' - ' +"
                ' Only when glbUF is "PR": rows in force from year 2013 on with identifier 4 show
                ' a fixed label instead of the stored description.
                If glbUF.Value = "PR" Then
                    glbSQL = glbSQL & " CASE WHEN YEAR(dtvigencia) >= 2013 and tipoorgaooficialpublicacao.cdIdentificador = 4"
                    glbSQL = glbSQL & " THEN 'Veículo de Publicação Não Oficial'"
                    glbSQL = glbSQL & " ELSE tipoorgaooficialpublicacao.dsidentificador"
                    glbSQL = glbSQL & " END As Identificador"
                Else
                    glbSQL = glbSQL & " TipoOrgaoOficialPublicacao.dsIdentificador as Identificador"
                End If
                glbSQL = glbSQL & " FROM Fornecedor "
                glbSQL = glbSQL & " INNER JOIN OrgaoOficialPublicacao"
                glbSQL = glbSQL & "   ON (Fornecedor.cdFornecedor = OrgaoOficialPublicacao.cdFornecedor)"
                ' idSituacao = 0 sits in the join condition, so publication rows with any other
                ' situation never join to the supplier.
                glbSQL = glbSQL & "   AND OrgaoOficialPublicacao.idSituacao = 0"
                ' Conditions appended after this ON clause become part of the join condition.
                ' Under INNER JOIN they remove rows; under the LEFT JOIN used for "RS" they only
                ' decide whether a type row attaches, and unmatched rows get NULL type columns.
                If glbPrefeitura.sgUF <> "RS" Then
                    glbSQL = glbSQL & " INNER JOIN TipoOrgaoOficialPublicacao"
                Else
                    glbSQL = glbSQL & " LEFT JOIN TipoOrgaoOficialPublicacao"
                End If
                glbSQL = glbSQL & "   ON TipoOrgaoOficialPublicacao.cdIdentificador = OrgaoOficialPublicacao.cdIdentificador"
                If parcdFornecedor > 0 Then
                    glbSQL = glbSQL & " AND OrgaoOficialPublicacao.cdFornecedor = " & parcdFornecedor
                End If

                ' parcdOrgaoOficial is inserted verbatim into IN (...), so "1,4" yields "IN
                ' (1,4)". With no list, only type rows whose cdUF is 99 can match.
                If parcdOrgaoOficial <> VBLibrary.VB6VariantMethods.Empty6 Then
                    glbSQL = glbSQL & " AND TipoOrgaoOficialPublicacao.cdUF = " & funRetornacdUF(glbUF.Value)
                    glbSQL = glbSQL & " AND TipoOrgaoOficialPublicacao.cdIdentificador IN (" & parcdOrgaoOficial & ") "
                Else
                    glbSQL = glbSQL & " AND TipoOrgaoOficialPublicacao.cdUF = 99 "
                End If

                glbSQL = glbSQL & " ORDER BY nmFantasia"
                glbNomeColunas = "[Código] [Nome Fantasia] [Vigência] [Identificador]"
                glbTamanhoColunas = "12 40 12 35"
            Case 1
                ' Same query as case 0, but it shows and orders by nmFornecedor instead of the
                ' trade name.
                glbCampo = "Fornecedor.CdFornecedor @Fornecedor.nmFornecedor OrgaoOficialPublicacao.DtVigencia Identificador"
                glbSQL = "SELECT Fornecedor.cdFornecedor, Fornecedor.nmFornecedor, OrgaoOficialPublicacao.DtVigencia,"
                glbSQL = glbSQL & " cast(orgaooficialpublicacao.cdidentificador as varchar(2)) + ' - ' +"
                If glbUF.Value = "PR" Then
                    glbSQL = glbSQL & " CASE WHEN YEAR(dtvigencia) >= 2013 and tipoorgaooficialpublicacao.cdIdentificador = 4"
                    glbSQL = glbSQL & " THEN 'Veículo de Publicação Não Oficial'"
                    glbSQL = glbSQL & " ELSE tipoorgaooficialpublicacao.dsidentificador"
                    glbSQL = glbSQL & " END As Identificador"
                Else
                    glbSQL = glbSQL & " TipoOrgaoOficialPublicacao.dsIdentificador as Identificador"
                End If
                glbSQL = glbSQL & " FROM Fornecedor "
                glbSQL = glbSQL & " INNER JOIN OrgaoOficialPublicacao "
                glbSQL = glbSQL & "  ON (Fornecedor.cdFornecedor = OrgaoOficialPublicacao.cdFornecedor)"
                glbSQL = glbSQL & "  AND OrgaoOficialPublicacao.idSituacao = 0"
                If glbPrefeitura.sgUF <> "RS" Then
                    glbSQL = glbSQL & " INNER JOIN TipoOrgaoOficialPublicacao"
                Else
                    glbSQL = glbSQL & " LEFT JOIN TipoOrgaoOficialPublicacao"
                End If
                glbSQL = glbSQL & "   ON TipoOrgaoOficialPublicacao.cdIdentificador = OrgaoOficialPublicacao.cdIdentificador"
                If parcdFornecedor > 0 Then
                    glbSQL = glbSQL & " AND OrgaoOficialPublicacao.cdFornecedor = " & parcdFornecedor
                End If

                If parcdOrgaoOficial <> VBLibrary.VB6VariantMethods.Empty6 Then
                    glbSQL = glbSQL & " AND TipoOrgaoOficialPublicacao.cdUF = " & funRetornacdUF(glbUF.Value)
                    glbSQL = glbSQL & " AND TipoOrgaoOficialPublicacao.cdIdentificador IN (" & parcdOrgaoOficial & ") "
                Else
                    glbSQL = glbSQL & " AND TipoOrgaoOficialPublicacao.cdUF = 99 "
                End If

                glbSQL = glbSQL & " ORDER BY nmFornecedor"
                glbNomeColunas = "[Código] [Nome Fornecedor] [Vigência] [Identificador]"
                glbTamanhoColunas = "12 40 12 35"
            Case 2
                ' Only this layout sets strExibicaoRapida; cases 0 and 1 pass an empty string as
                ' the first argument of supConsultaTabela2.
                strExibicaoRapida = "SOMENTEPADRAO"
                glbTamanhoColunas = "11 15 40 12 35"
                glbCampo = "Fornecedor.cdFornecedor @numCGCCPF Fornecedor.NmFantasia OrgaoOficialPublicacao.DtVigencia Identificador"
                glbNomeColunas = "[Código] [CNPJ/CPF] [Nome Fantasia] [Vigência] [Identificador]"
                glbSQL = "SELECT Fornecedor.cdfornecedor,"
                glbSQL = glbSQL & " case when Fornecedor.inpessoafisicajuridica= 1 then "
                ' Left-pads the number with zeros to 11 digits when inpessoafisicajuridica is 1
                ' and to 14 when it is 2. A 10-digit number 1234567890 with type 1 becomes
                ' "01234567890". Any other type yields NULL.
                glbSQL = glbSQL & " replicate('0',11 - len(cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(11)))) + cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(11))"
                glbSQL = glbSQL & " when Fornecedor.inpessoafisicajuridica= 2 then "
                glbSQL = glbSQL & " replicate('0',14 - len(cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(14)))) + cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(14)) "
                glbSQL = glbSQL & " end as numCGCCPF, Fornecedor.nmfantasia, OrgaoOficialPublicacao.DtVigencia,"
                glbSQL = glbSQL & " cast(orgaooficialpublicacao.cdidentificador as varchar(2)) + ' - ' +"
                If glbUF.Value = "PR" Then
                    glbSQL = glbSQL & " CASE WHEN YEAR(dtvigencia) >= 2013 and tipoorgaooficialpublicacao.cdIdentificador = 4"
                    glbSQL = glbSQL & " THEN 'Veículo de Publicação Não Oficial'"
                    glbSQL = glbSQL & " ELSE tipoorgaooficialpublicacao.dsidentificador"
                    glbSQL = glbSQL & " END As Identificador"
                Else
                    glbSQL = glbSQL & " TipoOrgaoOficialPublicacao.dsIdentificador as Identificador"
                End If
                glbSQL = glbSQL & " FROM Fornecedor "
                glbSQL = glbSQL & " INNER JOIN OrgaoOficialPublicacao "
                glbSQL = glbSQL & "  ON (Fornecedor.cdFornecedor = OrgaoOficialPublicacao.cdFornecedor)"
                glbSQL = glbSQL & "  AND OrgaoOficialPublicacao.idSituacao = 0"
                If glbPrefeitura.sgUF <> "RS" Then
                    glbSQL = glbSQL & " INNER JOIN TipoOrgaoOficialPublicacao"
                Else
                    glbSQL = glbSQL & " LEFT JOIN TipoOrgaoOficialPublicacao"
                End If
                glbSQL = glbSQL & "   ON TipoOrgaoOficialPublicacao.cdIdentificador = OrgaoOficialPublicacao.cdIdentificador"

                If parcdOrgaoOficial <> VBLibrary.VB6VariantMethods.Empty6 Then
                    glbSQL = glbSQL & " AND TipoOrgaoOficialPublicacao.cdUF = " & funRetornacdUF(glbUF.Value)
                    glbSQL = glbSQL & " AND TipoOrgaoOficialPublicacao.cdIdentificador IN (" & parcdOrgaoOficial & ") "
                Else
                    glbSQL = glbSQL & " AND TipoOrgaoOficialPublicacao.cdUF = 99 "
                End If
                ' Here the supplier filter comes after the UF clause. ORDER BY is added only when
                ' no supplier is given, and it repeats the padded expression. Because every value
                ' of a type has the same width, text order matches numeric order.
                If parcdFornecedor > 0 Then
                    glbSQL = glbSQL & " AND OrgaoOficialPublicacao.cdFornecedor = " & parcdFornecedor
                Else
                    glbSQL = glbSQL & " order by"
                    glbSQL = glbSQL & " case when inpessoafisicajuridica= 1 then"
                    glbSQL = glbSQL & " replicate('0',11 - len(cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(11)))) + cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(11)) "
                    glbSQL = glbSQL & " when inpessoafisicajuridica= 2 then "
                    glbSQL = glbSQL & " replicate('0',14 - len(cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(14)))) + cast(cast(Fornecedor.nrcgccpf as bigint) as varchar(14)) "
                    glbSQL = glbSQL & " end"
                End If
        End Select

        ' The hourglass set before building the query is restored only after the lookup returns.
        supConsultaTabela2(strExibicaoRapida, glbSQL, 0, Nothing)
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Only when glbUF is "SC": lists suppliers whose publication-body rows have no identifier
    ''' (NULL or 0) in a grid dialog, with an explanatory message. parMostraCaminhoAjuste appends
    ''' the menu path where the identifier can be changed. No dialog appears when there are no such
    ''' rows.
    ''' </summary>
    Public Sub subVerificaOrgaoPublicacaoSC(Optional parMostraCaminhoAjuste As Boolean = False)
        Dim strMsgIdentificadoremOrgaoPublicacaoSC As String
        Dim contOrgaoPublicacaoSC As New SULibrary.clsContainer

        strMsgIdentificadoremOrgaoPublicacaoSC = ""
        If glbUF.Value = "SC" Then

            strMsgIdentificadoremOrgaoPublicacaoSC = "Atenção: A partir desta versão se faz necessário ajustar o conteúdo do campo Identificador conforme tipos de meio de comunicação determinados pelo TCE/SC. " & vbCrLf &
                                                    vbCrLf &
                                                    "Os fornecedores abaixo devem ser ajustados para não acusar inconsistências na geração do arquivo de Publicidade.txt do e-Sfinge." & vbCrLf

            If parMostraCaminhoAjuste Then
                strMsgIdentificadoremOrgaoPublicacaoSC = strMsgIdentificadoremOrgaoPublicacaoSC & vbCrLf & "Favor ir na funcionalidade LC > Principal > Cadastros > Processo > Órgão Oficial de Publicação e ajuste o identificador deste Órgão de Publicação."
            End If

            ' Checks every publication-body row whatever its idSituacao; DISTINCT collapses
            ' repeated supplier/date pairs.
            contOrgaoPublicacaoSC.LoadFromSQL("SELECT DISTINCT " &
                                              "FORNECEDOR.cdFornecedor AS Código               , " &
                                              "FORNECEDOR.nmFornecedor AS 'Fornecedor                                                 '               , " &
                                              "OrgaoOficialPublicacao.dtVigencia AS Vigência   " &
                                              "FROM OrgaoOficialPublicacao  " &
                                              "INNER JOIN FORNECEDOR ON OrgaoOficialPublicacao.cdFornecedor = FORNECEDOR.cdFornecedor  " &
                                              "WHERE cdIdentificador IS NULL     " &
                                              "OR cdIdentificador = 0 ", Nothing, 0, False)
            If contOrgaoPublicacaoSC.Count > 0 Then
                frmMsgBoxGrid.ShowForm(strMsgIdentificadoremOrgaoPublicacaoSC, "Órgão de Publicação", contOrgaoPublicacaoSC, False, False, True, False, False, Nothing, False)
            End If
        End If
        contOrgaoPublicacaoSC = Nothing
    End Sub
    ''' <summary>
    ''' Returns the index of the first item whose ItemData equals parItemData, or -1 when none
    ''' matches or the list is empty. It does not select the item; the caller must apply the index.
    ''' ItemData {10, 20, 30} searched for 20 gives 1.
    ''' </summary>
    Public Function funPosicionaCombo(parCombobox As VBLibrary.VB6ComboBox, parItemData As Int16) As Int16
        Dim i As Int16

        Try
            funPosicionaCombo = -1
            For i = 0 To parCombobox.ListCount - 1
                If parCombobox.ItemData(i) = parItemData Then
                    funPosicionaCombo = i
                    Exit For
                End If
            Next
        Catch error_ As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Prefixes padCharacter until text reaches totalLength: ("7", 3, "0") gives "007".
    ''' </summary>
    Function PadLeft(text As Object, totalLength As Int16, padCharacter As String) As String
        Return VBLibrary.VB6Methods.String6(totalLength - VBLibrary.VB6Methods.Len6(CStr(text)), padCharacter) & CStr(text)
    End Function

    ''' <summary>
    ''' Mirror of PadLeft, appending instead: ("ab", 5, "*") gives "ab***".
    ''' </summary>
    Function PadRight(text As Object, totalLength As Int16, padCharacter As String) As String
        Return CStr(text) & VBLibrary.VB6Methods.String6(totalLength - VBLibrary.VB6Methods.Len6(CStr(text)), padCharacter)
    End Function
    ''' <summary>
    ''' Returns True when the process and exercise have no pedido of type code 3 (commented
    ''' Requisição) that lacks a type code 1 pedido (commented R.P) pointing back to it through
    ''' ID_PEDIDO_EMPENHO. A nonzero parcdFornecedor limits both sides to that supplier. When open
    ''' requisitions exist it returns False and puts a message listing them in parMsg. It also
    ''' returns False, without a message, when the recordset cannot be opened or an exception
    ''' occurs.
    ''' </summary>
    Public Function fugValidaReqRPEmAberto(parID_PROCESSOLICITATORIO As Integer, parExercicio As Int16, ByRef parMsg As Object,
                                           parcdFornecedor As Int32) As Boolean
        Dim rss As DAORecordset
        Dim strRequisicao As String = ""
        Dim strMsgBigRequisicaoEmAberto As String = ""
        Try
            fugValidaReqRPEmAberto = False


            Dim SQL_PE As New System.Text.StringBuilder(String.Empty)
            SQL_PE.Clear()

            SQL_PE.AppendLine(" SELECT PE1.ANO, PE1.NUMERO ")
            SQL_PE.AppendLine(" FROM PEDIDO_EMPENHO PE1 ")
            SQL_PE.AppendLine(" INNER JOIN PEDIDO_EMPENHO_TIPO PETI1 ON(PETI1.ID = PE1.ID_PEDIDO_EMPENHO_TIPO) ")
            SQL_PE.AppendLine(String.Format(" WHERE PE1.ID_PROCESSOLICITATORIO = {0} ", parID_PROCESSOLICITATORIO))
            SQL_PE.AppendLine(String.Format("   AND PETI1.CODIGO = {0} ", 3)) 'Requisição
            SQL_PE.AppendLine(String.Format("   AND PE1.ANO = {0} ", parExercicio))
            If parcdFornecedor <> 0 Then
                SQL_PE.AppendLine(String.Format("   AND PE1.CD_FORNECEDOR = {0} ", parcdFornecedor))
            End If
            ' COALESCE turns NULL links into 0 because one NULL inside a NOT IN list makes the
            ' test unknown for every row, which would hide all requisitions.
            SQL_PE.AppendLine("    AND PE1.ID NOT IN(SELECT COALESCE(PE2.ID_PEDIDO_EMPENHO, 0) ")
            SQL_PE.AppendLine("                      FROM PEDIDO_EMPENHO PE2 ")
            SQL_PE.AppendLine("                      INNER JOIN PEDIDO_EMPENHO_TIPO PETI2 ON(PETI2.ID = PE2.ID_PEDIDO_EMPENHO_TIPO) ")
            SQL_PE.AppendLine(String.Format("                     WHERE PE2.ID_PROCESSOLICITATORIO = {0} ", parID_PROCESSOLICITATORIO))
            SQL_PE.AppendLine(String.Format("                       AND PETI2.CODIGO = {0} ", 1)) 'R.P
            SQL_PE.AppendLine(String.Format("                       AND PE2.ANO = {0} ", parExercicio))
            If parcdFornecedor <> 0 Then
                SQL_PE.AppendLine(String.Format("                   AND PE2.CD_FORNECEDOR = {0} ", parcdFornecedor))
            End If
            SQL_PE.AppendLine("                     )")

            SQL_PE.AppendLine(" ORDER BY PE1.ANO, PE1.NUMERO ")



            ' A failed open leaves parMsg unchanged and the result False.
            If Not supCreateRecordset(SQL_PE.ToString, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.supOpenDynamic, glbPlataforma, rss) Then
                Exit Function
            End If
            If Not rss.EOF Then
                Do Until rss.EOF
                    ' Rows numbered 5 and 8 in exercise E build "5/E, 8/E, ". The trailing ", " is
                    ' then cut by removing the last two characters.
                    strRequisicao &= rss("NUMERO").Value & "/" & rss("ANO").Value & ", "
                    rss.MoveNext()
                Loop
                strMsgBigRequisicaoEmAberto = "Manutenção não permitida!" & vbCrLf & vbCrLf
                If VBLibrary.VB6Methods.Len6(strRequisicao) > 0 Then
                    strRequisicao = Left(strRequisicao, VBLibrary.VB6Methods.Len6(strRequisicao) - 2)
                    strMsgBigRequisicaoEmAberto = strMsgBigRequisicaoEmAberto & "Existe(m) Requisição(ões) para este fornecedor que ainda não tiveram o seu Pedido de Empenho emitido." & vbCrLf
                    strMsgBigRequisicaoEmAberto = strMsgBigRequisicaoEmAberto & "Requisição(ões): " & strRequisicao & "."
                    parMsg = strMsgBigRequisicaoEmAberto
                    rss.Close()
                    Exit Function
                End If
            End If
            rss.Close()

            ' Reached only when the query returned no rows.
            fugValidaReqRPEmAberto = True
        Catch error_ As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
#Region "Funçoes de Sequencia de SC"

    ''' <summary>
    ''' Finds the smallest commission sequence number from 1 to 99 not yet used on the given
    ''' designation date. Existing numbers 1, 2 and 4 give 3; no rows gives 1. When all 99 are taken
    ''' it warns and returns 0, and an exception also leaves the result at 0, so callers should
    ''' treat 0 as "do not save".
    ''' </summary>
    Public Function funProcuraSequenciaServidorSC(parDtDesignacao As Date) As Int16
        Dim intContador, NovoNrSeq As Int16
        Dim contComissao As New SULibrary.clsContainer
        Try
            NovoNrSeq = 0
            contComissao.DeleteAll()
            glbSQL = " SELECT NRSEQUENCIA FROM COMISSAO "
            glbSQL = glbSQL & " WHERE DtDesignacao = " & supRetornaDataSQL(CStr(parDtDesignacao))
            glbSQL = glbSQL & " ORDER BY NRSEQUENCIA"
            contComissao.LoadFromSQL(glbSQL, Nothing, 0, False)
            If contComissao.Count = 0 Then
                NovoNrSeq = 1
            Else
                For intContador = 1 To 99
                    ' Each candidate is a separate Locate on the loaded rows, so a full day costs
                    ' up to 99 searches.
                    If Not (contComissao.Locate("NRSEQUENCIA", intContador)) Then
                        NovoNrSeq = intContador
                        Exit For
                    End If
                Next
            End If
            If NovoNrSeq = 0 Then
                supSMsgBox("Não foi encontrado número de sequência disponível entre 1 e 99 na data " & parDtDesignacao & ". Gravação não permitida.", MsgBoxStyle.Exclamation)
            End If
            funProcuraSequenciaServidorSC = NovoNrSeq
        Catch error_ As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
#End Region
End Module
