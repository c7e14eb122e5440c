' Provides lookup settings for the product tables by filling shared glb* globals, plus small
' helpers for a modal TCEMG form, probing file locks, showing the updates window, reading single
' values from the database, and turning DBNull fields into defaults. ConsultaTabelaAS writes the
' lookup title, field list, column headers, widths, return field and, in most cases, glbSQL. It
' hands back a menu name, a tooltip and a form factory through ByRef parameters. ProcuraPrefeitura
' also writes glbSQL when its cache is empty, so calling it after a lookup is set up and before
' that lookup runs replaces the lookup query. Most helpers catch exceptions and show them through
' supSMsgBox instead of throwing; IsFileOpen re-raises unknown errors.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls.modSUControls
Imports VBLibrary.modRotinas
Imports SULibrary.modSUSEGURANCA
Imports SULibrary.modSUFORMS
Imports Newtonsoft.Json
Imports System.IO

Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Linq.Expressions
Imports System.Dynamic
Imports [AS].Modelo
Partial Public Module modXLIB

    ' 08/02/2021-Req.882-Inclusao das linhas.


    ''' <summary>
    ''' Consulta Tabela do Contexto Atual baseado no Portal
    ''' </summary>
    ''' <param name="parTabela">Enumerado com tabelas do portal</param>
    ''' <param name="parCadastrar">Informa se utiliza cadastro na consulta.</param>
    Private Sub ConsultaTabelaAS(parTabela As enmTabelaAS,
                                 parCadastrar As Boolean,
                                 ByRef locnmMenu As String,
                                 ByRef locToolTipCadastro As String,
                                 ByRef locForm As Func(Of VB6Form))


        ' There is no Case Else, so an enum value not listed here leaves every glb* global and all
        ' three ByRef outputs as they were. The field list, header list and width list of each
        ' case line up position by position; for example, Material has five of each.
        Select Case parTabela
            ' The classification is joined with LEFT JOIN here, so products without a
            ' classification still appear, with an empty dsClassificacao. The other cases use
            ' INNER JOIN and drop those products.
            Case enmTabelaAS.Material

                '*** Armazena o título da tabela a ser exibido
                glbTituloConsulta = "Material"
                ' *** Armazena o nome da tabela a ser consultada
                glbNomeTabela = ""
                '*** Armazena o nome dos campos a serem consultados
                glbCampo = "cdMaterial daMaterial sgUnidadeMedida dsClassificacao dsMaterial"
                '*** Armazena o nome dos campos a serem incluídos no browse
                glbNomeColunas = "[Código] [Descrição] [UN] [Classificação] [Descrição Completa]"
                '*** Armazena o tamanho de cada uma das colunas do browse
                glbTamanhoColunas = "[8] [70] [5] [40] [110]"
                '*** Armazena o campo de retono da consulta
                glbRetorno = "cdMaterial"
                ' *** Armazena o comando SQL que será utilizado para a pesquisa
                glbSQL = "SELECT PROD.cdMaterial, PROD.daMaterial, UND.sgUnidadeMedida, CLASSE.dsClassificacao, PROD.dsMaterial"
                glbSQL = glbSQL & "  FROM PRODUTO PROD INNER JOIN UnidadeMedida UND"
                glbSQL = glbSQL & "    ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida"
                glbSQL = glbSQL & " LEFT JOIN CLASSIFICACAO CLASSE"
                glbSQL = glbSQL & "    ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido"
                glbSQL = glbSQL & " WHERE PROD.tpMaterial = 1 "
                ' Only on the desktop does the literal " AND PROD.dsMaterial @" go into the WHERE
                ' clause and the consultation form widen to 11300. It is appended before ORDER BY
                ' so that clause stays last.
                If supAmbienteDesktop() Then
                    glbSQL = glbSQL & " AND PROD.dsMaterial @"
                    frmConsultaTabela.Width = 11300
                End If
                glbSQL = glbSQL & " ORDER BY PROD.daMaterial"
                ' The ByRef outputs are set only when parCadastrar is True; otherwise the caller's
                ' values are untouched.
                If (parCadastrar) Then

                    locnmMenu = "mnuMaterial"
                    locToolTipCadastro = "Para cadastrar um novo material utilize CTRL+T"
                    locForm = Function() New frmMaterial()

                End If
            Case enmTabelaAS.Produto
                glbTituloConsulta = "Material"
                glbNomeTabela = ""
                glbCampo = "cdMaterial daMaterial sgUnidadeMedida dsClassificacao"
                glbNomeColunas = "[Código] [Descrição] [UN] [Classificação]"
                glbTamanhoColunas = "[8] [70] [5] [40]"
                glbRetorno = "cdMaterial"
                glbSQL = "SELECT PROD.cdMaterial, PROD.daMaterial, UND.sgUnidadeMedida, CLASSE.dsClassificacao"
                glbSQL = glbSQL & "  FROM PRODUTO PROD INNER JOIN UnidadeMedida UND"
                glbSQL = glbSQL & "    ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida"
                glbSQL = glbSQL & " INNER JOIN CLASSIFICACAO CLASSE"
                glbSQL = glbSQL & "    ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido"
                ' A NULL inBloqueio counts as not blocked, the same as 0. Rows also need
                ' inLiberaAF true.
                glbSQL = glbSQL & " WHERE inLiberaAF = TRUE AND (inBloqueio = 0 OR inBloqueio IS NULL)"
                glbSQL = glbSQL & " ORDER BY daMaterial"

                If (parCadastrar) Then

                    locnmMenu = "mnuMaterial"
                    locToolTipCadastro = "Para cadastrar um novo material utilize CTRL+T"
                    locForm = Function() New frmMaterial()

                End If
            ' This case and the next three set no glbSQL, so the query left in glbSQL by earlier
            ' code is used unchanged.
            Case enmTabelaAS.MaterialRequisitado
                glbTituloConsulta = "Material Requisitado"
                glbNomeTabela = ""
                glbCampo = "cdMaterial daMaterial"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = ""
                glbRetorno = "cdMaterial"

            Case enmTabelaAS.ProdutoAutorizacaoFornecimento

                glbTituloConsulta = "Material"
                glbNomeTabela = ""
                ' The TotalQtd field carries a ";Format=" option built from the quantity mask, so
                ' the column is shown in that mask rather than as a raw number.
                glbCampo = String.Concat("[nrPedido] [TotalQtd;Format=", glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto), "] [cdMaterial] [Material] [dsUnidadeMedida]")
                glbNomeColunas = "[Pedido] [Qtd.Pedida] [Código] [Descrição] [Unidade]"
                glbTamanhoColunas = "[10] [10] [8] [500] [10]"
                glbRetorno = "cdMaterial"

            Case enmTabelaAS.ProdutoInstrumentoContratual

                glbTituloConsulta = "Material"
                glbNomeTabela = ""
                ' The same mask pattern as ProdutoAutorizacaoFornecimento, with year and
                ' instrument number columns added in front; six fields match six headers and six
                ' widths.
                glbCampo = String.Concat("[DTANOINSTRUMENTOCONTRATUAL] [NRINSTRUMENTOCONTRATUAL] [TotalQtd;Format=", glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto), "] [cdMaterial] [Material] [dsUnidadeMedida]")
                glbNomeColunas = "[Ano] [Autorização] [Qtd.Autorizada] [Código] [Descrição] [Unidade]"
                glbTamanhoColunas = "[6] [10] [12] [8] [500] [10]"
                glbRetorno = "cdMaterial"
            Case enmTabelaAS.ProdutoNota
                glbTituloConsulta = "Material da Nota"
                glbNomeTabela = ""
                glbCampo = "cdMaterial daMaterial"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = ""
                glbRetorno = "cdMaterial"
            Case enmTabelaAS.ProdutoTodos
                glbTituloConsulta = "Código do Material"
                glbNomeTabela = ""
                glbCampo = "cdMaterial daMaterial"
                glbRetorno = "cdMaterial"
                ' This is the only case sorted by code instead of description, and it has no
                ' filter on type or blocking.
                glbSQL = "SELECT cdMaterial, daMaterial FROM Produto order by cdMaterial"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "[8] [84]"
            ' This matches the Material SQL except that the classification join is INNER and there
            ' is no desktop-only clause.
            Case enmTabelaAS.ProdutoTodosAutorizacaoFornecimento
                glbTituloConsulta = "Material"
                glbNomeTabela = ""
                glbCampo = "cdMaterial daMaterial sgUnidadeMedida dsClassificacao"
                glbNomeColunas = "[Código] [Descrição] [UN] [Classificação]"
                glbTamanhoColunas = "[8] [70] [5] [40]"
                glbRetorno = "cdMaterial"
                glbSQL = "SELECT PROD.cdMaterial, PROD.daMaterial, UND.sgUnidadeMedida, CLASSE.dsClassificacao"
                glbSQL = glbSQL & "  FROM PRODUTO PROD INNER JOIN UnidadeMedida UND"
                glbSQL = glbSQL & "    ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida"
                glbSQL = glbSQL & " INNER JOIN CLASSIFICACAO CLASSE"
                glbSQL = glbSQL & "    ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido"
                glbSQL = glbSQL & " WHERE PROD.tpMaterial = 1 "
                glbSQL = glbSQL & " ORDER BY PROD.daMaterial"
            ' This case filters tpMaterial = 3 and joins CLASSIFICACAO_OBRAS instead of
            ' CLASSIFICACAO. It offers no registration hook.
            Case enmTabelaAS.ProdutoServicos
                glbTituloConsulta = "Obras e Serviços"
                glbNomeTabela = ""
                glbCampo = "cdMaterial daMaterial dsClassificacao"
                glbNomeColunas = "[Código] [Descrição] [Classificação]"
                glbTamanhoColunas = "[8] [60] [40]"
                glbRetorno = "cdMaterial"
                glbSQL = "SELECT cdMaterial, daMaterial, CLASSE.dsClassificacao FROM Produto PROD"
                glbSQL = glbSQL & " INNER JOIN CLASSIFICACAO_OBRAS CLASSE "
                glbSQL = glbSQL & "    ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido "
                glbSQL = glbSQL & " WHERE tpMaterial = 3 "
                glbSQL = glbSQL & " ORDER BY daMaterial"
            ' This uses the same shape as ProdutoServicos, with tpMaterial = 2 and
            ' CLASSIFICACAO_BENS.
            Case enmTabelaAS.ProdutoBens
                glbTituloConsulta = "Bens Patrimoniais"
                glbNomeTabela = ""
                glbCampo = "cdMaterial daMaterial dsClassificacao"
                glbNomeColunas = "[Código] [Descrição] [Classificação]"
                glbTamanhoColunas = "[8] [60] [40]"
                glbRetorno = "cdMaterial"
                glbSQL = "SELECT cdMaterial, daMaterial, CLASSE.dsClassificacao FROM Produto PROD"
                glbSQL = glbSQL & " INNER JOIN CLASSIFICACAO_BENS CLASSE"
                glbSQL = glbSQL & "    ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido"
                glbSQL = glbSQL & " WHERE tpMaterial = 2 "
                glbSQL = glbSQL & " ORDER BY daMaterial"

            ' This adds the unit of measure and excludes blocked rows, where NULL inBloqueio
            ' counts as unblocked, compared with ProdutoBens.
            Case enmTabelaAS.BensPatrimoniais
                glbTituloConsulta = "Bens Patrimoniais"
                glbNomeTabela = ""
                glbCampo = "cdMaterial daMaterial sgUnidadeMedida dsClassificacao"
                glbNomeColunas = "[Código] [Descrição] [UN] [Classificação]"
                glbTamanhoColunas = "[8] [60] [5] [40]"
                glbRetorno = "cdMaterial"
                glbSQL = "SELECT cdMaterial, daMaterial, UND.sgUnidadeMedida, CLASSE.dsClassificacao "
                glbSQL = glbSQL & "FROM Produto PROD "
                glbSQL = glbSQL & "INNER JOIN UnidadeMedida UND"
                glbSQL = glbSQL & "    ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida "
                glbSQL = glbSQL & "INNER JOIN CLASSIFICACAO_BENS CLASSE"
                glbSQL = glbSQL & "    ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido "
                glbSQL = glbSQL & " WHERE tpMaterial = 2 AND (inBloqueio = 0 OR inBloqueio IS NULL) "
                glbSQL = glbSQL & " ORDER BY daMaterial"

                If (parCadastrar) Then

                    locnmMenu = "mnuBens"
                    locToolTipCadastro = "Para cadastrar um novo Bem Patrimonial utilize CTRL+T"
                    locForm = Function() New frmBens()

                End If
            Case enmTabelaAS.OrcamentoMaterial
                glbTituloConsulta = "Obras e Serviços"
                glbNomeTabela = ""
                glbCampo = "cdMaterial daMaterial sgUnidadeMedida dsClassificacao"
                glbNomeColunas = "[Código] [Descrição] [UN] [Classificação]"
                glbTamanhoColunas = "[8] [60] [5] [40]"
                glbRetorno = "cdMaterial"
                glbSQL = "SELECT cdMaterial, daMaterial, UND.sgUnidadeMedida, CLASSE.dsClassificacao "
                glbSQL = glbSQL & "FROM Produto PROD "
                glbSQL = glbSQL & "INNER JOIN UnidadeMedida UND"
                glbSQL = glbSQL & "    ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida "
                glbSQL = glbSQL & "INNER JOIN CLASSIFICACAO_OBRAS CLASSE"
                glbSQL = glbSQL & "    ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido "
                glbSQL = glbSQL & " WHERE tpMaterial = 3 AND (inBloqueio = 0 OR inBloqueio IS NULL) "
                glbSQL = glbSQL & " ORDER BY daMaterial"

                If (parCadastrar) Then

                    ' The menu name here is mnuBens even though the form created is frmObras.
                    locnmMenu = "mnuBens"
                    locToolTipCadastro = "Para cadastrar uma nova Obra ou Serviço utilize CTRL+T"
                    locForm = Function() New frmObras()

                End If
            ' This is the same query as ProdutoTodosAutorizacaoFornecimento plus the not-blocked
            ' filter on PROD.inBloqueio.
            Case enmTabelaAS.MaterialNaoBloqueado
                glbTituloConsulta = "Material"
                glbNomeTabela = ""
                glbCampo = "cdMaterial daMaterial sgUnidadeMedida dsClassificacao"
                glbNomeColunas = "[Código] [Descrição] [UN] [Classificação]"
                glbTamanhoColunas = "[8] [70] [5] [40]"
                glbRetorno = "cdMaterial"
                glbSQL = "SELECT PROD.cdMaterial, PROD.daMaterial, UND.sgUnidadeMedida, CLASSE.dsClassificacao "
                glbSQL = glbSQL & "FROM PRODUTO PROD "
                glbSQL = glbSQL & " INNER JOIN UnidadeMedida UND"
                glbSQL = glbSQL & "    ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida"
                glbSQL = glbSQL & " INNER JOIN CLASSIFICACAO CLASSE"
                glbSQL = glbSQL & "    ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido"
                glbSQL = glbSQL & " WHERE PROD.tpMaterial = 1 "
                glbSQL = glbSQL & "   AND (PROD.inBloqueio = 0 OR PROD.inBloqueio IS NULL)"
                glbSQL = glbSQL & " ORDER BY PROD.daMaterial"
                If (parCadastrar) Then
                    locnmMenu = "mnuMaterial"
                    locToolTipCadastro = "Para cadastrar um novo material utilize CTRL+T"
                    locForm = Function() New frmMaterial()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Returns True only when both glbdtAlteracao and glbdsJustificativa are non-empty after the
    ''' modal form closes. Cancelling or any exception yields False.
    ''' </summary>
    Public Function funCarregaTelaDadosTCEMG(parDtAlteracao As String) As Boolean
        Dim locRetorno As Boolean = False

        Try

            Dim objForm As clrTCEMG = supInicializaFormModal(Of frmTCEMG, clrTCEMG)()

            ' An empty parDtAlteracao leaves the form's DtAlteracao at whatever the form
            ' initialised it to.
            If parDtAlteracao <> "" Then
                objForm.DtAlteracao = parDtAlteracao
            End If

            ' The call blocks until the modal form is closed, so the globals checked next reflect
            ' what happened in the form.
            supAbreFormModal(objForm, "", True)

            If glbdtAlteracao <> "" And glbdsJustificativa <> "" Then locRetorno = True

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
        Return locRetorno
    End Function

    ''' <summary>
    ''' The function has no declared return type, so it returns Object holding a Boolean. It returns
    ''' True when the file is locked by another process, False when it opened for read/write, and
    ''' raises the error for any other failure.
    ''' </summary>
    Public Function IsFileOpen(ByVal filename As String)

        ' Resume Next lets the open fail silently so that the error number can be inspected below
        ' instead of propagating.
        On Error Resume Next
        Dim hFile As Short
        'Get a free file handle
        hFile = VB6FileMethods.FreeFile6(0)
        'Try to open and close the file for read/write access
        'this locks the file, so it really isn't
        'necessary to read anything. We don't need
        'to close the file because on an error
        'it won't be open
        VB6FileMethods.FileOpen6(hFile, filename, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, -1)
        ' If the open failed, the handle was never opened, so this close can fail too; the
        ' Err.Number read next is that of the last failing call.
        VB6FileMethods.FileClose6(hFile)
        Dim locNumeroErro As Short = Err.Number
        ' Error handling is restored before the Select so that the Err.Raise below reaches the
        ' caller.
        On Error GoTo 0
        Select Case locNumeroErro
            Case 0
                'open for Access succeeded, so the file
                'can't be open by another process
                IsFileOpen = False
            ' 70 is the VB runtime's "Permission denied" error.
            Case 70
                'Open failed due to permission denied
                'which means, if we could open it otherwise
                'that it is locked
                IsFileOpen = True
            Case 75
                'Open failed due to File In Use
                IsFileOpen = True
            Case Else
                ' Any other code, for example a missing file or a bad path, is re-raised with only
                ' its number.
                Err.Raise(locNumeroErro)
        End Select

    End Function

    ''' <summary>
    ''' Exibe tela contendo lista de atualizações do sistema
    ''' </summary>
    ''' <param name="parNomeArquivo">caminho Completo + Nome do arquivo</param>
    Public Sub sugExibeNovidades(parNomeArquivo As String,
                                 Optional parContextID As Int64 = 0,
                                 Optional parExercicio As Integer = 0,
                                 Optional parUF As String = Nothing,
                                 Optional parExibeTodas As Boolean = False)
        Try
            Dim objSobre As SULibrary.clsSobre = New SULibrary.clsSobre()
            ' Exceptions from building or showing the window are shown as a critical message and
            ' not propagated.
            Call objSobre.MostraJanelaNovidades(parNomeArquivo, parContextID, parExercicio, parUF, parExibeTodas)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    '''  Retorna o nome do usuario de acordo com o codigo passado
    ''' </summary>
    ''' <param name="parUsuario">Codigo do usuario</param>
    Public Function funProcuraUsuario(ByVal parUsuario As Short) As String
        Dim rsUsuario As DAORecordset

        Try

            '*** Cria e abre um recordset 
            '*** pelo portal
            If Not supCreateRecordset("Select nmUsuario from usuario where cdUsuario = " & CStr(parUsuario), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsUsuario) Then
                ' If the recordset cannot be created, the function exits with its default return
                ' value Nothing, which differs from the single space returned for an unknown user.
                Exit Function
            End If

            If Not rsUsuario.EOF Then
                funProcuraUsuario = rsUsuario("nmUsuario").Value
            Else
                ' A single space, not an empty string, marks a user code that was not found; for
                ' example, parUsuario = 999 with no such row yields " ".
                funProcuraUsuario = " "
            End If

            rsUsuario.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try


    End Function

    Public Function fugRetornaId(ByVal pCampoIdentity As String) As Integer

        Return supValorSQL("SELECT @@IDENTITY " & pCampoIdentity, 0, glbDataBaseODBC, pCampoIdentity, 0)
    End Function

    ''' <summary>
    ''' This and the converters below first reset pCampo to a default and overwrite it only when
    ''' pValorCampo is not null. A DBNull field therefore gives 0, "0" or 1/1/1900 instead of an
    ''' error.
    ''' </summary>
    Public Sub CarregaLongToObject(ByRef pCampo As Integer, ByVal pValorCampo As Object)

        pCampo = 0

        ' The assignment converts implicitly, so a non-null value that does not fit in Integer or
        ' cannot be converted throws here.
        If Not IsNull(pValorCampo) Then
            pCampo = pValorCampo
        End If

    End Sub

    Public Sub CarregaIntToObject(ByRef pCampo As Short, ByVal pValorCampo As Object)

        pCampo = 0

        If Not IsNull(pValorCampo) Then
            pCampo = pValorCampo
        End If

    End Sub

    Public Sub CarregaDoubleToObject(ByRef pCampo As Double, ByVal pValorCampo As Object)

        pCampo = 0

        If Not IsNull(pValorCampo) Then
            pCampo = pValorCampo
        End If

    End Sub

    Public Sub CarregaStringToObject(ByRef pCampo As String, ByVal pValorCampo As Object)

        ' The default for a null string field is the text "0", not an empty string. Callers
        ' comparing with "" will not see nulls.
        pCampo = "0"

        If Not IsNull(pValorCampo) Then
            pCampo = pValorCampo
        End If

    End Sub

    Public Sub CarregaDateToObject(ByRef pCampo As Date, ByVal pValorCampo As Object)

        ' 1/1/1900 serves as the "no date" value for null fields.
        pCampo = #1/1/1900#

        If Not IsNull(pValorCampo) Then
            ' CDate6 is used instead of a plain assignment so that strings and other date
            ' representations are converted.
            pCampo = VB6Methods.CDate6(pValorCampo)
        End If

    End Sub

    ''' <summary>
    ''' Returns the municipality name from Parametros, caching it in glbnmPrefeitura. It returns ""
    ''' when the table is empty or the recordset cannot be created.
    ''' </summary>
    Public Function ProcuraPrefeitura() As String
        Dim rsParametros As DAORecordset

        Try

            ProcuraPrefeitura = ""

            ' Once the cache is filled, later calls return it without touching the database or
            ' glbSQL.
            If Not glbnmPrefeitura = "" Then
                ProcuraPrefeitura = glbnmPrefeitura
                Exit Function
            End If

            '*** Carregando os dados do sistema nas variáveis

            glbSQL = "SELECT NmPrefeitura FROM Parametros"

            ' Building the query in glbSQL overwrites any lookup SQL prepared by ConsultaTabelaAS.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsParametros) Then
                Exit Function
            End If

            ' Only the first row is read, and RecordCount > 0 is the sole check for data.
            If rsParametros.RecordCount > 0 Then
                ProcuraPrefeitura = rsParametros("NmPrefeitura").Value
                ' An empty NmPrefeitura is cached as "", so the next call queries the database
                ' again.
                glbnmPrefeitura = rsParametros("NmPrefeitura").Value
            End If

            rsParametros.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Function

    Public Function fugLanleLio() As Boolean
        ' Returns True when funNrserie is True for either of the two fixed strings in the line
        ' below, and False otherwise.
        fugLanleLio = False

        ' Se a série do computador for igual a uma das séries abaixo
        If funNrserie("03081004831") Or funNrserie("03081031571") Then fugLanleLio = True
    End Function

End Module
