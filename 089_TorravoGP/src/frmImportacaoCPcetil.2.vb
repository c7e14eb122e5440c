Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class frmImportacaoCPcetil
    Inherits frmBase

    ''' <summary>
    ''' Runs the whole import from the form's fields: mskcdOrganograma (target organogram),
    ''' msknrAnoExercicio (month and year), txtdsCaminho (folder holding the SEQ files),
    ''' lstUnidadeGestora (accepted management units) and, optionally, mskcdOrganogramaCarga
    ''' (organogram to copy cdLocalContabil from). It returns early without writing when validation,
    ''' file checks or a confirmation fail. Otherwise it ends either by clearing the form and
    ''' reporting completion, or through Erro_Atualizacao.
    ''' </summary>
    Private Sub ImportacaoArquivosLayoutApos2012()

        ' Code of the level being built. It grows by one segment per hierarchy level while a
        ' CPVB11 line is processed, so each level's code starts with its parent's code.
        Dim locLinha As String
        ' Each file array starts with one empty slot 0, and file lines are appended after it. That
        ' is why every lookup loop below starts at index 1.
        Dim locArquivoLotacaoElem(0 To 0) As String
        Dim locArquivoFonteRecurso(0 To 0) As String
        Dim locArquivoAplicacao(0 To 0) As String
        Dim locArquivoSubfuncao(0 To 0) As String
        Dim locArquivoFuncao(0 To 0) As String
        ' Holds CPVB20.SEQ lines (units). Only Mid of these entries is used, so they are read as
        ' strings.
        Dim locArquivoUnidade(0 To 0) As Object
        Dim locArquivoOrgao(0 To 0) As String
        Dim locArquivoCodigo(0 To 0) As String
        Dim locCodigo As String = "", locDescricao As String = ""
        Dim locDsMask As String = "", locArrElemento() As String
        Dim locArrLoc() As String
        Dim locContLotacao As Integer
        Dim locBarra As String = ""
        ' Mode flag: -1 when the organogram has no rows for the period (first import) and 0, the
        ' Short default, when it does. It is tested with Not and If, so Not 0 = -1 means "already
        ' exists" and Not -1 = 0 means "first import".
        Dim locUltimoNivel As Short
        Dim locMascara As String = "", locCategEcon As String = ""
        ' Largest value of the fifth "\&" field found in CPVB08.SEQ. A value of 2 turns on the
        ' extra orgão rows built from CPVB20 and the 100+UG unit code rewrite applied to CPVB11
        ' lines.
        Dim locPrimeiraPosicaoOrgao As Short
        Dim locCodigoPai As String
        Dim locProjetoAtividadesEspeciais As String = ""
        ' Slash-separated list of the first four characters of each selected management unit.
        ' CPVB11 lines whose unit is not a substring of it are skipped.
        Dim locUnidadesGestoras As String = ""
        Dim locInformacao() As String
        Dim locLotacaoPai As String
        Dim locContador, locI, locCont, locLI As Short
        Dim locFuncao, locSubFuncao, locAplicacao, locFonteRecurso As Double
        Dim locContaContabil As Short
        Dim locAupLotacao As String
        Dim locAuxCampos As String

        Dim locRefCodigos() As String
        Dim locRefEvento As String


        ' Only EOF matters here. It sets locUltimoNivel before the validations, and the result
        ' then decides between the two confirmation prompts and the delete-and-rebuild steps.
        glbSQL = "Select * from ICLotacaoOrganograma"
        glbSQL = glbSQL & " where cdOrganograma =" & mskcdOrganograma.Text
        glbSQL = glbSQL & " and nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
        glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            locUltimoNivel = -1
        End If
        glbSnapShot.Close()

        ' For list entries starting "0001" and "0002", the string becomes "/0001/0002", and the
        ' InStr test in the CPVB11 loop looks for a line's unit inside it.
        For locContador = 0 To lstUnidadeGestora.ListCount
            locUnidadesGestoras = locUnidadesGestoras & "/" & Mid(lstUnidadeGestora.List(locContador), 1, 4)
        Next

        ' The four required-field checks run before any write or transaction. Failing one only
        ' shows the message and puts the focus back on the field.
        If Val(msknrAnoExercicio.Text) = 0 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(msknrAnoExercicio)
            Exit Sub
        End If

        If Val(mskcdOrganograma.Text) = 0 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(mskcdOrganograma)
            Exit Sub
        End If

        If Trim(txtdsCaminho.Text) = "" Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(txtdsCaminho)
            Exit Sub
        End If

        If lstUnidadeGestora.ListCount = 0 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(lstUnidadeGestora)
            Exit Sub
        End If

        locCodigoPai = LeituraOrganograma(mskcdOrganograma.Text)

        If Not VerificaExistenciaArquivos() Then
            Exit Sub
        End If

        ' With an existing organogram, the user confirms that new lotações or units will be added.
        ' On a first import, the user confirms the import as a whole.
        If Not locUltimoNivel Then
            If supFMsgBox("Organograma já existente, confirma a inclusão de novas Lotações ou novas UG's ?", vbQuestion + vbYesNo, 0) = vbNo Then
                Exit Sub
            End If
        Else
            If supFMsgBox("Confirma Importação dos Arquivos?", vbQuestion + vbYesNo, 0) = vbNo Then
                Exit Sub
            End If
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Builds a dot-terminated list of the configured category codes. Split on "." later, these
        ' codes are the prefixes a category code must start with to be imported.
        glbSQL = "Select * from ICCfgCategoriaEconomica"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
            Exit Sub
        End If

        Do While glbSnapShot.EOF = False
            locMascara = locMascara & Trim(glbSnapShot("cdCategoriaEconomica").Value) & "."
            glbSnapShot.MoveNext()
        Loop

        If locMascara <> "" Then
            locMascara = locMascara & Mid(locMascara, 1, Len6(locMascara) - 1)
        End If

        ' From here on, runtime errors go to Erro_Atualizacao, which rolls back the transaction
        ' opened a few lines below and restores the buttons.
        On Error GoTo Erro_Atualizacao

        ' Locks the inputs and the Limpa/Executa buttons and sets glfPodeFechar to False while the
        ' import runs. Both the success path and Erro_Atualizacao turn them back on.
        pnlAviso.Visible = True
        glfPodeFechar = False
        msknrAnoExercicio.Enabled = False
        mskcdOrganograma.Enabled = False
        txtdsCaminho.Enabled = False
        lstUnidadeGestora.Enabled = False

        sbbButtonBar.ButtonEnabled("Limpa") = False
        sbbButtonBar.ButtonEnabled("Executa") = False

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If
        ' Every database write from here to Finaliza_Importacao belongs to this transaction.
        supBeginTrans()


        If locUltimoNivel Then

            ' On a first import, the period's economic categories are deleted so the loop below
            ' can insert every matching CPVB01 line without checking for existing rows.
            glbSQL = "Delete * from ICCategoriaEconomica"
            ' FormattedText is read as "MM/YYYY": characters 4 to 7 give the year and 1 to 2 the
            ' month, so "03/2015" gives year 2015 and month 03. The same extraction is used
            ' throughout.
            glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
        End If


        ' The first line of CPVB01.SEQ is the category mask. With dots and "\&" removed it becomes
        ' locCategEcon, whose length is the size of the category suffix on level 8 codes. For
        ' example, "1.2.34" gives "1234", length 4.
        FileOpen6(1, txtdsCaminho.Text & "\CPVB01.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        locBarra = FileLineInput6(1)
        locCategEcon = Replace(Mid(locBarra, 1), ".", "", 1, -1, vbBinaryCompare)
        locCategEcon = Replace(locCategEcon, "\&", "", 1, -1, vbBinaryCompare)

        ' Stored in a global so code outside this procedure can use the same category mask.
        glbMascaraCE = locCategEcon

        ' Keeps the mask with its dots, minus "\&". On a first import it is written to
        ' ICTipo.dsMascaraCatEconomica.
        locDsMask = locBarra
        ' Vamos Gerar a mascara para Categoria
        locDsMask = Replace(locDsMask, "\&", "", 1, -1, vbBinaryCompare)
        ' Each remaining CPVB01 line is code "\&" description. A line is imported only when its
        ' code begins with one of the configured category codes.
        Do While Not EOF6(1)
            locBarra = FileLineInput6(1)
            locArrElemento = Split6(locBarra, "\&", -1, vbBinaryCompare)
            locArrLoc = Split6(locMascara, ".", -1, vbBinaryCompare)
            glbParametro1 = False
            For locContador = 0 To UBound6(locArrLoc, 1)
                ' Prefix test: for configured code "3" and element "31901100", Mid(element, 1, 1)
                ' is "3", so the line matches.
                If locArrLoc(locContador) = Mid(locArrElemento(0), 1, Len6(locArrLoc(locContador))) Then
                    glbParametro1 = True
                    Exit For
                End If
            Next locContador
            If glbParametro1 = True Then
                glbParametro = True
                ' On a repeat import, the category is inserted only when the same code is not
                ' already stored for the period. glbParametro is cleared when it is found.
                If Not locUltimoNivel Then
                    glbSQL = "Select * from ICCategoriaEconomica"
                    glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
                    glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
                    glbSQL = glbSQL & "   and cdCategoriaEconomica = """ & supDuplicaAspas(locArrElemento(0)) & """"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
                        Exit Sub
                    End If
                    If Not glbSnapShot.EOF Then
                        glbParametro = False
                    End If
                    glbSnapShot.Close()
                End If
                If glbParametro = True Then
                    ' Values are delimited with double quotes, so supDuplicaAspas is applied to
                    ' the code and the description before they are concatenated.
                    glbSQL = "INSERT INTO ICCategoriaEconomica ("
                    glbSQL = glbSQL & "cdTipoIntegracao,"
                    glbSQL = glbSQL & "nrAnoExercicio,"
                    glbSQL = glbSQL & "nrMesExercicio,"
                    glbSQL = glbSQL & "cdCategoriaEconomica,"
                    glbSQL = glbSQL & "dsCategoriaEconomica ) Values ("
                    glbSQL = glbSQL & "1,"
                    glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
                    glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2) & ","
                    glbSQL = glbSQL & """" & supDuplicaAspas(locArrElemento(0)) & ""","
                    glbSQL = glbSQL & """" & supDuplicaAspas(locArrElemento(1)) & """"
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                        GoTo Erro_Atualizacao
                    End If
                End If
            End If
        Loop
        ' On a first import, adds a category whose code is zeros, as long as locCategEcon. The
        ' level 8 rows created later for every level 7 lotação end in this same zero suffix.
        If locUltimoNivel Then
            glbSQL = "INSERT INTO ICCategoriaEconomica ("
            glbSQL = glbSQL & "cdTipoIntegracao,"
            glbSQL = glbSQL & "nrAnoExercicio, nrMesExercicio,"
            glbSQL = glbSQL & "cdCategoriaEconomica,"
            glbSQL = glbSQL & "dsCategoriaEconomica ) Values ("
            glbSQL = glbSQL & "1,"
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & "," & Mid(msknrAnoExercicio.FormattedText, 1, 2) & ","
            glbSQL = glbSQL & "'" & String6(Len6(locCategEcon), "0") & "' ,"
            glbSQL = glbSQL & "'Descontos Extra-orçamentários'"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
        End If

        FileClose6(1)

        ' ** Arquivo de Lotação/Elemento de Despesa
        FileOpen6(1, txtdsCaminho.Text & "\CPVB01.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        While Not EOF6(1)
            locBarra = FileLineInput6(1)
            ' ReDim Preserve grows the array by one slot per line and keeps the earlier lines, so
            ' entry n is line n of the file.
            ReDim Preserve locArquivoLotacaoElem(0 To UBound6(locArquivoLotacaoElem, 1) + 1)
            locArquivoLotacaoElem(UBound6(locArquivoLotacaoElem, 1)) = locBarra
        End While
        FileClose6(1)

        ' ** Arquivo de Funcao
        FileOpen6(1, txtdsCaminho.Text & "\CPVB02.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        While Not EOF6(1)
            locBarra = FileLineInput6(1)
            ReDim Preserve locArquivoFuncao(0 To UBound6(locArquivoFuncao, 1) + 1)
            locArquivoFuncao(UBound6(locArquivoFuncao, 1)) = locBarra
        End While
        FileClose6(1)

        ' ** Arquivo de Subfuncao
        FileOpen6(1, txtdsCaminho.Text & "\CPVB03.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        While Not EOF6(1)
            locBarra = FileLineInput6(1)
            ReDim Preserve locArquivoSubfuncao(0 To UBound6(locArquivoSubfuncao, 1) + 1)
            locArquivoSubfuncao(UBound6(locArquivoSubfuncao, 1)) = locBarra
        End While
        FileClose6(1)

        ' ** Arquivo de Aplicacao
        FileOpen6(1, txtdsCaminho.Text & "\CPVB04.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        While Not EOF6(1)
            locBarra = FileLineInput6(1)
            ReDim Preserve locArquivoAplicacao(0 To UBound6(locArquivoAplicacao, 1) + 1)
            locArquivoAplicacao(UBound6(locArquivoAplicacao, 1)) = locBarra
        End While
        FileClose6(1)

        ' ** Arquivo de Atividades/ProjEspeciais
        FileOpen6(1, txtdsCaminho.Text & "\CPVB05.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        While Not EOF6(1)
            locBarra = FileLineInput6(1)
            ReDim Preserve locArquivoCodigo(0 To UBound6(locArquivoCodigo, 1) + 1)
            locArquivoCodigo(UBound6(locArquivoCodigo, 1)) = locBarra
        End While
        FileClose6(1)

        ' ** Arquivo de Fonte de Recurso
        FileOpen6(1, txtdsCaminho.Text & "\CPVB06.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        While Not EOF6(1)
            locBarra = FileLineInput6(1)
            ReDim Preserve locArquivoFonteRecurso(0 To UBound6(locArquivoFonteRecurso, 1) + 1)
            locArquivoFonteRecurso(UBound6(locArquivoFonteRecurso, 1)) = locBarra
        End While
        FileClose6(1)

        ' ** Arquivo de Unidades
        FileOpen6(1, txtdsCaminho.Text & "\CPVB20.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        While Not EOF6(1)
            locBarra = FileLineInput6(1)
            ReDim Preserve locArquivoUnidade(0 To UBound6(locArquivoUnidade, 1) + 1)
            locArquivoUnidade(UBound6(locArquivoUnidade, 1)) = locBarra
        End While
        FileClose6(1)

        ' ** Arquivo de Organograma Nível
        ' -- Primeiro conferimos em que posição inicia o campo Orgão
        FileOpen6(1, txtdsCaminho.Text & "\CPVB08.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' Lines containing "#" are masks. Each one is kept in locProjetoAtividadesEspeciais and
        ' applied by supEditaMascara to the data lines that follow it, until the next mask line.
        While Not EOF6(1)
            locBarra = FileLineInput6(1)
            If InStr(locBarra, "#") > 0 Then
                locProjetoAtividadesEspeciais = locBarra
            Else
                locArrElemento = Split6(locBarra, "\&", -1, vbBinaryCompare)
                ' Keeps the largest fifth field seen across all data lines. A line with fewer than
                ' five "\&" fields raises an error here and ends in Erro_Atualizacao.
                If CDbl(locArrElemento(4)) > locPrimeiraPosicaoOrgao Then
                    locPrimeiraPosicaoOrgao = locArrElemento(4)
                End If
                ReDim Preserve locArquivoOrgao(0 To UBound6(locArquivoOrgao, 1) + 1)
                ReDim locArrElemento(0 To 0)
                ' Takes the text before the first "\", formats it with the current mask and splits
                ' the result on "." into up to three segments.
                locArrElemento = Split6(supEditaMascara(Mid(locBarra, 1, CInt((InStr(locBarra, "\") - 1) & ".")), locProjetoAtividadesEspeciais), ".", -1, vbBinaryCompare)
                locCodigo = ""
                ' Segments are padded to 2, 3 and 4 digits and joined. For example, "2", "1", "5"
                ' gives "020010005". When the third segment is "00", the second segment padded to
                ' four digits takes its place, so "2", "1", "00" gives "020010001".
                If UBound6(locArrElemento, 1) = 0 Then
                    locCodigo = Format6(locArrElemento(0), "00", 0, 0)
                ElseIf UBound6(locArrElemento, 1) = 1 Then
                    locCodigo = Format6(locArrElemento(0), "00", 0, 0)
                    locCodigo = locCodigo & Format6(locArrElemento(1), "000", 0, 0)
                ElseIf UBound6(locArrElemento, 1) = 2 Then
                    locCodigo = Format6(locArrElemento(0), "00", 0, 0)
                    locCodigo = locCodigo & Format6(locArrElemento(1), "000", 0, 0)
                    If locArrElemento(2) <> "00" Then
                        locCodigo = locCodigo & Format6(locArrElemento(2), "0000", 0, 0)
                    Else
                        locCodigo = locCodigo & Format6(locArrElemento(1), "0000", 0, 0)
                    End If
                End If
                ' Each orgão entry is the code left-justified in 12 characters, followed by the
                ' line from column 29. Lookups compare Mid(entry, 1, 12) or Mid(entry, 1, 5) and
                ' read the description from column 13.
                locArquivoOrgao(UBound6(locArquivoOrgao, 1)) = locCodigo & Space(12 - Len6(locCodigo)) & Mid(locBarra, 29)
            End If
        End While
        FileClose6(1)

        ' -- Vamos adequar os nomes dos Orgãos
        If locPrimeiraPosicaoOrgao = 2 Then
            ' The To bound of a For loop is evaluated once, so entries appended inside this loop
            ' are not visited again by it.
            For locI = 1 To UBound6(locArquivoOrgao, 1)
                locArrElemento = Split6(locArquivoOrgao(locI), "\&", -1, vbBinaryCompare)
                locCodigo = ""
                If locArrElemento(2) = "02" Then
                    For locCont = 1 To UBound6(locArquivoUnidade, 1)
                        ' The unit number in CPVB20 columns 9 to 10 is offset by 100. For orgão
                        ' "02" and unit "05", the first entry's code is "02105" + "0" + orgão
                        ' characters 3 to 5, with the orgão description. The second entry is
                        ' "02105" padded with spaces, with the unit description from CPVB20
                        ' columns 13 to 52.
                        locCodigo = Mid(locArquivoOrgao(locI), 1, 2) & Format6(100 + Val(Mid(locArquivoUnidade(locCont), 9, 2)), "000", 0, 0) & "0" & Mid(locArquivoOrgao(locI), 3, 3)
                        ReDim Preserve locArquivoOrgao(0 To UBound6(locArquivoOrgao, 1) + 1)
                        locArquivoOrgao(UBound6(locArquivoOrgao, 1)) = locCodigo & Space(4) & Mid(locArquivoOrgao(locI), 13, 60)

                        ReDim Preserve locArquivoOrgao(0 To UBound6(locArquivoOrgao, 1) + 1)
                        locArquivoOrgao(UBound6(locArquivoOrgao, 1)) = Mid(locArquivoOrgao(locI), 1, 2) & Format6(100 + Val(Mid(locArquivoUnidade(locCont), 9, 2)), "000", 0, 0) & Space(7) & Mid(locArquivoUnidade(locCont), 13, 40)
                    Next locCont
                End If
            Next locI
        End If

        ' On a first import, the period's level 12 codes are cleared before CPVB06 reloads them.
        If locUltimoNivel Then
            glbSQL = "Delete * from ICESTRUTURALANCAMENTOCODIGO"
            glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "   and cdNivelEstruturaLancamento = 12"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
        End If

        ' ** Vamos Carregar a Tabela ICEstruturaLancamentoCodigo com o Campo Orgão
        FileOpen6(1, txtdsCaminho.Text & "\CPVB06.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        While Not EOF6(1)
            locBarra = FileLineInput6(1)
            locArrElemento = Split6(locBarra, "\&", -1, vbBinaryCompare)
            glbSQL = "INSERT INTO ICESTRUTURALANCAMENTOCODIGO ("
            glbSQL = glbSQL & " cdTipoIntegracao,"
            glbSQL = glbSQL & " cdNivelEstruturaLancamento,"
            glbSQL = glbSQL & " cdCodigoNivel,"
            glbSQL = glbSQL & " dsCodigoNivel,"
            glbSQL = glbSQL & " nrAnoExercicio,"
            glbSQL = glbSQL & " nrMesExercicio"

            glbSQL = glbSQL & " ) Values ("
            glbSQL = glbSQL & " 1,"
            glbSQL = glbSQL & "12,"
            glbSQL = glbSQL & """" & supDuplicaAspas(locArrElemento(0)) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas(locArrElemento(1)) & ""","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & " )"
            ' The return value is not checked, so an insert that reports failure does not stop the
            ' import or reach Erro_Atualizacao. The level 16 and 20 inserts below behave the same
            ' way.
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma)
        End While
        FileClose6(1)

        ' ----------------------------------------------
        ' ** Agora vamos Carregar a Tabela ICESTRUTURALANCAMENTOCODIGO com o Campo Unidade
        FileOpen6(1, txtdsCaminho.Text & "\CPVB20.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' Level 16 takes code and description from fields 1 and 2 of CPVB20.SEQ, with the
        ' description cut to 50 characters. On a first import, the old level 16 rows are deleted
        ' first.
        If locUltimoNivel Then
            glbSQL = "Delete * from ICESTRUTURALANCAMENTOCODIGO"
            glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "   and cdNivelEstruturaLancamento = 16"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
        End If
        While Not EOF6(1)
            locBarra = FileLineInput6(1)
            locArrElemento = Split6(locBarra, "\&", -1, vbBinaryCompare)
            glbSQL = "INSERT INTO ICESTRUTURALANCAMENTOCODIGO ("
            glbSQL = glbSQL & " cdTipoIntegracao,"
            glbSQL = glbSQL & " cdNivelEstruturaLancamento,"
            glbSQL = glbSQL & " cdCodigoNivel,"
            glbSQL = glbSQL & " dsCodigoNivel,"
            glbSQL = glbSQL & " nrAnoExercicio,"
            glbSQL = glbSQL & " nrMesExercicio"

            glbSQL = glbSQL & " )         Values ("
            glbSQL = glbSQL & " 1,"
            glbSQL = glbSQL & "16,"
            glbSQL = glbSQL & """" & supDuplicaAspas(locArrElemento(1)) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locArrElemento(2), 1, 50)) & ""","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & " )"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma)
        End While
        FileClose6(1)

        ' ----------------------------------------------
        ' ** Vamos agora Carregar a Tabela ICESTRUTURALANCAMENTOCODIGO com o Campo Subunidade Orçamentária
        FileOpen6(1, txtdsCaminho.Text & "\CPVB21.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' Level 20 takes fields 0 and 1 of CPVB21.SEQ, with the description cut to 100 characters.
        ' On a first import, the old level 20 rows are deleted first.
        If locUltimoNivel Then
            glbSQL = "Delete * from ICESTRUTURALANCAMENTOCODIGO"
            glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "   and cdNivelEstruturaLancamento = 20"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
        End If
        While Not EOF6(1)
            locBarra = FileLineInput6(1)
            locArrElemento = Split6(locBarra, "\&", -1, vbBinaryCompare)
            glbSQL = "INSERT INTO ICESTRUTURALANCAMENTOCODIGO ("
            glbSQL = glbSQL & " cdTipoIntegracao,"
            glbSQL = glbSQL & " cdNivelEstruturaLancamento,"
            glbSQL = glbSQL & " cdCodigoNivel,"
            glbSQL = glbSQL & " dsCodigoNivel,"
            glbSQL = glbSQL & " nrAnoExercicio,"
            glbSQL = glbSQL & " nrMesExercicio"

            glbSQL = glbSQL & " )         Values ("
            glbSQL = glbSQL & " 1,"
            glbSQL = glbSQL & "20,"
            glbSQL = glbSQL & """" & supDuplicaAspas(locArrElemento(0)) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locArrElemento(1), 1, 100)) & ""","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & " )"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma)
        End While
        FileClose6(1)

        ' ----------------------------------------------
        glbSQL = "Update ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL & " set DsConteudo = 'SIM'"
        glbSQL = glbSQL & " Where cdTipoIntegracao = 1"
        glbSQL = glbSQL & " And cdNivelEstruturaLancamento = 12"
        glbSQL = glbSQL & " And dsSituacao = 'NO'"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma)
        glbSQL = "Update ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL & " set DsConteudo = 'SIM'"
        glbSQL = glbSQL & " Where cdTipoIntegracao = 1"
        glbSQL = glbSQL & " And cdNivelEstruturaLancamento = 20"
        glbSQL = glbSQL & " And dsSituacao = 'NO'"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma)

        ' ----------------------------------------------
        FileOpen6(1, txtdsCaminho.Text & "\CPVB11.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' The first line of CPVB11.SEQ is read and discarded as a header.
        locBarra = FileLineInput6(1)
        ' LocLotacao is emptied here and read back from index 1 after this loop. The only calls in
        ' between that can add to it are the GeraLotacaoNivelLayoutApos2012 calls, one per level.
        ReDim LocLotacao(0 To 0)
        locLinha = ""
        Do While Not EOF6(1)
            locBarra = FileLineInput6(1)
            ' Prefixing "0\&" shifts every field index up by one. Element 12 is the category code
            ' tested against the configured prefixes, and element 18 is used in the level 7 code.
            locArrElemento = Split6("0\&" + locBarra, "\&", -1, vbBinaryCompare)
            locArrLoc = Split6(locMascara, ".", -1, vbBinaryCompare)
            glbParametro1 = False
            For locContador = 0 To UBound6(locArrLoc, 1)
                If locArrLoc(locContador) = Mid(locArrElemento(12), 1, Len6(locArrLoc(locContador))) Then
                    glbParametro1 = True
                    Exit For
                End If
            Next locContador
            If glbParametro1 = True Then
                ' The counter shown covers only lines that passed the category filter and the
                ' management-unit filter.
                pnlAviso.Caption = "Importando CPVB11.SEQ Registros Importados " & locContLotacao
                pnlAviso.Refresh()
                ' ** Vamos ativar o Windows para qualquer evento
                DoEvents6()
                ' -------------------------------------------------------
                ' ** Processamento do Arquivo de Lotacao/Fonte Recurso/Natureza da Despesa
                ' ** Inicialmente vamos buscar a Unidade Gestora
                ' ** Isto será mostrado para o usuário quando da importação

                locInformacao = Split6(Mid(locBarra, 57), "\&", -1, vbBinaryCompare)
                ' ** Se a Unidade Gestora informada na Importacao não estiver selecionada
                ' ** vamos pular para a próxima lotação do Arquivo a ser importado
                If InStr(locUnidadesGestoras, locInformacao(5)) = 0 Then
                    GoTo ProximaLotacao2
                End If

                locContLotacao = locContLotacao + 1

                ' Level 1 code: unit field plus CPVB11 columns 14 to 15. The level lookups below
                ' expect the unit part to be four characters, since they compare Left(cdLotacao,
                ' 4) and start the orgão at position 5.
                locLinha = locInformacao(5) + Mid(locBarra, 14, 2)
                ' ** Vamos gerar os Registros para Órgão
                GeraLotacaoNivelLayoutApos2012(locLinha, 1, locBarra)

                ' Colocando em 04 caracteres pq havia casos com 2 posicoes zeradas no Final do Cod. Orgao
                If Mid(locBarra, 23, 4) = "0000" Then
                    Mid(locBarra, 23, 4) = "0" & Mid(locBarra, 18, 3)
                    If locPrimeiraPosicaoOrgao = 2 Then
                        Mid(locBarra, 18, 3) = Format6(100 + CDbl(locInformacao(5)), "000", 0, 0)
                    End If
                End If
                ' Level 2 appends the three-character unit from columns 18 to 20, and level 3 then
                ' appends the four-character subunit from columns 23 to 26.
                locLinha = locLinha & Mid(locBarra, 18, 3)
                ' ** Vamos gerar os Registros para Unidade
                GeraLotacaoNivelLayoutApos2012(locLinha, 2, locBarra)

                locLinha = locLinha & Mid(locBarra, 23, 4)
                ' ** Vamos gerar os Registros para SubUnidade
                GeraLotacaoNivelLayoutApos2012(locLinha, 3, locBarra)

                ' ** O Projeto Atividade é Considerado a Partir de "** No caso do Projeto Atividade"
                If Mid(locBarra, 23, 4) <> "0000" Then
                    ' Function (2 characters), subfunction (3) and application (4) are appended
                    ' one level at a time, so each level's code extends the previous one.
                    locLinha = locLinha & Mid(locBarra, 29, 2)
                    ' ** Vamos gerar os Registros para Função
                    GeraLotacaoNivelLayoutApos2012(locLinha, 4, locBarra)

                    locLinha = locLinha & Mid(locBarra, 33, 3)
                    ' ** Vamos gerar os Registros para Subfunção
                    GeraLotacaoNivelLayoutApos2012(locLinha, 5, locBarra)

                    locLinha = locLinha & Mid(locBarra, 38, 4)
                    ' ** Vamos gerar os Registros para Aplicação
                    GeraLotacaoNivelLayoutApos2012(locLinha, 6, locBarra)

                    ' The level 7 suffix is column 44, columns 47 to 49, columns 52 to 54, field 1
                    ' padded to six digits and element 18 padded to seven. Together with the 22
                    ' characters before it, this makes a 42-character code.
                    locLotacaoPai = locLinha & Mid(locBarra, 44, 1) & Mid(locBarra, 47, 3) & Mid(locBarra, 52, 3) & Format6(locInformacao(1), "000000", 0, 0) & Format6(locArrElemento(18), "0000000", 0, 0)

                    locLinha = locLinha & Mid(locBarra, 44, 1) & Mid(locBarra, 47, 3) & Mid(locBarra, 52, 3) & Format6(locInformacao(1), "000000", 0, 0) & Format6(locArrElemento(18), "0000000", 0, 0)

                    ' ** Vamos gerar os Registros para Programas/Ativ./SubAtiv.
                    GeraLotacaoNivelLayoutApos2012(locLinha, 7, locBarra)

                    ' Level 8 reuses the level 7 code saved in locLotacaoPai and appends the
                    ' category code from element 12.
                    locLinha = locLotacaoPai & locArrElemento(12)

                    ' ** Vamos gerar os Registros para a Lotacao (Nome)
                    GeraLotacaoNivelLayoutApos2012(locLinha, 8, locBarra)

                End If
            End If
ProximaLotacao2:
        Loop
        FileClose6(1)

        ' Each collected entry is inserted into ICLotacaoOrganograma unless a row with the same
        ' organogram, code and period already exists. Entries repeated in LocLotacao are therefore
        ' written once.
        For locLI = 1 To UBound6(LocLotacao, 1)
            pnlAviso.Caption = "Importando CPVB11.SEQ Registros Importados " & locContLotacao
            pnlAviso.Refresh()
            ' ** Vamos ativar o Windows para qualquer evento
            DoEvents6()

            glbSQL = "Select * from ICLotacaoOrganograma"
            glbSQL = glbSQL & " where cdOrganograma =" & mskcdOrganograma.Text
            glbSQL = glbSQL & "   and cdLotacao ='" & Replace(LocLotacao(locLI).cdLotacao, "'", "''") & "'"
            glbSQL = glbSQL & "   and nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If

            If glbSnapShot.EOF Then
                glbSQL = "INSERT INTO ICLotacaoOrganograma ("
                glbSQL = glbSQL & " nrAnoExercicio,"
                glbSQL = glbSQL & " nrMesExercicio,"
                glbSQL = glbSQL & " cdLocalContabil,"
                glbSQL = glbSQL & " cdOrganograma,"
                glbSQL = glbSQL & " cdLotacao,"
                glbSQL = glbSQL & " nmLotacao,"
                glbSQL = glbSQL & " NrNivel,"
                glbSQL = glbSQL & " cdFonteRecurso,"
                glbSQL = glbSQL & " cdUnidadeGestora,"
                glbSQL = glbSQL & " cdAplicacao,"
                glbSQL = glbSQL & " cdDespesa"
                glbSQL = glbSQL & " ) Values ("
                glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
                glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2) & ","
                ' cdLocalContabil starts as 0 for every inserted row. The renumbering further down
                ' later replaces 0 with a sequence number.
                glbSQL = glbSQL & "0,"
                glbSQL = glbSQL & mskcdOrganograma.Text & ","
                glbSQL = glbSQL & "'" & Replace(LocLotacao(locLI).cdLotacao, "'", "''") & "',"
                locDescricao = ""
                locFuncao = 0
                locSubFuncao = 0
                locAplicacao = 0
                locFonteRecurso = 0
                ' Each level looks up its description in the matching file array. When nothing
                ' matches, it uses a placeholder that starts with the level number, such as "1º
                ' Órgão".
                Select Case LocLotacao(locLI).NrNivel
                    Case 1
                        ' Level 1 first looks for a CPVB20 unit whose columns 7 to 10 equal the
                        ' code's first four characters, skipping the search when those characters
                        ' are "0000". It then falls back to orgão entries matching the code's last
                        ' two characters.
                        If Trim(Strings.Left(LocLotacao(locLI).cdLotacao, 4)) <> "0000" Then
                            For locContador = 1 To UBound6(locArquivoUnidade, 1)
                                If Trim(Strings.Left(LocLotacao(locLI).cdLotacao, 4)) = Trim(Mid(locArquivoUnidade(locContador), 7, 4)) Then
                                    locDescricao = Mid(locArquivoUnidade(locContador), 13, 40)
                                    Exit For
                                End If
                            Next locContador
                        End If
                        If locDescricao = "" Then
                            For locContador = 1 To UBound6(locArquivoOrgao, 1)
                                If Trim(Strings.Right(LocLotacao(locLI).cdLotacao, 2)) = Trim(Mid(locArquivoOrgao(locContador), 1, 12)) Then
                                    locDescricao = Mid(locArquivoOrgao(locContador), 13, 60)
                                    Exit For
                                End If
                            Next locContador

                        End If
                        If locDescricao = "" Then
                            locDescricao = LocLotacao(locLI).NrNivel & "º Órgão"
                        End If
                        glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locDescricao, 1, 50)) & ""","
                    Case 2
                        ' Level 2 compares code characters 5 to 9, the orgão and unit, with the
                        ' first five characters of each orgão entry. The entries built from CPVB20
                        ' have this five-character form.
                        For locContador = 1 To UBound6(locArquivoOrgao, 1)
                            If Mid(LocLotacao(locLI).cdLotacao, 5, 5) = Trim(Mid(locArquivoOrgao(locContador), 1, 5)) Then
                                locDescricao = Mid(locArquivoOrgao(locContador), 13, 60)
                                Exit For
                            End If
                        Next locContador
                        If locDescricao = "" Then
                            locDescricao = LocLotacao(locLI).NrNivel & "º Unidade/Depto"
                        End If
                        glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locDescricao, 1, 50)) & ""","
                    Case 3
                        For locContador = 1 To UBound6(locArquivoOrgao, 1)
                            ' Level 3 compares code characters 5 to 13, the orgão, unit and
                            ' subunit, with the full 12-character orgão code, trimmed.
                            If Mid(LocLotacao(locLI).cdLotacao, 5, 9) = Trim(Mid(locArquivoOrgao(locContador), 1, 12)) Then
                                locDescricao = Mid(locArquivoOrgao(locContador), 13, 60)
                                Exit For
                            End If
                        Next locContador
                        If locDescricao = "" Then
                            locDescricao = LocLotacao(locLI).NrNivel & "º Unidade/Depto"
                        End If
                        glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locDescricao, 1, 50)) & ""","
                    Case 4
                        For locContador = 1 To UBound6(locArquivoFuncao, 1)
                            If Strings.Right(LocLotacao(locLI).cdLotacao, 2) = Trim(Mid(locArquivoFuncao(locContador), 1, 2)) Then
                                locDescricao = Mid(locArquivoFuncao(locContador), 5, 40)
                                Exit For
                            End If
                        Next locContador
                        If locDescricao = "" Then
                            locDescricao = LocLotacao(locLI).NrNivel & "º Sem Função"
                        End If
                        glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locDescricao, 1, 50)) & ""","
                    Case 5
                        For locContador = 1 To UBound6(locArquivoSubfuncao, 1)
                            If Strings.Right(LocLotacao(locLI).cdLotacao, 3) = Trim(Mid(locArquivoSubfuncao(locContador), 1, 3)) Then
                                ' Takes up to 40 characters from column 6 and then drops the last
                                ' five characters of that slice. For example, a 40-character slice
                                ' keeps 35.
                                locDescricao = Mid(locArquivoSubfuncao(locContador), 6, 40)
                                locDescricao = Mid(locArquivoSubfuncao(locContador), 6, Len6(locDescricao) - 5)
                                Exit For
                            End If
                        Next locContador
                        If locDescricao = "" Then
                            locDescricao = LocLotacao(locLI).NrNivel & "º Sem SubFunção"
                        End If
                        glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locDescricao, 1, 50)) & ""","
                    Case 6
                        For locContador = 1 To UBound6(locArquivoAplicacao, 1)
                            If Strings.Right(LocLotacao(locLI).cdLotacao, 4) = Trim(Mid(locArquivoAplicacao(locContador), 1, 4)) Then
                                locDescricao = Mid(locArquivoAplicacao(locContador), 7, 40)
                                Exit For
                            End If
                        Next locContador
                        If locDescricao = "" Then
                            locDescricao = LocLotacao(locLI).NrNivel & "º Sem SubFunção"
                        End If
                        glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locDescricao, 1, 50)) & ""","
                    Case 7
                        locDescricao = ""
                        ' The level 7 code's characters 23 to 29 are compared with CPVB05 column 7
                        ' plus columns 10 to 12 plus columns 15 to 17, the same column pattern
                        ' used to build them from CPVB11.
                        For locContador = 1 To UBound6(locArquivoCodigo, 1)
                            ' ** Buscamos o Código do Projeto/Ativ/SubAtiv
                            If Mid(LocLotacao(locLI).cdLotacao, 23, 7) = Trim(Mid(locArquivoCodigo(locContador), 7, 1)) & Trim(Mid(locArquivoCodigo(locContador), 10, 3)) & Trim(Mid(locArquivoCodigo(locContador), 15, 3)) Then
                                locDescricao = Mid(locArquivoCodigo(locContador), 20, 40)
                                Exit For
                            End If
                        Next locContador
                        If locDescricao = "" Then
                            locDescricao = LocLotacao(locLI).NrNivel & "º Sem Ativ.+SubAtiv."
                        End If
                        ' The fonte de recurso whose first six characters equal the code's last
                        ' six is appended after " / ". The combined level 7 description is cut to
                        ' 100 characters, while most other levels keep 50.
                        For locContador = 1 To UBound6(locArquivoFonteRecurso, 1)
                            If Strings.Right(LocLotacao(locLI).cdLotacao, 6) = Trim(Mid(locArquivoFonteRecurso(locContador), 1, 6)) Then
                                locDescricao = Trim(locDescricao) & " / " & Mid(locArquivoFonteRecurso(locContador), 8, 40)
                                Exit For
                            End If
                        Next locContador
                        If locDescricao = "" Then
                            locDescricao = locDescricao & LocLotacao(locLI).NrNivel & "º Sem Fonte Rec."
                        End If
                        glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locDescricao, 1, 100)) & ""","
                    Case 8
                        ' Level 8 finds its category by comparing the code's last
                        ' Len(locCategEcon) characters with field 0 of each CPVB01 line.
                        For locContador = 1 To UBound6(locArquivoLotacaoElem, 1)
                            locArrElemento = Split6(locArquivoLotacaoElem(locContador), "\&", -1, vbBinaryCompare)
                            If Strings.Right(LocLotacao(locLI).cdLotacao, Len6(locCategEcon)) = Trim(locArrElemento(0)) Then
                                locDescricao = Mid(locArrElemento(1), 1, 100)
                                Exit For
                            End If
                        Next locContador
                        If locDescricao = "" Then
                            locDescricao = LocLotacao(locLI).NrNivel & "º Sem Categoria Econômica"
                        End If
                        glbSQL = glbSQL & """" & supDuplicaAspas(Mid(locDescricao, 1, 100)) & ""","
                        ' Fields 4 to 7 of the "/"-separated nmLotacao fill the last four insert
                        ' columns in that order. For every other level these columns stay 0.
                        locDescricao = LocLotacao(locLI).nmLotacao
                        locArrElemento = Split6(locDescricao, "/", -1, vbBinaryCompare)
                        locFuncao = locArrElemento(4)
                        locSubFuncao = locArrElemento(5)
                        locAplicacao = locArrElemento(6)
                        locFonteRecurso = locArrElemento(7)
                End Select

                ' At level 8, locDescricao holds nmLotacao at this point, so an entry with an
                ' empty nmLotacao is not inserted.
                If locDescricao <> "" Then
                    glbSQL = glbSQL & LocLotacao(locLI).NrNivel & ","
                    glbSQL = glbSQL & locFuncao & ","
                    glbSQL = glbSQL & locSubFuncao & ","
                    glbSQL = glbSQL & locAplicacao & ","
                    glbSQL = glbSQL & locFonteRecurso
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                        GoTo Erro_Atualizacao
                    End If
                End If
            End If
        Next locLI

        locAupLotacao = ""

        ' On a first import, ICTipo for the period is pointed at this organogram with
        ' nrNivelIntegracao 3, and the organogram and category masks are stored.
        If locUltimoNivel Then

            glbSQL = "Update ICTipo set cdOrganogramaContabil =" & mskcdOrganograma.Text
            glbSQL = glbSQL & ", nrNivelIntegracao = 3"

            locAupLotacao = "Select top 1 cdLotacao from ICLotacaoOrganograma"
            locAupLotacao = locAupLotacao & " where cdOrganograma =" & mskcdOrganograma.Text
            locAupLotacao = locAupLotacao & "   and nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            locAupLotacao = locAupLotacao & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            locAupLotacao = locAupLotacao & "   and nrNivel = 7 "
            If Not supCreateRecordset(locAupLotacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
            If Not glbSnapShot.EOF Then
                ' The mask is chosen by the length of one level 7 code. Groups 6+3+4+2+3+4+13+7
                ' total 42, and 41 uses a 12-character group. Any other length, or no level 7 row,
                ' gets the shorter mask without the seven-character group. Each mask ends with the
                ' category mask.
                If Len6(glbSnapShot("cdLotacao").Value) = 42 Then
                    glbSQL = glbSQL & ", dsMascaraOrganograma ='######.###.####.##.###.####.#############.#######." & Replace(locCategEcon, "'", "''") & "'"
                Else
                    If Len6(glbSnapShot("cdLotacao").Value) = 41 Then
                        glbSQL = glbSQL & ", dsMascaraOrganograma ='######.###.####.##.###.####.############.#######." & Replace(locCategEcon, "'", "''") & "'"
                    Else
                        glbSQL = glbSQL & ", dsMascaraOrganograma ='######.###.####.##.###.####.############." & Replace(locCategEcon, "'", "''") & "'"
                    End If
                End If
            Else
                glbSQL = glbSQL & ", dsMascaraOrganograma ='######.###.####.##.###.####.############." & Replace(locCategEcon, "'", "''") & "'"

            End If
            glbSQL = glbSQL & ", dsMascaraCatEconomica ='" & Replace(locDsMask, "'", "''") & "'"
            glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
        End If


        ' snpWork holds the level 7 rows because glbSnapShot is reused by the existence check
        ' inside the loop. This query filters by year only, not month.
        glbSQL = "Select * from ICLotacaoOrganograma"
        glbSQL = glbSQL & " where cdOrganograma = " & mskcdOrganograma.Text & " AND nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & "   and nrNivel = 7"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma, snpWork) Then
            GoTo Erro_Atualizacao
        End If
        Do While Not snpWork.EOF
            glbSQL = "Select * from ICLotacaoOrganograma"
            glbSQL = glbSQL & " where cdOrganograma =" & mskcdOrganograma.Text & " AND nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            ' Each level 7 code plus a suffix of zeros as long as locCategEcon gives a level 8 row
            ' named 'Descontos Extra-orçamentários'. It matches the zero-code category inserted on
            ' a first import and is added only if missing.
            glbSQL = glbSQL & ("   and cdLotacao ='" & Replace(snpWork("cdLotacao").Value & String6(Len6(locCategEcon), "0"), "'", "''") & "'")
            glbSQL = glbSQL & "   and nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
            If glbSnapShot.EOF Then
                glbSQL = "INSERT INTO ICLotacaoOrganograma ("
                glbSQL = glbSQL & " nrAnoExercicio,"
                glbSQL = glbSQL & " nrMesExercicio,"
                glbSQL = glbSQL & " cdLocalContabil,"
                glbSQL = glbSQL & " cdOrganograma,"
                glbSQL = glbSQL & " cdLotacao,"
                glbSQL = glbSQL & " nmLotacao,"
                glbSQL = glbSQL & " NrNivel,"
                glbSQL = glbSQL & " cdFonteRecurso,"
                glbSQL = glbSQL & " cdUnidadeGestora,"
                glbSQL = glbSQL & " cdAplicacao,"
                glbSQL = glbSQL & " cdDespesa   ) Values ("
                glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
                glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2) & ","
                glbSQL = glbSQL & " 0,"
                glbSQL = glbSQL & mskcdOrganograma.Text & " ,"
                glbSQL = glbSQL & ("'" & Replace(snpWork("cdLotacao").Value & String6(Len6(locCategEcon), "0"), "'", "''") & "',")
                glbSQL = glbSQL & "'Descontos Extra-orçamentários',"
                glbSQL = glbSQL & " 8,"
                glbSQL = glbSQL & " 0,"
                glbSQL = glbSQL & " 0,"
                glbSQL = glbSQL & " 0,"
                glbSQL = glbSQL & " 0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                    GoTo Erro_Atualizacao
                End If
            End If
            glbSnapShot.Close()
            snpWork.MoveNext()
        Loop
        snpWork.Close()

        If locUltimoNivel Then
            ' -----------------------------------------
            ' ** Vamos Copiar o Local Contábil do Organograma mais Carga para o atual
            pnlAviso.Caption = "Copiando locais do Organograma..."
            pnlAviso.Refresh()
            ' ** Vamos ativar o Windows para qualquer evento
            DoEvents6()
            ' On a first import with a source organogram, every level 7 cdLocalContabil of the
            ' source is copied to all rows of this organogram whose cdLotacao starts with that
            ' code. This covers both the level 7 row and the level 8 rows beneath it.
            If Val(mskcdOrganogramaCarga.Text) > 0 Then
                glbSQL = "Select * from ICLotacaoOrganograma"
                glbSQL = glbSQL & " WHERE cdOrganograma = " & mskcdOrganogramaCarga.Text
                glbSQL = glbSQL & "   AND nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " And nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
                glbSQL = glbSQL & "   AND nrNivel = 7 and not cdLocalContabil IS NULL"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
                    GoTo Erro_Atualizacao
                End If

                Do While Not glbSnapShot.EOF
                    glbSQL = "Update ICLotacaoOrganograma set cdLocalContabil = " & glbSnapShot("cdLocalContabil").Value
                    glbSQL = glbSQL & " WHERE cdOrganograma =" & mskcdOrganograma.Text
                    glbSQL = glbSQL & "   AND nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " And nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
                    ' The pattern is the source code followed by "*", so the match is a prefix
                    ' match.
                    glbSQL = glbSQL & ("   and cdLotacao like '" & Replace(glbSnapShot("cdLotacao").Value, "'", "''") & "*'")
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                        GoTo Erro_Atualizacao
                    End If
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()
            End If
        End If
        ' ------------------------------------------------------------
        If Val(mskcdOrganogramaCarga.Text) <= 1 Then
            ' -----------------------------------------
            ' ** Vamos tratar os campos de Local Contábil do Organograma Atual
            pnlAviso.Caption = "Excluindo informações não utilizadas..."
            pnlAviso.Refresh()
            ' ** Vamos ativar o Windows para qualquer evento
            DoEvents6()
            ' -----------------------------------------
            ' ** Vamos tratar os campos de Local Contábil do Organograma Atual
            glbSQL = " DELETE"
            glbSQL = glbSQL & "  FROM ICLocalContabil "
            glbSQL = glbSQL & " WHERE nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " And nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "   AND NOT EXISTS (SELECT * FROM ICLotacaoOrganograma WHERE nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " And nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "                             AND ICLotacaoOrganograma.cdlocalcontabil = ICLocalContabil.cdlocalcontabil"
            glbSQL = glbSQL & "                             AND ICLotacaoOrganograma.cdOrganograma = " & mskcdOrganograma.Text & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Finaliza_Importacao
            End If

            glbSQL = "  DELETE"
            glbSQL = glbSQL & "  FROM ICLotacao"
            glbSQL = glbSQL & " WHERE nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " And nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "   AND NOT EXISTS (SELECT * FROM ICLotacaoOrganograma WHERE nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " And nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "                             AND ICLotacaoOrganograma.cdlocalcontabil = ICLotacao.cdlocalcontabil"
            glbSQL = glbSQL & "                             AND ICLotacaoOrganograma.cdOrganograma = " & mskcdOrganograma.Text & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Finaliza_Importacao
            End If

            ' ** Se existir Local Contábil com Níveis acima da contabilidade mas que não existam no Organograma Passado
            glbSQL = "  DELETE"
            glbSQL = glbSQL & "  FROM ICLotacao"
            glbSQL = glbSQL & " WHERE nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " And nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2) & " AND cdNivelEstruturaLancamento = 5"
            glbSQL = glbSQL & "   AND NOT EXISTS (SELECT * FROM ICLotacaoOrganograma WHERE nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " And nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "                             AND ICLotacaoOrganograma.cdDespesa = ICLotacao.cdCodigoContabil"
            glbSQL = glbSQL & "                             AND ICLotacaoOrganograma.cdOrganograma = " & mskcdOrganograma.Text & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Finaliza_Importacao
            End If
            ' -----------------------------------------
            pnlAviso.Caption = "Refazendo Sequência dos Locais Contábeis..."
            pnlAviso.Refresh()
            ' ** Vamos ativar o Windows para qualquer evento
            DoEvents6()
            ' ** Vamos Partir do Número 1 pq no Caso dos Locais, deverá
            ' ** Iniciar na Sequência quando executar a Importação
            locContaContabil = 0
            ' Builds a table mapping each distinct ICLocalContabil code of the year to a
            ' consecutive number. For example, codes 5, 9 and 12 get 1, 2 and 3. SELECT INTO
            ' creates RANK, so the table must not already exist, which is why it is dropped at the
            ' end.
            glbSQL = "SELECT RANK() OVER (order by T.cdLocalContabil) RANK, T.cdLocalContabil INTO RANK"
            glbSQL = glbSQL & "  FROM ICLocalContabil T"
            glbSQL = glbSQL & " Where T.cdLocalContabil <> 0 and T.cdLocalContabil > " & locContaContabil
            glbSQL = glbSQL & "   AND T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & " GROUP BY T.cdLocalContabil"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Finaliza_Importacao
            End If
            ' Codes found only in ICLotacao, then only in ICLotacaoOrganograma, continue the
            ' numbering after the current MAX(RANK). If 20 exists only in ICLotacao after 5, 9 and
            ' 12, it becomes 4.
            glbSQL = "INSERT INTO RANK (RANK, cdLocalContabil) "
            glbSQL = glbSQL & " SELECT RANK() OVER (order by T.cdLocalContabil) + (SELECT MAX(RANK) FROM RANK) RANK, T.cdLocalContabil"
            glbSQL = glbSQL & "   FROM ICLotacao T"
            glbSQL = glbSQL & "  Where T.cdLocalContabil <> 0 and T.cdLocalContabil > " & locContaContabil & " AND NOT EXISTS (SELECT * FROM RANK WHERE cdLocalContabil = T.cdLocalContabil)"
            glbSQL = glbSQL & "    AND T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "  GROUP BY T.cdLocalContabil"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
            glbSQL = "INSERT INTO RANK (RANK, cdLocalContabil) "
            glbSQL = glbSQL & " SELECT RANK() OVER (order by T.cdLocalContabil) + (SELECT MAX(RANK) FROM RANK) RANK, T.cdLocalContabil"
            glbSQL = glbSQL & "   FROM ICLotacaoOrganograma T"
            glbSQL = glbSQL & "  Where T.cdLocalContabil <> 0 and T.cdLocalContabil > " & locContaContabil & " AND NOT EXISTS (SELECT * FROM RANK WHERE cdLocalContabil = T.cdLocalContabil)"
            glbSQL = glbSQL & "    AND T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "  GROUP BY T.cdLocalContabil"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
            ' The three updates rewrite cdLocalContabil through the RANK mapping. The NOT NULL
            ' condition skips mapping rows whose rank is null, which happens when an offset was
            ' added to the MAX of an empty RANK table.
            glbSQL = " UPDATE T SET T.cdLocalContabil = R.RANK"
            glbSQL = glbSQL & "   FROM ICLotacaoOrganograma T"
            glbSQL = glbSQL & "  INNER JOIN RANK R ON T.cdLocalContabil = R.cdLocalContabil AND NOT R.RANK IS NULL"
            glbSQL = glbSQL & "  WHERE T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                ' On failure, the statement and error text are written to locFile,
                ' glbRelatorioCancelado is set and the procedure exits at once.
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            glbSQL = " UPDATE T SET T.cdLocalContabil = R.RANK"
            glbSQL = glbSQL & "   FROM ICLocalContabil T"
            glbSQL = glbSQL & "  INNER JOIN RANK R ON T.cdLocalContabil = R.cdLocalContabil AND NOT R.RANK IS NULL"
            glbSQL = glbSQL & "  WHERE T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
            glbSQL = " UPDATE T SET T.cdLocalContabil = R.RANK"
            glbSQL = glbSQL & "   FROM ICLotacao T"
            glbSQL = glbSQL & "  INNER JOIN RANK R ON T.cdLocalContabil = R.cdLocalContabil AND NOT R.RANK IS NULL"
            glbSQL = glbSQL & "  WHERE T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
            ' RANK is dropped so the renumbering of level 7 rows below can create it again with
            ' SELECT INTO.
            glbSQL = "DROP TABLE RANK"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
        End If


        ' ------------------------------------------------------------
        locContaContabil = 0
        ' Highest cdLocalContabil of the year across the three tables, with null treated as 0. New
        ' numbers are assigned above it.
        glbSQL = "Select MAX(cdLocalContabil) cdLocalContabil FROM"
        glbSQL = glbSQL & "(Select MAX(cdLocalContabil) cdLocalContabil from ICLotacaoOrganograma "
        glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " and cdOrganograma = " & mskcdOrganograma.Text
        glbSQL = glbSQL & " Union All"
        glbSQL = glbSQL & " Select MAX(cdLocalContabil) cdLocalContabil from ICLocalContabil "
        glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & " Union All"
        glbSQL = glbSQL & " Select MAX(cdLocalContabil) cdLocalContabil from ICLotacao where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " ) as Contas"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
            GoTo Erro_Atualizacao
        End If
        If Not glbSnapShot.EOF Then
            locContaContabil = If(IsNull(glbSnapShot("cdLocalContabil").Value), 0, glbSnapShot("cdLocalContabil").Value)
        End If
        glbSnapShot.Close()

        ' ------------------------------------------------------------
        ' ** Vamos pegar o 1º registro do Local Contábil sem ser o Zero
        glbSQL = "Select cdLocalContabil from ICLotacaoOrganograma "
        glbSQL = glbSQL & " where cdOrganograma =" & mskcdOrganograma.Text
        glbSQL = glbSQL & "   and nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
        glbSQL = glbSQL & "   and nrNivel = 7"
        glbSQL = glbSQL & "   and cdLocalContabil = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
            GoTo Erro_Atualizacao
        End If
        If Not glbSnapShot.EOF Then
            ' -----------------------------------------------------------------------
            ' ** Vamos refazer a sequencia do Local do Arquivo Atual
            glbSQL = "SELECT cdLotacao, RANK() OVER (order by cdLotacao) RANK INTO RANK from ICLotacaoOrganograma"
            glbSQL = glbSQL & "  Where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "    AND nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "    AND cdOrganograma = " & mskcdOrganograma.Text
            glbSQL = glbSQL & "    AND nrNivel = 7"
            glbSQL = glbSQL & "    AND cdLocalContabil = 0"
            glbSQL = glbSQL & "  ORDER BY cdLotacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' With a maximum of 37 and level 7 codes A < B still at 0, A and its level 8 rows get
            ' 38 and B and its level 8 rows get 39. Rows that already have a nonzero number are
            ' left unchanged.
            glbSQL = " UPDATE T SET T.cdLocalContabil = R.RANK + " & locContaContabil
            glbSQL = glbSQL & "  FROM ICLotacaoOrganograma T"
            glbSQL = glbSQL & "       INNER JOIN RANK R ON T.cdLotacao Like R.cdLotacao+'%'"
            glbSQL = glbSQL & " WHERE T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   AND T.nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "   AND T.cdOrganograma = " & mskcdOrganograma.Text
            glbSQL = glbSQL & "   AND T.cdLocalContabil = 0"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            glbSQL = "DROP TABLE RANK"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                GoTo Erro_Atualizacao
            End If
        End If
        ' Closes the recordset of the "level 7 with cdLocalContabil 0" query, whether or not the
        ' renumbering ran.
        glbSnapShot.Close()

        ' *******************************************************************************************
        ' ---
        ' ** Grava os dados de última atualização na tabela de controle
        If Not supLogAtualizacao(sbbButtonBar.Menu, "ALT Exercício" & msknrAnoExercicio.Text & " Organograma" & mskcdOrganograma.Text) Then
            Call supSMsgBox("Fim da importação dos arquivos.", vbInformation)
        End If
Finaliza_Importacao:

        ' Commits the import. The queries after this point run outside the transaction.
        supCommitTrans()
        ' Warns when two or more level 8 rows of the organogram and year share a cdDespesa,
        ' leaving out the rows whose category suffix is all zeros.
        glbSQL = "SELECT cdDespesa, COUNT(*) FROM ICLotacaoOrganograma"
        glbSQL = glbSQL & " WHERE nrnivel = 8 AND cdOrganograma = " & mskcdOrganograma.Text
        glbSQL = glbSQL & "   AND RIGHT(cdLotacao , " & Len6(locCategEcon) & ") <> '" & String6(Len6(locCategEcon), "0") & "'"
        glbSQL = glbSQL & "   AND nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & " GROUP BY cdDespesa having COUNT(*) > 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
            GoTo Erro_Atualizacao
        End If

        If Not glbSnapShot.EOF Then
            Call supSMsgBox("Foram encontradas Lotações com Códigos de Despesa repetidos.", vbExclamation)
        End If
        glbSnapShot.Close()

        ' ** Vamos verificar se existe Categoria Econômica no Arquivo Sequencial mas não consta no cadastro
        locAuxCampos = ""
        ' The LEFT JOIN with IS NULL keeps the configured categories that no lotação code of this
        ' organogram and year ends with, and lists them in the warning.
        glbSQL = "SELECT DISTINCT C.cdCategoriaEconomica"
        glbSQL = glbSQL & "   FROM ICCfgCategoriaEconomica C"
        glbSQL = glbSQL & "        LEFT JOIN ICLotacaoOrganograma L ON RIGHT(L.cdLotacao," & Len6(locCategEcon) & ") LIKE CONVERT(Varchar, C.cdCategoriaEconomica)+'%' AND L.cdOrganograma = " & mskcdOrganograma.Text & " AND L.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & " Where RIGHT(L.cdLotacao," & Len6(locCategEcon) & ") Is Null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
            GoTo Erro_Atualizacao
        End If
        If Not glbSnapShot.EOF Then
            Do While glbSnapShot.EOF = False
                If locAuxCampos <> "" Then
                    locAuxCampos = locAuxCampos & ", "
                End If
                locAuxCampos = locAuxCampos & glbSnapShot("cdCategoriaEconomica").Value
                glbSnapShot.MoveNext()
            Loop
            Call supSMsgBox("As seguintes Categorias Econômicas não foram encontradas na importação: " & locAuxCampos, vbExclamation)
        End If
        glbSnapShot.Close()

        ' Called with the category code length taken from the CPVB01 mask.
        ExcluiCategorias(Len6(locCategEcon))

        ' ** Vamos verificar se as Categoria Econômica existentes nos eventos estão cadastradas
        glbSQL = "Select distinct cdEvento, cdReferencia from ICEvento"
        glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
        glbSQL = glbSQL & "   and cdCategoriaEconomica <> ' '"
        glbSQL = glbSQL & "   and cdCategoriaEconomica not in(Select cdCategoriaEconomica from ICCategoriaEconomica"
        glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2) & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinaset, glbPlataforma) Then
            GoTo Erro_Atualizacao
        End If
        locRefEvento = ""
        Do While glbSnapShot.EOF = False
            ' Each pair is written as "EEEE-RRRR@". For example, event 12 with reference 3 gives
            ' "0012-0003@". The Mid calls below read positions 1 to 4 and 6 to 9, so these values
            ' must fit in four digits.
            locRefEvento = locRefEvento & Format6(glbSnapShot("cdEvento").Value, "0000", 0, 0) & "-" & Format6(glbSnapShot("cdReferencia").Value, "0000", 0, 0) & "@"
            glbSnapShot.MoveNext()
        Loop
        If locRefEvento <> "" Then
            locRefEvento = Mid(locRefEvento, 1, Len6(locRefEvento) - 1)
        End If
        ' The message shows the pairs as "0012/0003", joined with commas. The updates then clear
        ' cdCategoriaEconomica on exactly those event/reference pairs.
        If glbSnapShot.RecordCount > 0 Then
            locRefCodigos = Split6(locRefEvento, "@", -1, vbBinaryCompare)
            glbParametro1 = ""
            For locContador = 0 To UBound6(locRefCodigos, 1)
                glbParametro1 = glbParametro1 & Mid(locRefCodigos(locContador), 1, 4) & "/" & Mid(locRefCodigos(locContador), 6, 4) & ", "
            Next locContador
            supSMsgBoxEx("Categorias Econômicas e Referências(Cat./Ref.) não encontradas após a importação e serão zeradas na Verba Contábil (" + Mid(glbParametro1, 1, Len6(glbParametro1) - 2) + ")", 0, 1)
            '       zera o campo e manda o aviso.
            For locContador = 0 To UBound6(locRefCodigos, 1)
                glbSQL = "update ICEvento set cdCategoriaEconomica = ' '"
                glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
                glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
                glbSQL = glbSQL & "   and cdEvento  =" & Mid(locRefCodigos(locContador), 1, 4)
                glbSQL = glbSQL & "   and cdReferencia =" & Mid(locRefCodigos(locContador), 6, 4)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
                    GoTo Erro_Atualizacao
                End If
            Next locContador
        End If
        glbSnapShot.Close()

        ' Success path: buttons, form, cursor, panel and glfPodeFechar are restored, and the focus
        ' goes back to the exercise field.
        sbbButtonBar.ButtonEnabled("Limpa") = True
        sbbButtonBar.ButtonEnabled("Executa") = True
        supLimpaForm(Me)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        pnlAviso.Visible = False
        Call supSMsgBox("Fim da importação dos arquivos.", vbInformation)
        Call supVoltaCampo(msknrAnoExercicio)
        glfPodeFechar = True
        Exit Sub

Erro_Atualizacao:
        ' Undoes every write since supBeginTrans and turns the buttons back on, whatever
        ' supVerificaErro decides next.
        supRollback()
        sbbButtonBar.ButtonEnabled("Limpa") = True
        sbbButtonBar.ButtonEnabled("Executa") = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        glfPodeFechar = True

        ' A result of 1 retries the statement that failed. A result of 2 falls through to clear
        ' the form and hide the panel. Any other result exits, leaving the form as it is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(Me)
        pnlAviso.Visible = False

    End Sub

End Class
