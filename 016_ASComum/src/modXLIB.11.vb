Option Compare Text
Imports Newtonsoft.Json.Linq
Imports SUControls
Imports System.Text
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Partial Public Module modXLIB
#Region "Permissões de usuários por órgão \ unidade"
#End Region


    ''' <summary>
    ''' -1 stands for the current user, so no user can be checked under that code. The function
    ''' returns False when the query fails.
    ''' </summary>
    Public Function funUsuarioXOrgaoInConsultaTotal(Optional ByVal parCdUsuario As Short = -1) As Boolean
        Dim fRs As DAORecordset
        ' glbInControlaUsuarioOrgao is a Short, so Not is bitwise. Only -1 turns the check on.
        ' With 0, 1 or any other value, Not gives a non-zero result and every user is granted
        ' total consultation.
        If Not glbInControlaUsuarioOrgao Then funUsuarioXOrgaoInConsultaTotal = -1 : Exit Function

        'Primeiro temos de verificar se o usuário pode manipular localizações diferentes
        'para isso o campo 'inConsultaTotal' em UsuarioPermissao deve estar ligado
        If parCdUsuario = -1 Then parCdUsuario = glbCdUsuario
        If Not supCreateRecordset("SELECT * FROM UsuarioPermissao" & _
                              " WHERE cdUsuario = " & parCdUsuario & _
                              " AND inConsultaTotal = -1", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, fRs) Then
            funUsuarioXOrgaoInConsultaTotal = 0 : Exit Function
        Else
            ' One matching row is enough.
            funUsuarioXOrgaoInConsultaTotal = Not fRs.EOF
            fRs.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns a parenthesised subquery of cdLocalReduzido, to be placed after IN, always built for
    ''' glbCdUsuario.
    ''' </summary>
    Public Function funUsuarioXOrgaoSQLF2(Optional ByVal parDtAno As String = "") As String
        Dim sSQL As String = ""

        'Optimizar query para buscar uma lista de unidade permitidos, ao invés de usar inner join para cada tabela consultada
        sSQL = "(SELECT cdLocalReduzido FROM Localizacao, UsuarioOrgao WHERE"
        sSQL &= " Localizacao.cdLocalizacao = UsuarioOrgao.cdOrgao"
        sSQL &= " AND Localizacao.dtAno = UsuarioOrgao.dtAno"
        sSQL &= " AND UsuarioOrgao.cdUsuario = " & glbCdUsuario

        ' The year filter is added only when units are controlled per year. Otherwise links from
        ' every year count.
        If parDtAno <> "" And glbInControlaOrgaoAno Then
            'Substituimos também a data se esta for passada
            sSQL &= " AND UsuarioOrgao.dtAno = " & parDtAno
        End If
        sSQL += " )"
        funUsuarioXOrgaoSQLF2 = sSQL
    End Function

    ''' <summary>
    ''' Verifica se usuário possui permissão para imprimir relatórios de outras unidades
    ''' </summary>
    Public Function funUsuarioXOrgaoInRelatorioTotal(Optional ByVal parCdUsuario As Short = -1) As Boolean
        Dim fRs As DAORecordset
        ' Same flag rule as the consultation check: only -1 enables it, and any other value lets
        ' every user print all units.
        If Not glbInControlaUsuarioOrgao Then funUsuarioXOrgaoInRelatorioTotal = -1 : Exit Function

        'Verifica se o usuário pode imprimir de todas as unidades
        'para isso o campo 'inImpressaoTotal' em UsuarioPermissao deve estar ligado
        If parCdUsuario = -1 Then parCdUsuario = glbCdUsuario
        If Not supCreateRecordset("SELECT * FROM UsuarioPermissao" & _
                              " WHERE cdUsuario = " & parCdUsuario & _
                              " AND inImpressaoTotal = -1", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, fRs) Then
            funUsuarioXOrgaoInRelatorioTotal = 0 : Exit Function
        Else
            funUsuarioXOrgaoInRelatorioTotal = Not fRs.EOF
            fRs.Close()
        End If
    End Function

    ''' <summary>
    ''' Verifica se o produto pode ser excluido da tabela de materiais
    ''' </summary>
    ''' <param name="parcdProduto">Código do Material</param>
    ''' <param name="pDatabase">Database</param>
    ''' <returns>True: Pode excluir, False:Não Pode</returns>
    Public Function XRefMaterial(parcdProduto As Integer, pDatabase As DAODatabase) As Boolean
        'Verifica se o produto está relacionado a Ferramentas de inventário
        If clsSQL.ConsultaTemRegistros($"select TOP 1 ID from ItemObjeto where cdMaterial={parcdProduto}", pDatabase) Then
            Return False
        End If

        'Verifica se o produto está relacionado a contagens
        If clsSQL.ConsultaTemRegistros($"select TOP 1 ID from InsCon_Item where Codigo_Material={parcdProduto}", pDatabase) Then
            Return False
        End If

        'Verifica se o produto está relacionado a pesquisas de preço
        If clsSQL.ConsultaTemRegistros($"select TOP 1 ID from ItemPesquisa where cdMaterial={parcdProduto}", pDatabase) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Ver se material é usado no Compra Material
    ''' </summary>
    Public Function funCMXRefMaterial(ByVal parProduto As Integer) As Short
        Dim fRs As DAORecordset

        On Error GoTo Erro_CM

        ' glbInIntegradoCM is a Short and Not is bitwise, so only -1 runs the lookups. Any other
        ' value returns -1 at once.
        If Not glbInIntegradoCM Then
            funCMXRefMaterial = -1 : Exit Function
        Else
            funCMXRefMaterial = 0
        End If

        'Itens do Pedido 'Solicitação'
        On Error GoTo Erro_Ver_CM
        glbSQL = "SELECT TOP 1 * FROM ItemPedido" & _
                 " WHERE cdMaterial = " & Str6(parProduto)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, 2, glbPlataformaCM, fRs) Then Exit Function
        ' Each query that finds no rows sets -1. A failed open exits with the value set so far,
        ' and an error leaves it unchanged.
        If fRs.RecordCount = 0 Then funCMXRefMaterial = -1
        fRs.Close()

        'Movimento
        glbSQL = "SELECT TOP 1 * FROM Movimento" & _
                 " WHERE cdMaterial = " & Str6(parProduto)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, 2, glbPlataformaCM, fRs) Then Exit Function
        If fRs.RecordCount = 0 Then funCMXRefMaterial = -1
        fRs.Close()

        Exit Function
Erro_Ver_CM:
        supSMsgBox(String.Format("Aconteceu o seguinte erro na tentativa de ler os Itens do Pedido no {0}:", "GARMETIX CM") & Chr(13) & supRetornaErroTraduzido(Err, True), MB_ICONEXCLAMATION)
        ' Resume Next keeps a failing Close, such as on a recordset never opened, from re-entering
        ' this handler.
        On Error Resume Next
        fRs.Close()
        Exit Function
Erro_CM:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function

    'Function para buscar o Nome do Banco de Dados a partir da string de conexão
    Public Function funRetornaNomeBanco(parConeccao As String) As String
        Dim pIni As Short
        Dim pFin As Short
        ' Positions are Short, so a string over 32767 characters overflows into the Catch and the
        ' function returns Nothing.
        Try
            ' +9 skips "DATABASE=". Option Compare Text makes the search case-insensitive, and the
            ' first occurrence wins.
            pIni = InStr(1, parConeccao, "DATABASE") + 9
            pFin = InStr(pIni, parConeccao, ";")
            ' Example: in "DRIVER=x;DATABASE=Compras;UID=u", "DATABASE" starts at 10, so pIni is
            ' 19. The ";" is at 26, giving "Compras" (26 - 19 = 7 chars). With no ";" after the
            ' name, pFin is 0 and the text runs to the end.
            funRetornaNomeBanco = Mid(parConeccao, pIni, If(pFin, pFin, Len6(parConeccao) + 1) - pIni)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    Public Function RetornaID_TIPO_EXECUCAO(pDataBaseODBC As DAODatabase, pCodigo As Integer) As Integer
        RetornaID_TIPO_EXECUCAO = supValorSQL("SELECT ID FROM TIPO_EXECUCAO WHERE CODIGO =" & pCodigo, 0, pDataBaseODBC, "ID", 0)
    End Function

    Public Function funRetornaFornecedorEmpenhos(parAnoEmpenho As Short, parNumeroEmpenho As Integer, parRP As Boolean, parRequisicao As Boolean) As Integer
        Dim ssql As String = ""
        Dim rs As DAORecordset
        funRetornaFornecedorEmpenhos = 0

        ssql = ""
        ssql = " SELECT PE.CD_FORNECEDOR as cdFornecedor FROM PEDIDO_EMPENHO PE  "
        ssql = ssql & "  INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID "
        ssql = ssql & "  INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO  "
        ssql = ssql & "  WHERE ANO = " & parAnoEmpenho
        ssql = ssql & "  AND NUMERO = " & parNumeroEmpenho
        ' Requisitions are limited to order type code 3.
        If parRequisicao Then
            ssql = ssql & "  AND PET.CODIGO = 3 "
        End If

        ' The supplier stays 0 when the query fails or nothing matches. With several rows, only
        ' the first is read.
        If supCreateRecordset(ssql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rs) = -1 Then
            If Not rs.EOF Then
                funRetornaFornecedorEmpenhos = rs!cdFornecedor.Value
            End If
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Corrige um problema dos municípios do ACRE, em que foi encontrado um código de IBGE errado (1201959)
    ''' </summary>
    Public Sub RotinaAtualizacao_CorrigeRegistrosMunicipiosACRE()
        ' The transaction starts before the Try. Any failure below also rolls back the delete,
        ' then rethrows.
        supBeginTrans()
        Dim rs As DAORecordset

        Try
            'Remove o estado errado
            clsSQL.Executa("delete from UnidadeFederacao where sgUF='AC' and cdPais=0", 0)

            'Busca país e estado corretos
            clsSQL.Consulta("select cdPais from PAIS where sgPais='BR'", rs, 0)
            Dim cdPais As Integer
            Try
                ' Finally closes rs even when the not-found exception is thrown.
                If rs.EOF Then Throw New Exception("País BRASIL não encontrado na tabela 'PAIS'")
                cdPais = rs("cdPais").Value
            Finally
                rs.Close()
            End Try

            clsSQL.Consulta($"select cdUF from UnidadeFederacao where sgUF='AC' and cdPais={cdPais}", rs, 0)
            Dim cdEstado As Integer
            Try
                If rs.EOF Then Throw New Exception("Estado do ACRE não encontrado na tabela 'UNIDADEFEDERACAO'")
                cdEstado = rs("cdUF").Value
            Finally
                rs.Close()
            End Try

            'Atualiza os códigos de IBGE para o estado do ACRE correto
            Const codigosIBGE As String = "1200013,1200054,1200104,1200138,1200179,1200203,1200252,1200302,1200328,1200336,1200344,1200351,1200385,1200393,1200401,1200427,1200435,1200450,1200500,1200609,1200708,1200807"
            ' Both tables use the same code list, and running the routine again sets the same
            ' values.
            clsSQL.Executa($"update Municipio_IBGE set CD_UF={cdEstado} where pkID in ({codigosIBGE})", 0)
            clsSQL.Executa($"update Municipio set cdUF={cdEstado} where FK_MUNICIPIO_IBGE in ({codigosIBGE})", 0)

            supCommitTrans()
        Catch
            supRollback()
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Executar queries dentro da tabela MaterialVencimento
    ''' </summary>
    Public Function funRetornaDataFabricacaoLote(parcdMaterial As Integer, parnrLote As String) As String
        Dim fRs As DAORecordset
        Dim sSQL As New StringBuilder("")
        funRetornaDataFabricacaoLote = ""

        Try
            sSQL.Clear()
            sSQL.AppendLine()
            ' TOP 1 without ORDER BY picks any one of several dated rows for the lot.
            sSQL.Append(" SELECT TOP 1 DATA_FABRICACAO")
            sSQL.Append(" FROM MATERIALVENCIMENTO")
            sSQL.Append(" WHERE CDMATERIAL = " & fugAjustaCampoSQL(parcdMaterial, 4, False))
            sSQL.Append("   AND NRLOTE = " & fugAjustaCampoSQL(parnrLote, 5, False))
            sSQL.Append("   AND DATA_FABRICACAO IS NOT NULL")

            ' Returns "" when no dated row exists, when the query fails or when an error occurs.
            If supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, fRs) = -1 Then
                If Not fRs.EOF Then
                    funRetornaDataFabricacaoLote = Format6(fRs!DATA_FABRICACAO.Value, "dd/mm/yyyy", 0, 0)
                End If
                fRs.Close()
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

#Region "TryParse"

    ''' <summary>
    ''' Converte uma <see cref="Object"/> genérica para <see cref="Short"/> com valor padrão 0.
    ''' </summary>
    ''' <param name="parValue">Valor a ser convertido para inteiro.</param>
    ''' <returns>O valor em <paramref name="parValue"/> convertido para inteiro ou 0 em caso de erro.</returns>
    Public Function TryParseShort(parValue As Object) As Short
        ' Convert.ToString gives "" for Nothing and DBNull, so both return 0.
        Return TryParseShort(Convert.ToString(parValue), 0)
    End Function

    ''' <summary>
    ''' Converte uma <see cref="String"/> genérica para <see cref="Short"/> com valor padrão informável.
    ''' </summary>
    ''' <param name="parString">Valor a ser convertido para inteiro.</param>
    ''' <param name="valorPadrao">Valor padrão a ser usado em caso de erro.</param>
    ''' <returns>O valor em <paramref name="parString"/> convertido para inteiro ou <paramref name="valorPadrao"/> em caso de erro.</returns>
    ''' <remarks>Deve ser usada em casos onde não se tem certeza sobre o tipo e conteúdo da <see cref="String"/>.</remarks>
    Public Function TryParseShort(parString As String, Optional valorPadrao As Short = 0) As Short
        Dim int As Short = 0
        ' Values outside -32768..32767 fail, so "40000" returns valorPadrao.
        If Short.TryParse(parString, int) Then Return int
        Return valorPadrao
    End Function

    ''' <summary>
    ''' Converte uma <see cref="Object"/> genérica para <see cref="Integer"/> com valor padrão 0.
    ''' </summary>
    ''' <param name="parValue">Valor a ser convertido para inteiro.</param>
    ''' <returns>O valor em <paramref name="parValue"/> convertido para inteiro ou 0 em caso de erro.</returns>
    Public Function TryParseInteger(parValue As Object) As Integer
        Return TryParseInteger(Convert.ToString(parValue))
    End Function

    ''' <summary>
    ''' Converte uma <see cref="String"/> genérica para <see cref="Integer"/> com valor padrão informável.
    ''' </summary>
    ''' <param name="valor">Valor a ser convertido para inteiro.</param>
    ''' <param name="valorPadrao">Valor padrão a ser usado em caso de erro.</param>
    ''' <returns>O valor em <paramref name="valor"/> convertido para inteiro ou <paramref name="valorPadrao"/> em caso de erro.</returns>
    ''' <remarks>Deve ser usada em casos onde não se tem certeza sobre o tipo e conteúdo da <see cref="String"/>.</remarks>
    Public Function TryParseInteger(valor As String, Optional valorPadrao As Integer? = 0) As Integer
        Dim int As Integer = 0
        If Integer.TryParse(valor, int) Then Return int
        ' An Integer? returned as Integer throws when it has no value, so valorPadrao must not be
        ' Nothing if parsing can fail.
        Return valorPadrao
    End Function

    ''' <summary>
    ''' Converte uma <see cref="String"/> genérica para <see cref="Long"/> com valor padrão informável.
    ''' </summary>
    ''' <param name="valor">Valor a ser convertido para inteiro.</param>
    ''' <param name="valorPadrao">Valor padrão a ser usado em caso de erro.</param>
    ''' <returns>O valor em <paramref name="valor"/> convertido para inteiro ou <paramref name="valorPadrao"/> em caso de erro.</returns>
    ''' <remarks>Deve ser usada em casos onde não se tem certeza sobre o tipo e conteúdo da <see cref="String"/>.</remarks>
    Public Function TryParseLong(valor As String, Optional valorPadrao As Long? = 0) As Long?
        Dim int As Long = 0
        If Long.TryParse(valor, int) Then Return int
        Return valorPadrao
    End Function

    ''' <summary>
    ''' Converte uma <see cref="Object"/> genérica para <see cref="Decimal"/> com valor padrão 0.
    ''' </summary>
    ''' <param name="parValue">Valor a ser convertido para <see cref="Decimal"/>.</param>
    ''' <returns>O valor em <paramref name="parValue"/> convertido para <see cref="Decimal"/> ou 0 em caso de erro.</returns>
    Public Function TryParseDecimal(parValue As Object) As Decimal
        Return TryParseDecimal(Convert.ToString(parValue))
    End Function

    ''' <summary>
    ''' Converte uma <see cref="String"/> genérica para <see cref="Decimal"/> com valor padrão informável.
    ''' </summary>
    ''' <param name="valor">Valor a ser convertido para <see cref="Decimal"/>.</param>
    ''' <param name="valorPadrao">Valor padrão a ser usado em caso de erro.</param>
    ''' <returns>O valor em <paramref name="valor"/> convertido para <see cref="Decimal"/> ou <paramref name="valorPadrao"/> em caso de erro.</returns>
    ''' <remarks>Deve ser usada em casos onde não se tem certeza sobre o tipo e conteúdo da <see cref="String"/>.</remarks>
    Public Function TryParseDecimal(valor As String, Optional valorPadrao As Decimal? = 0) As Decimal
        Dim dec = Decimal.Zero
        ' Parsing follows the current culture. "1,5" reads as 1.5 where the comma is the decimal
        ' mark, but as 15 where it groups thousands.
        If Decimal.TryParse(valor, dec) Then Return dec
        ' As with the Integer version, a valorPadrao of Nothing throws here instead of returning.
        Return valorPadrao
    End Function

    ''' <summary>
    ''' Converte uma <see cref="Object"/> genérica para <see cref="Date"/> com valor padrão <see cref="Date.MinValue"/>.
    ''' </summary>
    ''' <param name="parValue">Valor a ser convertido para data.</param>
    ''' <returns>O valor em <paramref name="parValue"/> convertido para data ou <see cref="Date.MinValue"/> em caso de erro.</returns>
    Public Function TryParseDate(parValue As Object) As Date
        Return TryParseDate(Convert.ToString(parValue), Date.MinValue)
    End Function

    ''' <summary>
    ''' Converte uma <see cref="String"/> genérica para <see cref="Date"/> com valor padrão <see cref="Date.MinValue"/>.
    ''' </summary>
    ''' <param name="valor">Valor a ser convertido para inteiro.</param>
    ''' <returns>O valor em <paramref name="valor"/> convertido para <see cref="Date"/> ou <see cref="Date.MinValue"/> em caso de erro.</returns>
    ''' <remarks>Deve ser usada em casos onde não se tem certeza sobre o tipo e conteúdo da <see cref="String"/>.</remarks>
    Public Function TryParseDate(valor As String) As Date
        ' A one-argument call binds here rather than to the optional overload, so it returns
        ' Date.MinValue and never Nothing. The Date? result only comes from passing a second
        ' argument.
        Return TryParseDate(valor, Date.MinValue)
    End Function

    ''' <summary>
    ''' Converte uma <see cref="String"/> genérica para <see cref="Date"/> com valor padrão informável.
    ''' </summary>
    ''' <param name="valor">Valor a ser convertido para inteiro.</param>
    ''' <param name="valorPadrao">Valor padrão a ser usado em caso de erro.</param>
    ''' <returns>O valor em <paramref name="valor"/> convertido para inteiro ou <paramref name="valorPadrao"/> em caso de erro.</returns>
    ''' <remarks>Deve ser usada em casos onde não se tem certeza sobre o tipo e conteúdo da <see cref="String"/>.</remarks>
    Public Function TryParseDate(valor As String, Optional valorPadrao As Date? = Nothing) As Date?
        Dim data As Date
        If Date.TryParse(valor, data) Then Return data
        Return valorPadrao
    End Function

#End Region

    ''' <summary>
    ''' Carrega um formulário Filho como modal dentro de um formulário MDI PAI.
    ''' </summary>
    ''' <remarks>
    ''' Para que a form possa receber o parâmetro Fechar a
    ''' janela, você deve carregar através desta função o Formulário Filho. Ela também deve receber como
    ''' parâmetro o nome da Tabela onde buscaremos a Informação para preenchermos as informações do
    ''' formulário Filho.
    ''' </remarks>
    Public Function ChamaTelaModalMDIChild(ByVal pPai As SUForm, ByVal pFilho As SUForm)
        ' MDIChild must be set before ExibeFormulario displays the form. The function returns
        ' Nothing.
        pFilho.MDIChild = True
        Dim pForm As New clsFormModalMdi
        pForm.ExibeFormulario(pPai, pFilho, Nothing, Nothing, Nothing)
    End Function

    Public Function ValidaCampoUserControl(ByVal parCampo As Object, ByVal parUserControl As VB6UserControl) As Boolean
        Dim formAtivo As Object = ActiveForm()
        Dim campo As Control = DirectCast(parCampo, Control)

        ' Only fields on the active form are validated, with an active MDI child taking the
        ' container's place.
        If formAtivo Is Nothing OrElse formAtivo IsNot campo.FindForm Then
            Return False
        End If

        'Controle ativo no form inteiro (se estiver dentro de um PictureBox, pega o que está dentro do PictureBox)
        Dim campoAtivo As Control = TryCast(ActiveControlReal(formAtivo, parUserControl), Control)

        If campoAtivo Is Nothing Then
            Return False
        End If

        'Grid é uma requisição especial, podendo ser acessada independentemente de CausesValidation
        Dim isCampoGrid = TypeOf campo Is SUGrid

        'Se o campo não for um SUGrid e já for o controle ativo, retorna False
        If Not isCampoGrid AndAlso campoAtivo Is campo Then
            Return False
        End If

        'Se o campo ativo for um SUButtonBar com CausesValidation = False, não conta com TAB
        'devido a especificação do SUButtonBar. MAS apenas se foi acionado via mouse ou via alt.
        Dim aCampoAtivo As SUButtonBar = TryCast(campoAtivo, SUButtonBar)
        ' GetKeyState codes 1, 2 and 18 are the left mouse button, the right mouse button and Alt,
        ' and a negative value means the key is down. Tabbing onto such a bar still validates.
        If aCampoAtivo IsNot Nothing AndAlso Not aCampoAtivo.CausesValidation AndAlso (GetKeyState(1) < 0 OrElse GetKeyState(2) < 0 OrElse GetKeyState(18) < 0) Then
            Return False
        End If

        Dim asSSTab As VB6SSTab = TryCast(campoAtivo, VB6SSTab)
        ' The tab-order skip does not apply when the active control is an SSTab with
        ' CausesValidation on.
        If asSSTab Is Nothing OrElse Not asSSTab.CausesValidation Then

            'Se o campo vem depois do campo ativo na ordem de tabulação e está vazio, não valida
            If Not isCampoGrid AndAlso TabIndexMaior(campo, campoAtivo, parUserControl) AndAlso String.IsNullOrWhiteSpace(parCampo.Text) Then
                Return False
            End If

        End If
        ' Hidden or disabled fields are never validated.
        Return campo.Visible And campo.Enabled
    End Function


    Private Function ActiveForm()
        Dim retorno = Form.ActiveForm
        ' An MDI container with no active child yields Nothing, so the fallback below is used.
        ' Form.ActiveForm is also Nothing while the application is not in the foreground.
        If retorno IsNot Nothing AndAlso retorno.IsMdiContainer Then retorno = retorno.ActiveMdiChild
        If retorno Is Nothing Then retorno = VisualBasic6_Support.Screen6.ActiveForm
        Return retorno
    End Function

    Private Function TabIndexMaior(ByVal parCampo As Control, ByVal parCampoAtivo As Control, parUserControl As VB6UserControl) As Boolean
        Dim formulario = parCampo.FindForm()
        ' TabIndex only orders siblings, so both controls are raised to ancestors sharing one
        ' parent. temp climbs from the active control; whenever it reaches the form, the field
        ' moves up one level and the climb restarts.
        If parCampo.Parent IsNot parCampoAtivo.Parent Then
            Dim temp = parCampoAtivo
            While parCampo.Parent IsNot temp.Parent
                If temp.Parent Is formulario Then
                    temp = parCampoAtivo
                    parCampo = parCampo.Parent
                Else
                    temp = temp.Parent
                End If
            End While
            parCampoAtivo = temp
        End If
        ' If that ancestor is the user control itself, its inner active control is compared
        ' instead.
        If parCampoAtivo.Handle = parUserControl.Handle Then
            parCampoAtivo = parUserControl.ActiveControl
        End If
        Return parCampo.TabIndex > parCampoAtivo.TabIndex
    End Function

    Private Function ActiveControlReal(parContainer As Object, parUserControl As VB6UserControl) As Object
        Dim campoAtivo = parContainer.ActiveControl
        ' Descends through nested picture boxes. A picture box without an active control is
        ' returned itself.
        While TypeOf campoAtivo Is VB6PictureBox
            Dim pic = DirectCast(campoAtivo, VB6PictureBox)
            If pic.ActiveControl Is Nothing Then Exit While
            campoAtivo = pic.ActiveControl
        End While

        'Verifica se o UserControl está com o foco
        Dim asUsercontrol = TryCast(campoAtivo, VB6UserControl)
        ' When the focus is in the given user control, the control inside it is returned.
        If asUsercontrol IsNot Nothing AndAlso asUsercontrol.Handle = parUserControl.Handle Then
            campoAtivo = parUserControl.ActiveControl
        End If
        Return campoAtivo
    End Function

    ''' <summary>
    ''' Retorna uma lista com os meses do ano para popular uma ComboBox pela propriedade DataSource.
    ''' </summary>
    Public Function retornaListaMeses() As IEnumerable(Of String)
        ' Index 0 is January, so SelectedIndex + 1 gives the month number, e.g. index 2 gives 3
        ' (Março).
        Return {"Janeiro", "Fevereiro", "Março", "Abril", "Maio", "Junho", "Julho", "Agosto", "Setembro", "Outubro",
                "Novembro", "Dezembro"}
    End Function

    ''' <summary>
    ''' The three parts are module fields shared by all callers and never reset here. Each call adds
    ''' a leading space, and other pTipo values are ignored.
    ''' </summary>
    Public Sub AddSQLS(ByVal pTipo As Short, ByVal pCampo As String)
        Try
            'tipo: 1-select, ,2-from, 3-where
            Select Case pTipo
                Case 1
                    sSQLSelect = sSQLSelect & " " & pCampo
                Case 2
                    sSQLFrom = sSQLFrom & " " & pCampo
                Case 3
                    sSQLWhere = sSQLWhere & " " & pCampo
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Function funDataGridRefresh(ByVal pSQL As String, ByVal pDatabase As DAODatabase, ByVal pTrueGrid As ISUGrid) As Short
        Dim fRs As DAORecordset
        Try
            If Not supConsultaSQL(pSQL, 0, pDatabase, fRs) Then funDataGridRefresh = 0 : Exit Function
            pTrueGrid.DataMode = 0
            ' The grid keeps the open recordset, so it is not closed here.
            pTrueGrid.Recordset = fRs
            funDataGridRefresh = -1
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funDataGridRefresh = 0
        End Try
    End Function

    Public Function funDeletaIndices(ByVal pTabela As String) As Short
        Dim mvarMudaCampo() As typMudaCampo
        Dim fdaoIndice As New DAOIndex
        Dim fRsTabela As DAORecordset
        Dim i As Short

        funDeletaIndices = 0
        Try
            If glbPlataforma = 1 Then
                If glbDatabase.TableDefs(pTabela).Indexes.Count > 0 Then
                    ReDim mvarMudaCampo(glbDatabase.TableDefs(pTabela).Indexes.Count - 1)
                    For i = 0 To glbDatabase.TableDefs(pTabela).Indexes.Count - 1
                        mvarMudaCampo(i).tFields = glbDatabase.TableDefs(pTabela).Indexes(i).Fields
                        mvarMudaCampo(i).tName = glbDatabase.TableDefs(pTabela).Indexes(i).Name
                        mvarMudaCampo(i).tUnique = glbDatabase.TableDefs(pTabela).Indexes(i).Unique
                        mvarMudaCampo(i).tPrimary = glbDatabase.TableDefs(pTabela).Indexes(i).Primary
                    Next

                    For i = 0 To glbDatabase.TableDefs(pTabela).Indexes.Count - 1
                        ' The names were copied first because each Delete shifts the collection.
                        ' The For bound is evaluated once, before the first delete, so it still
                        ' holds the original count.
                        glbDatabase.TableDefs(pTabela).Indexes.Delete(mvarMudaCampo(i).tName)
                    Next
                End If
            ElseIf glbPlataforma = 2 Then
                'primeiro limpamos os campos que são PK ou Indice
                glbSQL = "sp_helpindex '" & Replace(pTabela, "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                    ' sp_helpindex returns no result set for a table without indexes. In that case
                    ' the helper's error 91 is counted as success.
                    If Err.Number = 91 Then
                        GoTo Sucesso
                    Else
                        Exit Function
                    End If
                End If

                ' Called without a recordset argument, the helper leaves its result in
                ' glbSnapShot. It is cloned here and the global is closed, so later helper calls
                ' can reuse it.
                fRsTabela = glbSnapShot.Clone
                glbSnapShot.Close()

                If fRsTabela.EOF = False Then
                    ReDim mvarMudaCampo(fRsTabela.RecordCount - 1)
                End If

                'selecionamos os índice existentes duma coleção
                i = 0
                While Not fRsTabela.EOF
                    mvarMudaCampo(i).tFields = fRsTabela!index_keys.Value
                    mvarMudaCampo(i).tName = fRsTabela!index_name.Value
                    ' Binary compare overrides Option Compare Text, so the text must match in
                    ' lower case. A primary key description also contains "unique", so both flags
                    ' end up True for it.
                    If InStr(CStr(fRsTabela!index_description.Value), "primary key", CompareMethod.Binary) Then
                        mvarMudaCampo(i).tPrimary = True
                    Else
                        mvarMudaCampo(i).tPrimary = False
                    End If
                    If InStr(CStr(fRsTabela!index_description.Value), "unique", CompareMethod.Binary) Then
                        mvarMudaCampo(i).tUnique = True
                    Else
                        mvarMudaCampo(i).tUnique = False
                    End If
                    fRsTabela.MoveNext()
                    i = i + 1
                End While

                fRsTabela.Close()

                'Tiramos os indices
                For i = 0 To UBound6(mvarMudaCampo, 1)
                    ' A primary key is a constraint, and SQL Server refuses DROP INDEX on it, so
                    ' it is dropped through ALTER TABLE.
                    If mvarMudaCampo(i).tPrimary = True Then
                        glbSQL = "ALTER TABLE " & pTabela & " DROP CONSTRAINT " & mvarMudaCampo(i).tName
                    Else
                        glbSQL = "DROP INDEX " & pTabela & "." & mvarMudaCampo(i).tName
                    End If
                    ' No transaction wraps the drops. A failure returns 0 with the earlier indexes
                    ' already gone.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                        funDeletaIndices = 0 : Exit Function
                    End If
                Next

            Else
                ' Platforms other than 1 and 2 return 0 without touching the indexes.
                supSMsgBox("Sem conversão para Oracle. Contate a Assistência técnica!", 16)
                Exit Function
            End If
Sucesso:
            funDeletaIndices = -1
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    Public Sub subFazSeForTipo(Of T As Class)(ByVal parObjeto As ISUControl, ByVal parAcao As Action(Of T))
        ' The action runs only when parObjeto is a T; otherwise nothing happens.
        Dim asT As T = TryCast(parObjeto, T)
        If asT Is Nothing Then Return
        parAcao(asT)
    End Sub

    Public Function funGravaParametro(ByVal pChave As String, ByVal pValor As String) As Boolean
        'Retorna FALSO se não executado e Verdadeiro se Executado com Êxito
        funGravaParametro = False

        Try
            'Grava na tabela de parâmetros o parâmetro vindo da rotina de definição de Banco de Dados.
            If Not funGravaParametroEx(pChave, pValor, glbDatabase, glbDataBaseODBC, glbPlataforma) Then Exit Function
            funGravaParametro = True
        Catch ex As Exception
            ' After an exception the result stays False.
            supTrataErro(Err, Nothing)
        End Try
    End Function
End Module
