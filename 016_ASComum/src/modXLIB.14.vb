' Startup and maintenance helpers shared by the application: database version and emptiness
' checks, a one-off cleanup of line breaks and tabs in product text, a report on changed supplier
' names, a small SQL builder kept in module state, month and date helpers, folder zipping, text
' for a view definition, and handling of a silent update run. Most database methods write their
' statement into the shared glbSQL and then open it through supCreateRecordset with the global
' connection values, so glbSQL holds the last statement run. Most methods catch exceptions and
' show them through supSMsgBox instead of passing them to the caller.
Imports System.IO
Imports System.IO.Compression
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports VisualBasic6_Support

Partial Public Module modXLIB

    ''' <summary>
    ''' Builds a multi-line warning that the version of the calling module does not match the
    ''' version of the named system, then shows it as an exclamation box. The current version comes
    ''' from clsVersaoSistema.SistemaFormatada. The expected and found versions are integers that
    ''' are turned into text and passed through the "@@@@.@@.@@" mask, which groups the characters
    ''' as four, two and two. The calling module name is always uppercased, while the system name is
    ''' left as passed on the "compatible version" line.
    ''' </summary>
    Private Sub submsgTrava(ByVal parChamada As String, ByVal parSistema As String, ByVal verCorreta As Integer, ByVal verEncontrada As Integer)

        Dim stb1 As New System.Text.StringBuilder
        stb1.Clear()

        stb1.AppendFormat("Atenção!{0}", vbCrLf).AppendLine()
        stb1.AppendFormat("A atual versão do {0} {1} não é compatível com a versão do {0} {2}.{3}", "GARMETIX", UCase(parChamada), UCase(parSistema), vbCrLf).AppendLine()
        stb1.AppendFormat("Versão atual do {0} {1}: {2}", "GARMETIX", UCase(parChamada), clsVersaoSistema.SistemaFormatada).AppendLine()
        stb1.AppendFormat("Versão compatível do {0} {1}: {2}", "GARMETIX", parSistema, Format6(Str6(verCorreta), "@@@@.@@.@@", 0, 0)).AppendLine()
        stb1.AppendFormat("Versão encontrada do {0} {1}: {2}", "GARMETIX", UCase(parSistema), Format6(Str6(verEncontrada), "@@@@.@@.@@", 0, 0)).AppendLine()

        supSMsgBox(stb1.ToString(), vbExclamation)

    End Sub

    ''' <summary>
    ''' Returns nrVersao from the first row of ZERADA. It returns 0 when the recordset cannot be
    ''' opened or the table has no rows, and callers such as funZerada read 0 as "no valid version".
    ''' </summary>
    Function funVersaoTabelaZerada() As Integer

        '---------------------------------------------------------
        ' Retorna => Versáo da base de dados
        '---------------------------------------------------------
        glbSQL = "SELECT * FROM ZERADA"
        Dim Rst1 As DAORecordset
        ' On failure the function returns at once, so Rst1 is only closed on the path where it was
        ' opened.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, Rst1) Then Return 0

        If Rst1.EOF Then
            funVersaoTabelaZerada = 0
        Else
            funVersaoTabelaZerada = Rst1("nrVersao").Value
        End If
        Rst1.Close()

    End Function

    ''' <summary>
    ''' Decides whether the database counts as prepared. It returns True when PARAMETROS has at
    ''' least one row. When PARAMETROS cannot be opened or is empty, it returns True only when
    ''' ZERADA holds a nonzero version equal to clsVersaoSistema.Sistema. For example, a ZERADA
    ''' version equal to Sistema gives True, while 0 or any other value gives False.
    ''' </summary>
    Function funZerada() As Boolean
        Dim pRetorno As Boolean          ' Retorno da funçäo
        Dim Rst1 As DAORecordset

        funZerada = True
        Try
            pRetorno = True
            '-----------------------------------------------------------------------------------
            ' Verifica se a base de dados esta zerada
            '-----------------------------------------------------------------------------------
            glbSQL = "SELECT * FROM PARAMETROS"
            ' The same version check runs on both branches: here when PARAMETROS cannot be opened,
            ' and below when it opens but has no rows.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, Rst1) Then
                Dim ver As Integer = funVersaoTabelaZerada() '  Verifica se a versáo da tabela zerada (colocada no dia a dia, 
                '                                                             nos patches) esta batendo com a versao do sistema
                If ver = 0 Then
                    pRetorno = False
                ElseIf ver = clsVersaoSistema.Sistema Then
                    pRetorno = True
                Else
                    pRetorno = False
                End If
            Else
                If Not Rst1.EOF Then
                    pRetorno = True
                Else
                    Dim ver As Integer = funVersaoTabelaZerada() '  Verifica se a versáo da tabela zerada (colocada no dia a dia, 
                    '                                                             nos patches) esta batendo com a versao do sistema
                    If ver = 0 Then
                        pRetorno = False
                    ElseIf ver = clsVersaoSistema.Sistema Then
                        pRetorno = True
                    Else
                        pRetorno = False
                    End If
                End If
                Rst1.Close()
            End If
            funZerada = pRetorno
        Catch e As Exception
            ' The message is only shown when the VB Err object carries a nonzero number.
            If Err.Number Then supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Finds suppliers whose current name differs from their most recent entry in
    ''' FornecedorAlteracaoRazaoSocial, asks the user, and writes a fixed-width text report to
    ''' Fornecedor.txt in the application folder, then opens it. The parFrm argument is not read.
    ''' </summary>
    Public Sub subConsisteNomeFornecedor(ByVal parFrm As VB6Form)
        Dim pRstNomeFornecedor As DAORecordset
        Dim pArquivoNomeFornecedor As String
        Dim pConteudo As String = ""
        Dim pArquivo As Short
        Dim pString As String = ""

        Try

            glbSQL = "select f.cdfornecedor, f.nmfornecedor, (select top 1 i.nmFornecedorNovo "
            glbSQL = glbSQL & "                               from FornecedorAlteracaoRazaoSocial i "
            glbSQL = glbSQL & "                               Where I.cdFornecedor = f.cdFornecedor "
            glbSQL = glbSQL & "                               order by i.nrSequencia desc) as nmFornecedorNovo "
            glbSQL = glbSQL & "from FORNECEDOR f "
            ' The latest alteration is the one with the highest nrSequencia. Suppliers with no
            ' alteration rows compare against NULL, which is not true in SQL, so they never
            ' appear.
            glbSQL = glbSQL & "where f.nmfornecedor <> (select top 1 i.nmFornecedorNovo "
            glbSQL = glbSQL & "                         from FornecedorAlteracaoRazaoSocial i "
            glbSQL = glbSQL & "                         Where I.cdFornecedor = f.cdFornecedor "
            glbSQL = glbSQL & "                         order by i.nrSequencia desc) "
            glbSQL = glbSQL & "order by f.cdFornecedor "

            ' Nothing is reported and nothing is closed when the query cannot be opened.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, pRstNomeFornecedor) Then Exit Sub

            If pRstNomeFornecedor.RecordCount > 0 Then
                If supFMsgBox("Atenção, foram encontradas  " & pRstNomeFornecedor.RecordCount & "  inconsistência(s) no nome do fornecedor." & vbCr & vbCr & "Podem haver mais registros com o mesmo problema, porém não foi possível listar todos no arquivo. Deseja visualizar o arquivo?", vbQuestion + vbYesNo, 0) = vbYes Then

                    pArquivo = 1
                    pArquivoNomeFornecedor = System.IO.Path.Combine(supCaminhoAplicacao(), "Fornecedor.txt")
                    ' The report opens under file number 1 in Output mode, so an existing
                    ' Fornecedor.txt is replaced. The same number is then used through pArquivo
                    ' for every write and for the close.
                    FileOpen6(1, pArquivoNomeFornecedor, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                    pConteudo = "Situação Encontrada:"
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = "Na inicialização do sistema, foi desenvolvido uma rotina para remover o caracter especial ""enter"" na razão social do fornecedor."
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = ""
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = "Esse caracter especial ocasionava uma quebra de linha na Razão Social do fornecedor, gerando algumas situações inconvenientes no produto."
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = ""
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = "Todos os fornecedores que possuiam esta situação de quebra de linha na razão social tiveram a razão social alterada pelo nome fantasia."
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = ""
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = "Abaixo segue lista dos fornecedores que se encaixam nesta situação."
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = ""
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = "É coerente que exista a conferência na razão social dos mesmos garantindo assim que todos estão com esta informação correta."
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = ""
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = ""
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = "========================================================================================================================================================================================="
                    FilePrintLine6(pArquivo, pConteudo)

                    ' The header lines up with the data rows. Two spaces, the six-letter code
                    ' title and two more spaces take 10 characters, which matches the 8-character
                    ' code plus 2 spaces below. The 19-character title plus 81 spaces then fills
                    ' the 100-character name column.
                    pConteudo = Space(2) & "Código" & Space(2) & "Nova Razão Social *" & Space(81) & "Razão Social Anterior **"

                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = "========================================================================================================================================================================================="
                    FilePrintLine6(pArquivo, pConteudo)

                    While Not pRstNomeFornecedor.EOF

                        ' The current name goes in the first name column, cut to 100 characters so
                        ' the next column always starts at the same place.
                        If Len6(pRstNomeFornecedor("nmFornecedor").Value) > 100 Then
                            pString = Mid(pRstNomeFornecedor("nmFornecedor").Value, 1, 100)
                        Else
                            pString = pRstNomeFornecedor("nmFornecedor").Value
                        End If
                        ' The code is right-aligned in 8 characters, so code "42" gets 6 leading
                        ' spaces. The name is padded to 100 characters, and the name from the
                        ' alteration table follows it.
                        pConteudo = Space(8 - Len6(pRstNomeFornecedor("cdFornecedor").Value)) & pRstNomeFornecedor("cdFornecedor").Value & Space(2) & pString & Space(100 - Len6(pString)) & pRstNomeFornecedor("nmFornecedorNovo").Value
                        FilePrintLine6(pArquivo, pConteudo)

                        pRstNomeFornecedor.MoveNext()

                    End While
                    pConteudo = "========================================================================================================================================================================================="
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = ""
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = "* Nova razão social decorrente do ajuste do caractere especial (quebra de linha);"
                    FilePrintLine6(pArquivo, pConteudo)
                    pConteudo = "** Razão social anterior a correção do caractere especial (quebra de linha)."
                    FilePrintLine6(pArquivo, pConteudo)
                    FileClose6(pArquivo)

                    ' The hourglass is only shown while supAbreArquivo opens the written file.
                    Screen6.MousePointer = MousePointerConstants.vbHourglass
                    supAbreArquivo(Nothing, pArquivoNomeFornecedor)
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                End If
            End If
            ' Reached whether or not the user chose to view the file, so the recordset is closed
            ' in both cases.
            pRstNomeFornecedor.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the command type in the shared sSQLTipoComando. For type 3 it also clears the SELECT,
    ''' FROM and WHERE parts so callers can fill them before calling RetornaSQL. Types 1 and 2 only
    ''' record the type.
    ''' </summary>
    Sub InicializaSQL(ByVal pTipo As Short)
        '-------------------------------------------------------------
        ' Propósito ....: Inicializa SQL
        ' Entradas .....: TipoComando 3 - Select
        '-------------------------------------------------------------
        Try
            sSQLTipoComando = pTipo
            Select Case pTipo
                Case 1
                Case 2
                Case 3
                    sSQLSelect = ""
                    sSQLFrom = ""
                    sSQLWhere = ""
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the three parts stored in module state, so InicializaSQL(3) and the filling of those
    ''' parts must come first. Each part is trimmed and followed by a space and a carriage return.
    ''' For example, "SELECT a", "FROM t" and an empty WHERE give "SELECT a " &amp; vbCr &amp; "FROM
    ''' t " &amp; vbCr. Any other command type returns an empty string.
    ''' </summary>
    Function RetornaSQL() As String
        '-------------------------------------------------------------
        ' Propósito ....: Cria comando SQL
        '-------------------------------------------------------------
        Try
            RetornaSQL = ""
            Select Case sSQLTipoComando
                Case 3
                    RetornaSQL = Trim(sSQLSelect) + " " & vbCr + Trim(sSQLFrom) + " " & vbCr + Trim(sSQLWhere)
                Case 2
                Case 1
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Runs the standard form setup in a fixed order: center, set help, make labels transparent,
    ''' then apply button permissions. An exception in one step skips the steps after it.
    ''' </summary>
    Public Sub subInicializaForm(ByVal pForm As Object)

        Try

            Call supCentralizaForm(pForm)
            Call funMudaHelp(pForm)
            Call supTornaLabelTransparente(pForm)
            Call supAtribuiPermissaoBotoes(pForm)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once, under a flag in PARAMETROSGERAIS, to replace line feed, carriage return and tab
    ''' characters with spaces in PRODUTO.dsMaterial and PRODUTO.daMaterial.
    ''' </summary>
    Public Sub subVerificaERemoveEnterETab()

        Dim rstFornecedor As DAORecordset
        Dim inVerificaEnterETab As Boolean
        Dim rstProduto As DAORecordset

        Try

            inVerificaEnterETab = False

            glbSQL = "SELECT dsValor "
            glbSQL = glbSQL & " From PARAMETROSGERAIS"
            glbSQL = glbSQL & " WHERE  dsChave = 'inVerificaEnterETab'"

            ' The recordset is named for suppliers but only reads the inVerificaEnterETab
            ' parameter.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, rstFornecedor) Then Exit Sub

            ' When the key is missing, it is inserted with 0 and the cleanup still runs this time.
            ' When the key exists, the cleanup runs only if the stored value is exactly "-1".
            If rstFornecedor.EOF Then
                glbSQL = " INSERT INTO PARAMETROSGERAIS (dsChave, dsValor) VALUES ('inVerificaEnterETab', 0)"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub
                inVerificaEnterETab = True
            Else
                inVerificaEnterETab = rstFornecedor("dsValor").Value = "-1"
            End If

            rstFornecedor.Close()

            If inVerificaEnterETab = True Then

                'Se for Sql excluir os caracteres enter e tab na razão social do fornecedor
                glbSQL = "SELECT name FROM SYSOBJECTS WHERE type = 'U' AND name = 'PRODUTO'"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, rstProduto) Then Exit Sub

                If Not rstProduto.EOF Then

                    ' Each character gets its own UPDATE, and the WHERE clause limits it to rows
                    ' that contain that character. Char(10), Char(13) and Char(9) are line feed,
                    ' carriage return and tab.
                    glbSQL = " UPDATE PRODUTO SET dsMaterial = Replace(SUBSTRING(dsMaterial, 1, DATALENGTH(dsMaterial)), Char(10), ' ')"
                    glbSQL = glbSQL & "  WHERE dsMaterial LIKE '%' + Char(10) + '%'"

                    If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub

                    glbSQL = " UPDATE PRODUTO SET dsMaterial = Replace(SUBSTRING(dsMaterial, 1, DATALENGTH(dsMaterial)), Char(13), ' ')"
                    glbSQL = glbSQL & "  WHERE dsMaterial LIKE '%' + Char(13) + '%'"

                    If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub

                    glbSQL = " UPDATE PRODUTO SET dsMaterial = Replace(SUBSTRING(dsMaterial, 1, DATALENGTH(dsMaterial)), Char(9), ' ')"
                    glbSQL = glbSQL & "  WHERE dsMaterial LIKE '%' + Char(9) + '%'"

                    If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub

                    ' daMaterial is cast to VARCHAR(100) before Replace, so the replaced value
                    ' holds at most 100 characters.
                    glbSQL = " UPDATE PRODUTO SET daMaterial = Replace(Cast(daMaterial AS VARCHAR(100)), Char(10), ' ')"
                    glbSQL = glbSQL & "  WHERE daMaterial LIKE '%' + Char(10) + '%'"

                    If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub

                    glbSQL = " UPDATE PRODUTO SET daMaterial = Replace(Cast(daMaterial AS VARCHAR(100)), Char(13), ' ')"
                    glbSQL = glbSQL & "  WHERE daMaterial LIKE '%' + Char(13) + '%'"

                    If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub

                    glbSQL = " UPDATE PRODUTO SET daMaterial = Replace(Cast(daMaterial AS VARCHAR(100)), Char(9), ' ')"
                    glbSQL = glbSQL & "  WHERE daMaterial LIKE '%' + Char(9) + '%'"

                    If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub
                End If

                ' Only reached when every update succeeded. Any failed update leaves through Exit
                ' Sub first.
                rstProduto.Close()

            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the four message lines with the target version, hides the cancel button and shows the
    ''' window. FinalizaConversao is the matching call that closes it.
    ''' </summary>
    Public Sub MontaProgresso(ByRef pProgresso As clsProgresso, ByVal pVersao As String)

        '----------------------------------------------------------------------------
        ' Mostra tela de progresso
        '----------------------------------------------------------------------------
        With pProgresso
            .Mensagem(1) = "Aguarde a atualização"
            .Mensagem(2) = "para a versão " + pVersao
            .Mensagem(3) = "Este processo pode demorar"
            .Mensagem(4) = "alguns minutos."
            .TipoImagem = enuImagemProgresso.ExpressoMP
            .BotaoCancela = False
            .MostraJanela()
        End With

    End Sub

    ''' <summary>
    ''' Rolls back any open transaction before hiding the window, so a conversion that stops partway
    ''' does not leave changes in progress. Because the parameter is ByRef, the caller's variable is
    ''' set to Nothing, and it cannot be used again afterward.
    ''' </summary>
    Public Sub FinalizaConversao(ByRef pProgresso As clsProgresso)

        '------------------------------------------------------------------------
        ' Finaliza conversao
        '------------------------------------------------------------------------
        If glbInTransacao Then
            supRollback()
        End If

        '-----------------------------------------------------------------------
        ' Esconde janela
        '-----------------------------------------------------------------------
        pProgresso.EscondeJanela()
        pProgresso = Nothing

    End Sub

    '-----------------------------------------------------------------------------'
    '----------------------------------- RETORNA MES POR EXTENSO -----------------'
    '-----------------------------------------------------------------------------'
    Public Function RetornaMesPorExtenso(ByVal pMes As Short) As String

        ' Months outside 1 to 12, including 0 and negative values, give an empty string.
        Select Case pMes
            Case 1 : RetornaMesPorExtenso = "Janeiro"
            Case 2 : RetornaMesPorExtenso = "Fevereiro"
            Case 3 : RetornaMesPorExtenso = "Março"
            Case 4 : RetornaMesPorExtenso = "Abril"
            Case 5 : RetornaMesPorExtenso = "Maio"
            Case 6 : RetornaMesPorExtenso = "Junho"
            Case 7 : RetornaMesPorExtenso = "Julho"
            Case 8 : RetornaMesPorExtenso = "Agosto"
            Case 9 : RetornaMesPorExtenso = "Setembro"
            Case 10 : RetornaMesPorExtenso = "Outubro"
            Case 11 : RetornaMesPorExtenso = "Novembro"
            Case 12 : RetornaMesPorExtenso = "Dezembro"
            Case Else : RetornaMesPorExtenso = ""
        End Select

    End Function

    '------------------------------------------------------------------------------------------------------------------------------'
    ' Funções retornam data inicial e final de um Mês
    '------------------------------------------------------------------------------------------------------------------------------'
    Public Function RetornaPrimeiroDiaMesPosterior(ByVal data As Date) As Date
        ' Builds a day-first "01/MM/yyyy" text and converts it with CDate, so the result depends
        ' on the current culture reading dates day first. For December, the month rolls to January
        ' of the next year.
        If data.Month = 12 Then
            RetornaPrimeiroDiaMesPosterior = CDate("01/01/" & (data.Year + 1).ToString())
        Else
            RetornaPrimeiroDiaMesPosterior = CDate("01/" & (data.Month + 1).ToString() & "/" & data.Year.ToString())
        End If
    End Function

    ''' <summary>
    ''' Takes the first day of the same month, moves one month ahead and steps back one day. For a
    ''' date in February of a leap year this gives the 1st, then March 1st, then February 29th. The
    ''' time of day is dropped.
    ''' </summary>
    Function RetornaUltimoDiaMes(ByVal data As Date) As Date
        ' The "/" in the format string is the current culture's date separator, and Date.Parse
        ' reads the text back with that same culture.
        Dim d As Date = Date.Parse("01" & data.ToString("/MM/yyyy"))
        d = d.AddMonths(1)
        Return d.AddDays(-1)
    End Function

    ''' <summary>
    ''' Setting Rows to 0 and back to its old count makes the grid redo its scroll bar. This happens
    ''' only when the grid can take focus.
    ''' </summary>
    Public Sub CorrigirBarraRolagemGridAposResize(ByVal G As SUControls.SUGrid)
        'Método criado para atualizar a barra de rolagem de um grid após um resize na visão ampliada
        If G.CanFocus Then
            Dim sdf As Integer = G.Rows
            G.Rows = 0
            G.Rows = sdf
        End If
    End Sub

    ''' <summary>
    ''' Zips the whole source folder into the destination path with ".zip" added. Nothing happens if
    ''' the source folder does not exist. Neither ByRef argument is changed.
    ''' </summary>
    Public Sub compactarPastaFormatoZip(ByRef pDiretorioOrigem As String, ByRef pDiretorioDestino As String)

        If Directory.Exists(pDiretorioOrigem) Then
            Dim arquivoFinal As String = pDiretorioDestino & ".zip"
            Dim existeArquivo As Boolean = File.Exists(arquivoFinal)

            ' An existing archive is deleted first, because ZipFile.CreateFromDirectory raises an
            ' IOException when the target file already exists.
            If existeArquivo Then
                Try
                    File.Delete(arquivoFinal)
                Catch Exc As Exception
                    ' Runs when the delete fails, for example because the file is open in another
                    ' program.
                    LancaMsgInterrupcao("O aquivo " & arquivoFinal & " esta aberto. Não é possível prosseguir com a geração enquanto o arquivo não estiver fechado.", Nothing)
                End Try
            End If

            ZipFile.CreateFromDirectory(pDiretorioOrigem, arquivoFinal)
        End If

    End Sub

    ''' <summary>
    ''' Returns the text of a CREATE VIEW statement for Localizacao_PATRIMONIO. Each column is named
    ''' as database.dbo.table.column, using the database name given, so the view can read tables in
    ''' another database. It returns an empty string if building the text fails.
    ''' </summary>
    Public Function funRetornaSQLCriacaoView_Localizacao_Patrimonio(ByVal parNomeDatabase As String) As String

        Dim vrg As String = ""

        Try

            funRetornaSQLCriacaoView_Localizacao_Patrimonio = ""

            vrg = "CREATE VIEW Localizacao_PATRIMONIO AS"
            vrg = vrg & " SELECT " & parNomeDatabase & ".dbo.Localizacao.cdLocalReduzido"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.cdLocalizacao"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.dsLocalizacao"
            ' The responsible person is taken from the LocalizacaoXResponsavel row with the latest
            ' DtInicial. The code falls back to 0 when there is no such row, and the name falls
            ' back to an empty string when no RESPONSAVEL matches.
            vrg = vrg & " , COALESCE((SELECT " & parNomeDatabase & ".dbo.RESPONSAVEL.NmResponsavel"
            vrg = vrg & "               FROM " & parNomeDatabase & ".dbo.RESPONSAVEL"
            vrg = vrg & "              WHERE " & parNomeDatabase & ".dbo.Responsavel.CdResponsavel = COALESCE((SELECT TOP 1 " & parNomeDatabase & ".dbo.LocalizacaoXResponsavel.CdResponsavel"
            vrg = vrg & "                                                                                        From " & parNomeDatabase & ".dbo.LocalizacaoXResponsavel"
            vrg = vrg & "                                                                                       Where " & parNomeDatabase & ".dbo.LocalizacaoXResponsavel.cdLocalReduzido = " & parNomeDatabase & ".dbo.Localizacao.cdLocalReduzido"
            vrg = vrg & "                                                                                       ORDER BY " & parNomeDatabase & ".dbo.LocalizacaoXResponsavel.DtInicial DESC), 0) ) , '') AS DsResponsavel"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.nrNivel"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.inNatureza"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.sgLocalizacao"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.inInativa"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.inDisponibilizaLocalizacaoEDcetil"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.dtAnoExercicio"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.cdOrgaoReduzido"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.inLocalRespManutPatrimonio"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.inInclusao"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.inBaixa"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.inReavaliacao"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.cdUnidadeGestora"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.dtVigencia"
            vrg = vrg & " ," & parNomeDatabase & ".dbo.Localizacao.IdSituacao"
            vrg = vrg & " From " & parNomeDatabase & ".dbo.Localizacao"
            ' Only locations with dtAnoExercicio equal to 0 enter the view.
            vrg = vrg & " Where " & parNomeDatabase & ".dbo.Localizacao.dtAnoExercicio = 0"

            funRetornaSQLCriacaoView_Localizacao_Patrimonio = vrg

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

    ''' <summary>
    ''' Builds the message shown when two integrated modules report different version numbers for
    ''' their shared accounting data. The first argument names the module that cannot be opened.
    ''' </summary>
    Public Function RetornaMensagemDivergenciaIntegracao(pProdutoOrigem As String, pProdutoDestito As String) As String

        Dim strGARMETIX As String = "GARMETIX"

        RetornaMensagemDivergenciaIntegracao = String.Format("Não é possível acessar o {0} {1}.", strGARMETIX, pProdutoOrigem) & vbCr & _
               String.Format("Foi identificado que o número de versão relacionado à movimentação contábil entre os produtos {0} {1} e {2} {3} estão diferentes.", strGARMETIX, pProdutoDestito, strGARMETIX, pProdutoOrigem) & vbCr & vbCr & _
               "Peça ao administrador dos sistemas verificar as configurações de acesso ao sistema e a data das bases de dados que estão sendo utilizadas."


    End Function


    Function RetornaPrimeiroUsuarioDisponivel() As Short
        ' Returns the cdUsuario of one user whose nrDiasExpiracao is zero or more. With TOP 1 and
        ' no ORDER BY, the database chooses which matching user is returned.
        Return supValorSQL("SELECT TOP 1 cdUsuario FROM Usuario WHERE nrDiasExpiracao >= 0", 512, glbDataBaseODBC, "cdUsuario", 1)
    End Function

    Private Function RetornaSeAtualizacaoSilenciosa() As Boolean

        ' GetCommandLineArgs also lists the program path as its first item. The match ignores
        ' letter case but needs the whole argument to equal "/ATUALIZA".
        Dim args As String() = Environment.GetCommandLineArgs()
        Return args.Any(Function(x) UCase(x) = "/ATUALIZA")

    End Function

    ''' <summary>
    ''' Only acts when started with /ATUALIZA. It unloads the main form, reports success, and then
    ''' ends the run through LancaSilentAbort.
    ''' </summary>
    Public Sub FinalizaAtualizacaoSilenciosa(ByVal mdi As SUControls.ISUForm)

        If RetornaSeAtualizacaoSilenciosa() Then
            Unload6(mdi)
            supSMsgBox("Atualização silenciosa concluída com sucesso.", vbInformation)
            LancaSilentAbort(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Runs the application's own shutdown first, then ends the run through LancaSilentAbort.
    ''' </summary>
    Public Sub EncerraSistema()

        supEncerraAplicacao()
        LancaSilentAbort(Nothing)

    End Sub

    ''' <summary>
    ''' Looks up the numeric code for a state abbreviation. Single quotes are doubled so the value
    ''' stays inside the SQL string literal. It returns 0 when no row matches.
    ''' </summary>
    Public Function funRetornacdUF(ByVal sgUF As String) As Short
        ' The Using block disposes the query on both exits, the early return with a found code and
        ' the fall-through to 0.
        Using SQL As New clsQuery("", Nothing)
            SQL.Append("SELECT cdUF FROM UNIDADEFEDERACAO WHERE sgUF = '{0}'", Replace(sgUF, "'", "''"))
            SQL.Open("", -1)
            If SQL.HasRecords Then
                Return SQL("cdUF").AsShort
            End If
        End Using
        Return 0
    End Function

End Module
