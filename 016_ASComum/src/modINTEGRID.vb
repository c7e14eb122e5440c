' Guards against deleting cadastral records that other data still uses: each public function looks
' up the tables that may refer to a code and answers whether the record can be removed. Queries
' run against the main database and, depending on the integration flags and parameters, against
' the LC, PP and AF databases through supCreateRecordset. Every function builds its SQL in the
' shared glbSQL variable, so no caller may expect glbSQL to keep a value across a check. Most
' Short functions answer -1 for "nothing refers to it" and 0 otherwise. The Boolean ones answer
' True for "can delete" and start at False, so an open failure or a caught error leaves the
' deletion blocked.
Imports System.Globalization
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Errors are handled in two styles, On Error labels and Try/Catch. In both, the error is shown
''' with supSMsgBox and swallowed, so callers only ever see the return value.
''' </summary>
Public Module modINTEGRID

    ''' <summary>
    ''' These are movement type codes that funPPAFXRefFornecedor leaves out of its MOVTOVEICULO
    ''' check. A row with CDTPMOVTO 12 or 13 does not stop a supplier from being deleted, while a
    ''' row with 11 or 14 does.
    ''' </summary>
    Public Const TRANSITO_SAIDA As Short = 12
    Public Const TRANSITO_RETORNO As Short = 13

    ''' <summary>
    ''' Normalizes a numeric code before it is joined into SQL. NumberStyles.Integer accepts
    ''' surrounding spaces and a leading sign, so " 035" becomes "35". A value that is not an
    ''' integer within Long range raises FormatException or OverflowException, which goes to the
    ''' caller's active On Error handler.
    ''' </summary>
    Private Function funCodigoNumerico(parValor As String) As String
        ' Invariant culture on both parse and format keeps culture-specific signs out of the
        ' digits written into the statement.
        Return Long.Parse(parValor, NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Returns -1 when the LC integration is off or when Prefeitura has no row for this country,
    ''' state and municipality. Returns 0 when a row exists or the lookup fails. Handler L1 covers
    ''' only the flag check, and L0 covers the query.
    ''' </summary>
    Public Function funLCXRefMunicipio(parCdPais As Integer, parCdUF As String, parcdMunicipio As String) As Short
        'Verificação da amarração por Cod. de Municipio
        Dim objrstLC As DAORecordset
        On Error GoTo L1
        'Se as parametrizações da Integração não foram feitas não verificar a integração CMAF X LC
        If Not glbinIntegradoLC Then
            ' With the integration off, the answer is the same as for an empty lookup, so nothing
            ' on the LC side blocks the deletion.
            funLCXRefMunicipio = -1
            Exit Function
        End If
        funLCXRefMunicipio = 0 'Não existe referencia

        ' From here on, failures in funCodigoNumerico or in the query show the Prefeitura message
        ' instead of the generic one.
        On Error GoTo L0


        glbSQL = "SELECT * FROM Prefeitura WHERE cdPais = " & parCdPais
        ' The state and municipality codes arrive as strings and are normalized first: "035"
        ' becomes 35, so only a possibly signed integer reaches the statement.
        glbSQL = glbSQL & " AND cdUF = " & funCodigoNumerico(parCdUF)
        glbSQL = glbSQL & " AND cdMunicipio = " & funCodigoNumerico(parcdMunicipio)

        ' If the recordset cannot be opened, execution falls through with the result still 0, the
        ' same answer as a found reference.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseLC, glbDataBaseODBCLC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataformaLC, objrstLC) Then
        Else

            ' Only an empty result changes the answer to -1.
            If objrstLC.EOF Then
                funLCXRefMunicipio = -1
            End If

            objrstLC.Close()
        End If

        ' Resume Next lets this closing call run even when the recordset was already closed above
        ' or was never opened.
        On Error Resume Next
        objrstLC.Close()
        Exit Function

L0:


        ' Err still holds the failure here, so the translated text describes it. The result stays
        ' at the value set before the error, normally 0.
        supSMsgBox("Aconteceu o seguinte erro na tentativa de ler a tabela Prefeitura:" & Chr(13) & Err.Number & "-" & supRetornaErroTraduzido(Err, False), vbExclamation)
        Exit Function
L1:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Performs the same Prefeitura lookup narrowed to the country alone: -1 when no row exists, 0
    ''' when a row exists or the table cannot be read. This function does not consult
    ''' glbinIntegradoLC, so it always queries the LC database.
    ''' </summary>
    Public Function funLCXrefPais(parCdPais As Integer) As Short
        'Verificação da amarração por Cod. de Pais
        Dim objrstLC As DAORecordset
        On Error GoTo L1

        ' 0 is the answer kept when the lookup cannot be completed.
        funLCXrefPais = 0

        On Error GoTo L0


        glbSQL = "SELECT * FROM Prefeitura WHERE cdPais = " & parCdPais

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseLC, glbDataBaseODBCLC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataformaLC, objrstLC) Then
        Else

            If objrstLC.EOF Then
                funLCXrefPais = -1
            End If

            objrstLC.Close()
        End If

        On Error Resume Next
        objrstLC.Close()
        Exit Function

L0:


        supSMsgBox("Aconteceu o seguinte erro na tentativa de ler a tabela Prefeitura:" & Chr(13) & Err.Number & "-" & supRetornaErroTraduzido(Err, False), vbExclamation)
        Exit Function
L1:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' True means the material can be deleted, either because the LC integration is off or because
    ''' no TABELA_PRECO_ITEM row uses the product. When rows exist, the price tables are listed in
    ''' frmMsgBoxGrid and the function exits with its default False, which is also the result after
    ''' an error.
    ''' </summary>
    Public Function funLCXrefProdutoTabelaPreco(parcdMaterial As Integer) As Boolean
        'Verificação se este Produto está amarrado com alguma Tabela de Preço
        On Error GoTo L0
        'Se as parametrizações da Integração não foram feitas não verificar a integração LIM X LC
        If Not glbinIntegradoLC Then
            Return True 'Não existe referencia
        End If

        ' clsContainer receives the query result and is handed unchanged to the grid form.
        Dim Container As New clsContainer


        ' The quoted aliases become the column headers the user sees. DISTINCT keeps one line per
        ' price table even when the material sits in several of its items.
        glbSQL = "         SELECT DISTINCT TP.CD_TABELA AS 'Tabela de Preço',"
        glbSQL = glbSQL & "       TP.DT_INICIO_VIGENCIA AS 'Início da Vigência',"
        glbSQL = glbSQL & "       TP.DT_FINAL_VIGENCIA AS 'Final da Vigência',"
        glbSQL = glbSQL & "       TP.DS_TABELA AS 'Descrição'"
        glbSQL = glbSQL & "  FROM TABELA_PRECO_ITEM T"
        glbSQL = glbSQL & " INNER JOIN TABELA_PRECO TP"
        glbSQL = glbSQL & "    ON T.FK_TABELA_PRECO = TP.PKID"
        ' parcdMaterial is an Integer, so it is joined as a plain number.
        glbSQL = glbSQL & " WHERE CD_PRODUTO = " & parcdMaterial


        Container.LoadFromSQL(glbSQL, glbDataBaseODBCLC, 0, False)

        ' Any row at all means the material is still priced somewhere and must not be deleted.
        If Not (Container.EOF) Then

            frmMsgBoxGrid.ShowForm(String.Format("Não será possível excluir o material pois está relacionado às seguintes Tabelas de Preço do {0}.", "GARMETIX LC") & vbCrLf & "Para exclui-lo é necessário excluir o material do item da Tabela de Preço.", "Lista de Tabelas", Container, False, False, True, False, False, Nothing, False)

            Container = Nothing

            ' Leaving here without assigning the result keeps it False, which blocks the deletion.
            Exit Function

        End If

        ' Reached only when the price-table query returned no rows.
        funLCXrefProdutoTabelaPreco = True

        Container = Nothing

        Exit Function

L0:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Performs the state-level version of the municipality lookup, with the same -1/0 meaning, the
    ''' same integration flag check and the same handler layout. parCdUF is normalized by
    ''' funCodigoNumerico before it reaches the SQL.
    ''' </summary>
    Public Function funLCXRefUF(parCdPais As Integer, parCdUF As String) As Short
        'Verificar a amarração por CodDoPais+CodDaUF
        Dim objrstLC As DAORecordset
        On Error GoTo L1
        'Se as parametrizações da Integração não foram feitas não verificar a integração CMAF X LC
        If Not glbinIntegradoLC Then
            funLCXRefUF = -1
            Exit Function
        End If
        ' Below the flag check, 0 is kept unless the Prefeitura lookup comes back empty.
        funLCXRefUF = 0 'Não existe referencia

        On Error GoTo L0


        glbSQL = "SELECT * FROM Prefeitura WHERE cdPais = " & parCdPais
        glbSQL = glbSQL & " AND cdUF = " & funCodigoNumerico(parCdUF)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseLC, glbDataBaseODBCLC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataformaLC, objrstLC) Then
        Else

            If objrstLC.EOF Then
                funLCXRefUF = -1
            End If

            objrstLC.Close()
        End If

        On Error Resume Next
        objrstLC.Close()
        Exit Function

L0:


        supSMsgBox("Aconteceu o seguinte erro na tentativa de ler a tabela Prefeitura:" & Chr(13) & Err.Number & "-" & supRetornaErroTraduzido(Err, False), vbExclamation)
        Exit Function
L1:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' -1 means the supplier can be deleted. 0 means a reference was found or a check could not be
    ''' completed. The PP tables are searched only when glbInIntegradoPP is set. The AF tables are
    ''' searched whenever the CMAF parameter table points to an AF folder, whatever the PP flag
    ''' says.
    ''' </summary>
    Public Function funPPAFXRefFornecedor(parcdFornecedor As Integer) As Short
        'Verificar se o fornecedor está amarrado no módulo patrimonio ou almoxarifado

        Dim fileConexao As String
        Dim strrst As DAORecordset, objRSTParametriz As DAORecordset
        ' L2 guards only the first assignments. From the next On Error on, failures go to L1,
        ' which reports them and closes what may be open.
        On Error GoTo L2

        fileConexao = ""
        ' 0 is kept by every exit that does not set -1 explicitly.
        funPPAFXRefFornecedor = 0

        On Error GoTo L1
        If glbInIntegradoPP Then
            'Verificar se o Fornecedor já está sendo usado como Fornecedor de Itens
            glbSQL = "SELECT * FROM Item WHERE cdFornecedor = " & parcdFornecedor
            ' Failing to open a recordset is treated like finding a reference: the jump to L0
            ' keeps the result at 0.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePP, glbDataBaseODBCPP, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataformaPP, strrst) Then GoTo L0
            ' Any row in Item, ItemComodato or ItemAlugado for this supplier ends the search.
            If strrst.RecordCount > 0 Then
                strrst.Close()
                GoTo L0
            End If
            strrst.Close()

            'Verificar se o Fornecedor está sendo usado como Fornecedor de esd. Comodatado
            glbSQL = "SELECT * FROM ItemComodato WHERE cdFornecedor = " & parcdFornecedor
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePP, glbDataBaseODBCPP, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataformaPP, strrst) Then GoTo L0
            If strrst.RecordCount > 0 Then
                strrst.Close()
                GoTo L0
            End If
            strrst.Close()

            'Verificar se o Fornecedor está sendo usado como Fornecedor de esd. Alugado ou de terceiros
            glbSQL = "SELECT * FROM ItemAlugado WHERE cdFornecedor = " & parcdFornecedor
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePP, glbDataBaseODBCPP, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataformaPP, strrst) Then GoTo L0
            If strrst.RecordCount > 0 Then
                strrst.Close()
                GoTo L0
            End If
            strrst.Close()
        End If

        '****************************************************************************
        '*  Verificar no ALMOXARIFADO
        '****************************************************************************

        fileConexao = ""
        ' glbSQL holds a table name here, which is opened whole in RS_ABRIR_TABELA mode. Only its
        ' first row is examined.
        glbSQL = "ParametrosIntegracaoCMAF"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, objRSTParametriz) Then
        Else

            If Not objRSTParametriz.EOF Then
                ' Only idIntegracao 2 yields a folder: dsCaminho in the desktop environment,
                ' otherwise the application's own path. Any other value, an empty table or a
                ' failed open leaves no folder to use.
                If objRSTParametriz("idIntegracao").Value = 2 Then ' Apenas Financeiro
                    fileConexao = If(supAmbienteDesktop(), objRSTParametriz("dsCaminho").Value, supCaminhoAplicacao())
                End If
            End If
            objRSTParametriz.Close()
            ' With no AF folder configured there is nothing more to search, so the supplier is
            ' reported as deletable after only the PP tables were checked.
            If Trim(fileConexao) = "" Then
                funPPAFXRefFornecedor = -1
                Exit Function
            End If

            ' AFCETIL.INI is taken from that folder, and a backslash is added only when the path
            ' lacks one, so "dir" and "dir\" both give "dir\AFCETIL.INI". If the connection cannot
            ' be opened, the function exits with 0 without running the L0 closing steps.
            If Not supAbreBancoDadosODBC(fileConexao & If(Right(fileConexao, 1) = "\", "", "\") & "AFCETIL.INI", "ODBC32", glbDataBaseODBCAF) Then
                Exit Function
            End If
            ' Clears any error state left by the connection attempt before the AF queries run
            ' under L1.
            Err.Number = 0

            On Error GoTo L1

            'Verificar no ALMOXARIFADO
            '****************************************************************************
            '*  Para o fornecedor ser excluído ele não pode estar referenciado nas
            '*  tabelas  ItemDEMaterial e MovtoMaterial do Almoxarifado
            '****************************************************************************

            glbSQL = "SELECT TOP 1 CDFORNECEDOR FROM ITEMDEMATERIAL"
            glbSQL = glbSQL & " WHERE CDFORNECEDOR=" & parcdFornecedor

            ' TOP 1 is enough because only whether a row exists matters. In the AF part an open
            ' failure exits at once with 0.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseAF, glbDataBaseODBCAF, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, strrst) Then Exit Function

            If Not strrst.EOF Then
                strrst.Close()
                GoTo L0
            End If

            strrst.Close()

            glbSQL = "SELECT TOP 1 CDFORNECEDOR FROM MOVTOMATERIAL"
            glbSQL = glbSQL & " WHERE CDFORNECEDOR=" & parcdFornecedor

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseAF, glbDataBaseODBCAF, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, strrst) Then Exit Function

            If Not strrst.EOF Then
                strrst.Close()
                GoTo L0
            End If

            strrst.Close()
            'Verificar no MANUT AUTOMOTIVA
            glbSQL = "SELECT TOP 1 cdFornecedorMotorista FROM MOVTOVEICULO"
            ' The parentheses keep the OR on movement types together before the AND on the
            ' supplier. Rows with CDTPMOVTO 12 or 13 are excluded, so a supplier seen only in
            ' those movements does not block deletion.
            glbSQL = glbSQL & " WHERE (CDTPMOVTO <" & TRANSITO_SAIDA
            glbSQL = glbSQL & " OR CDTPMOVTO >" & TRANSITO_RETORNO & ")"
            glbSQL = glbSQL & " AND cdFornecedorMotorista = " & parcdFornecedor

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseAF, glbDataBaseODBCAF, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, strrst) Then Exit Function

            If Not strrst.EOF Then
                strrst.Close()
                GoTo L0
            End If

            strrst.Close()
            'Verificar no Manut de Máq Equip
            glbSQL = "SELECT TOP 1 cdFornecedor FROM OSMANUTENCAOITEM"
            glbSQL = glbSQL & " WHERE cdFornecedor = " & parcdFornecedor

            ' This is the last AF check, on maintenance order items. A match here still goes
            ' through L0 with 0.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseAF, glbDataBaseODBCAF, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, strrst) Then Exit Function

            If Not strrst.EOF Then
                strrst.Close()
                GoTo L0
            End If

            strrst.Close()
            ' Reached only when every AF query returned no rows.
            funPPAFXRefFornecedor = -1  'pode ser excluído
        End If

' L0 is both the "reference found" jump target and the fall-through after success, so it must not
' touch the result. It closes both recordsets and the AF database under Resume Next, because any
' of them may already be closed or never opened.
L0:
        On Error Resume Next
        strrst.Close()
        objRSTParametriz.Close()
        glbDataBaseAF.Close()
        Exit Function
L1:
        ' The message names the PP and AF modules because an error here may come from either
        ' database. The result stays 0.
        supSMsgBox(String.Format("Aconteceu o seguinte erro na tentativa de ler os dados do Fornecedor no {0}/{1}:", "GARMETIX PP", "GARMETIX AF") & Chr(13) & Err.Number & "-" & supRetornaErroTraduzido(Err, False), vbExclamation)
        On Error Resume Next
        strrst.Close()
        objRSTParametriz.Close()
        glbDataBaseAF.Close()
        Exit Function
L2:
        ' Reached only for errors raised before L1 is installed.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Returns -1 when no Item, ItemComodato or ItemAlugado row in PP uses the classification, or
    ''' when PP integration is off. Returns 0 when the classification is used, when a recordset
    ''' cannot be opened, or after an error. A non-numeric parClassificacao makes funCodigoNumerico
    ''' fail, which goes to L1.
    ''' </summary>
    Public Function funPPXRefClassificacao(parClassificacao As String) As Short
        'Verificar se a classificação pode ser excluída
        'A Classificação só pode ser excluída se não existir nenhum bem associado à ela -31/03/2004

        Dim strrstPP As DAORecordset
        On Error GoTo L2
        funPPXRefClassificacao = 0

        On Error GoTo L1

        If glbInIntegradoPP Then
            'Verificar se esta classificação está sendo usada em itens de Bens permanentes
            glbSQL = "SELECT * FROM Item WHERE cdClassificacao = " & funCodigoNumerico(parClassificacao)
            ' An open failure jumps to L0 with the result still 0.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePP, glbDataBaseODBCPP, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataformaPP, strrstPP) Then GoTo L0
            If strrstPP.RecordCount > 0 Then
                strrstPP.Close()
                GoTo L0
            End If
            strrstPP.Close()

            'Verificar se esta classificação está sendo usada em itens Comodatados
            glbSQL = "SELECT * FROM ItemComodato WHERE cdClassificacao = " & funCodigoNumerico(parClassificacao)

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePP, glbDataBaseODBCPP, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataformaPP, strrstPP) Then GoTo L0

            If strrstPP.RecordCount > 0 Then
                strrstPP.Close()
                GoTo L0
            End If

            strrstPP.Close()

            'Verificar se esta classificação está sendo usada em itens Alugados ou de terceiros
            glbSQL = "SELECT * FROM ItemAlugado WHERE cdClassificacao = " & funCodigoNumerico(parClassificacao)

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePP, glbDataBaseODBCPP, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataformaPP, strrstPP) Then GoTo L0

            If strrstPP.RecordCount > 0 Then
                strrstPP.Close()
                GoTo L0
            End If

            strrstPP.Close()
        End If

        ' Reached by falling out of the If, including when glbInIntegradoPP is False and nothing
        ' was checked.
        funPPXRefClassificacao = -1  'pode ser excluído

' L0 is shared by the success path and every "in use" jump, and only closes the recordset.
L0:
        On Error Resume Next
        strrstPP.Close()

        Exit Function

L1:
        supSMsgBox(String.Format("Aconteceu o seguinte erro na tentativa de ler os dados do Fornecedor no {0}/{1}:", "GARMETIX PP", "GARMETIX AF") & Chr(13) & Err.Number & "-" & supRetornaErroTraduzido(Err, False), vbExclamation)

        On Error Resume Next
        strrstPP.Close()

        Exit Function

L2:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    '******************************************************************************
    '*  Função:
    '*      Verifica se o BEM pode ser excluído.
    '*      Esta rotina verifica se o bem está referenciado na tabela ItemPedido.
    '*  Parâmetros:
    '*      parBem - codigo do bem dentro da TabelaSUPRI
    '*  Retorno:
    '*      TRUE=pode excluir
    '*      FALSE=não pode excluir
    '******************************************************************************
    Function funXRefBens(parBem As Integer) As Boolean
        Dim Rst As DAORecordset
        ' Starting at False means an open failure or an exception leaves the item blocked from
        ' deletion.
        funXRefBens = False
        Try
            glbSQL = "SELECT TOP 1 * FROM ItemPedido WHERE cdMaterial = "
            glbSQL = glbSQL & VB6Methods.Str6(parBem)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            ' With TOP 1 the count is either 0 or 1, so this is a pure existence test.
            If Rst.RecordCount = 0 Then
                funXRefBens = True
            Else
                funXRefBens = False
            End If

            Rst.Close()
        Catch ex As Exception
            ' Inside a Catch the Err object reflects the caught exception, so the translated
            ' message matches it. The result stays False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' True only when CategoriaFornecedor has no row for the category code. False on any row, an
    ''' open failure or an error.
    ''' </summary>
    Function funXRefCategoria(parCategoria As Short) As Boolean
        'Verificar se o Tipo de Categoria pode ser excluído
        Dim Rst As DAORecordset
        funXRefCategoria = False

        Try
            glbSQL = "SELECT * FROM CategoriaFornecedor WHERE cdCategoria = " & parCategoria

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefCategoria = True
            Else
                funXRefCategoria = False
            End If

            Rst.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' True only when neither PosicaoLogradouro nor Fornecedor refers to the street, matched on the
    ''' full key of country, state, municipality and street code. A hit in the first table jumps to
    ''' L1 and skips the supplier query.
    ''' </summary>
    Function funXRefLogradouro(parPais As Short, parUF As Short, parMunicipio As Integer, parLogradouro As Short) As Boolean
        'Verificar se o Logradouro pode ser excluído
        Dim Rst As DAORecordset
        funXRefLogradouro = False


        Try
            glbSQL = "SELECT * FROM PosicaoLogradouro WHERE cdPais = " & parPais & " and cdUF = " & parUF
            glbSQL = glbSQL & " and cdMunicipio = " & parMunicipio
            glbSQL = glbSQL & " and cdLogradouro = " & parLogradouro

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefLogradouro = True
            Else
                funXRefLogradouro = False
                ' L1 lies inside the same Try block, so this jump is allowed and still reaches the
                ' Close.
                GoTo L1
            End If

            glbSQL = "SELECT * FROM Fornecedor WHERE cdPais = " & parPais & " and cdUF = " & parUF
            glbSQL = glbSQL & " and cdMunicipio = " & parMunicipio
            glbSQL = glbSQL & " and cdLogradouro = " & parLogradouro

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            ' The answer from the first query is overwritten here, so the supplier lookup decides
            ' the final result.
            If Rst.RecordCount = 0 Then
                funXRefLogradouro = True
            Else
                funXRefLogradouro = False
            End If

L1:
            Rst.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' True when no ItemPedido row uses the material code. The query is the same one funXRefBens
    ''' runs.
    ''' </summary>
    Function funXRefMaterial(parMaterial As Integer) As Boolean
        'Verificar se o Material pode ser excluído
        Dim Rst As DAORecordset
        funXRefMaterial = False

        Try
            glbSQL = "SELECT TOP 1 * FROM ItemPedido WHERE cdMaterial = " & VB6Methods.Str6(parMaterial)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefMaterial = True
            Else
                funXRefMaterial = False
            End If

            Rst.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' True only when no Movimento row carries this reason code.
    ''' </summary>
    Function funXRefMotivo(parMotivo As Short) As Boolean
        'Verificar se o Motivo pode ser excluído
        Dim Rst As DAORecordset
        funXRefMotivo = False

        Try
            glbSQL = "SELECT * FROM Movimento WHERE cdMotivo = " & parMotivo

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefMotivo = True
            Else
                funXRefMotivo = False
            End If

            Rst.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Checks Logradouro, then Bairro, then the system parameters, then Fornecedor, and stops at
    ''' the first one that ties up the municipality. The result is True only when all four pass.
    ''' </summary>
    Function funXRefMunicipio(parPais As Short, parUF As Short, parMunicipio As Integer) As Boolean
        'Verifica se o Municipio não está sendo usado no sistema
        Dim Rst As DAORecordset
        funXRefMunicipio = False

        Try
            ' The codes are numeric types, so they are joined into the SQL without quotes.
            glbSQL = "SELECT * FROM Logradouro WHERE cdPais = " & parPais & " AND cdUF = " & parUF
            glbSQL = glbSQL & " AND cdMunicipio = " & parMunicipio

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefMunicipio = True
            Else
                funXRefMunicipio = False
                GoTo L1
            End If

            glbSQL = "select * from Bairro where cdPais = " & parPais & " and cdUF = " & parUF
            glbSQL = glbSQL & " and cdMunicipio = " & parMunicipio

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefMunicipio = True
            Else
                funXRefMunicipio = False
                GoTo L1
            End If

            ' Se ainda existe o país e a UF não excluir o catalogo de rua
            ' Presume-se que se o país/estado existirem, os municipios também existem

            If funLeParametro("cdPais") = CStr(parPais) And funLeParametro("cdUF") = CStr(parUF) And funLeParametro("cdMunicipio") = CStr(parMunicipio) Then
                ' Runs when the parameters cdPais, cdUF and cdMunicipio all equal the given codes
                ' as text; for example, parameters 1, 35 and 100 against a call with (1, 35, 100).
                ' The municipality set in the parameters is therefore always reported as not
                ' deletable. And does not short-circuit, so all three parameters are read.
                funXRefMunicipio = False
                GoTo L1
            Else
                ' This True is provisional; the Fornecedor query below decides the final answer.
                funXRefMunicipio = True
            End If

            glbSQL = "select * from Fornecedor where cdPais = " & parPais & " and cdUF = " & parUF
            glbSQL = glbSQL & " and cdMunicipio = " & parMunicipio

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            ' Any supplier located in the municipality blocks the deletion.
            If Rst.RecordCount = 0 Then
                funXRefMunicipio = True
            Else
                funXRefMunicipio = False
                GoTo L1
            End If
L1:


            Rst.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the obra code in ItemPedido.cdMaterial, the same column the material check uses.
    ''' True when no row matches.
    ''' </summary>
    Function funXRefObras(parObra As Integer) As Boolean
        'Verificar se a Obra pode ser excluída
        Dim Rst As DAORecordset
        funXRefObras = False

        Try
            glbSQL = "SELECT TOP 1 * FROM ItemPedido WHERE cdMaterial = " & VB6Methods.Str6(parObra)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefObras = True
            Else
                funXRefObras = False
            End If

            Rst.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Blocks deletion while any UnidadeFederacao belongs to the country, while the country is the
    ''' one set in parameter cdPais, or while a Fornecedor uses it. The checks run in that order and
    ''' stop at the first match.
    ''' </summary>
    Function funXRefPais(parPais As Short) As Boolean
        'Verificar se o País pode ser excluído
        Dim Rst As DAORecordset
        funXRefPais = False

        Try
            glbSQL = "select * from UnidadeFederacao where cdPais = " & parPais

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefPais = True
            Else
                funXRefPais = False
                GoTo L1
            End If


            ' Se ainda existe o país e a UF não excluir o catalogo de rua
            ' Presume-se que se o país/estado existirem, os municipios também existem
            If funLeParametro("cdPais") = CStr(parPais) Then
                ' The comparison is on text: CStr turns 55 into "55" before comparing it with the
                ' parameter value.
                funXRefPais = False
                GoTo L1
            Else
                funXRefPais = True
            End If

            glbSQL = "select * from Fornecedor where cdPais = " & parPais

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            ' The supplier lookup alone decides the result once the first two checks have passed.
            If Rst.RecordCount = 0 Then
                funXRefPais = True
            Else
                funXRefPais = False
            End If

L1:


            Rst.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Only Fornecedor is consulted, matched down to the segment number nrSegmento. True when no
    ''' supplier sits on that segment of the street.
    ''' </summary>
    Function funXRefPosicaoLogradouro(parPais As Short, parUF As Short, parMunicipio As Integer, parLogradouro As Short, parSegmento As Short) As Boolean
        'Verifica se a Posição do Logradouro pode ser excluída
        Dim Rst As DAORecordset
        funXRefPosicaoLogradouro = False

        Try
            glbSQL = "select * from Fornecedor where cdPais = " & parPais & " and cdUF = " & parUF
            glbSQL = glbSQL & " and cdMunicipio = " & parMunicipio
            glbSQL = glbSQL & " and cdLogradouro = " & parLogradouro
            glbSQL = glbSQL & " and nrSegmento = " & parSegmento

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefPosicaoLogradouro = True
            Else
                funXRefPosicaoLogradouro = False
            End If

            Rst.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' True when no PosicaoLogradouro row uses this street type.
    ''' </summary>
    Function funXRefTipoLogradouro(parTipoLogradouro As Short) As Boolean
        'Verifica se o Tipo de Logradouro pode ser excluído
        Dim Rst As DAORecordset
        funXRefTipoLogradouro = False

        Try
            glbSQL = "select * from PosicaoLogradouro where cdTipoLogradouro = " & parTipoLogradouro

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefTipoLogradouro = True
            Else
                funXRefTipoLogradouro = False
            End If

            Rst.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' The order is Municipio rows, then the cdPais/cdUF parameter pair, then Fornecedor. The first
    ''' match sets False and jumps to L1.
    ''' </summary>
    Function funXRefUnidadeFederacao(parPais As Short, parUF As Short) As Boolean
        'Verifica se a Unidade de Federação pode ser excluida
        Dim Rst As DAORecordset

        funXRefUnidadeFederacao = False

        Try
            glbSQL = "select * from Municipio where cdPais = " & parPais & " and cdUF = " & parUF

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefUnidadeFederacao = True
            Else
                funXRefUnidadeFederacao = False
                GoTo L1
            End If


            ' Se ainda existe o país e a UF não excluir o catalogo de rua
            ' Presume-se que se o país/estado existirem, os municipios também existem
            If funLeParametro("cdPais") = CStr(parPais) And funLeParametro("cdUF") = CStr(parUF) Then
                ' The municipality parameter is not compared here; matching country and state
                ' alone is enough to keep the state.
                funXRefUnidadeFederacao = False
                GoTo L1
            Else
                funXRefUnidadeFederacao = True
            End If

            glbSQL = "select * from Fornecedor where cdPais = " & parPais & " and cdUF = " & parUF

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefUnidadeFederacao = True
            Else
                funXRefUnidadeFederacao = False
            End If

L1:


            Rst.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Answers in the Short -1/0 convention rather than as a Boolean. Because it starts at -1, an
    ''' open failure or an exception leaves the "no link" answer, unlike the Boolean checks, which
    ''' start blocked.
    ''' </summary>
    Function funXRefUnidadeMedida(parUnidadeMedida As Short) As Short
        'Verifica se a Unidade de Medida pode ser excluida
        'Retorno:
        ' -1 se não tem vínculo com Patrimonio
        ' senão retorna 0
        Dim Rst As DAORecordset
        funXRefUnidadeMedida = -1

        Try
            glbSQL = "SELECT * FROM Produto WHERE cdUnidadeMedida = " & parUnidadeMedida

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.RS_ABRIR_TABELA, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount = 0 Then
                funXRefUnidadeMedida = -1
            Else
                ' Any Produto row using the unit makes the answer 0.
                funXRefUnidadeMedida = 0
            End If

            Rst.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Module
